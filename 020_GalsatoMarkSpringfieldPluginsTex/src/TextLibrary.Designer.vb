Partial Class TextLibrary
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.BasePlugin

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents colPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMultiPart As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNote As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwNotes As System.Windows.Forms.ListView
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents radContacts As System.Windows.Forms.RadioButton
    Friend WithEvents radNotes As System.Windows.Forms.RadioButton
    Friend WithEvents panel2 As System.Windows.Forms.Panel
    Friend WithEvents splSplitter As System.Windows.Forms.Splitter
    Friend WithEvents txtPreview As System.Windows.Forms.TextBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TextLibrary))
        Me.colPath = New System.Windows.Forms.ColumnHeader
        Me.colMultiPart = New System.Windows.Forms.ColumnHeader
        Me.colNote = New System.Windows.Forms.ColumnHeader
        Me.lvwNotes = New System.Windows.Forms.ListView
        Me.cboCategory = New System.Windows.Forms.ComboBox
        Me.label1 = New System.Windows.Forms.Label
        Me.radContacts = New System.Windows.Forms.RadioButton
        Me.radNotes = New System.Windows.Forms.RadioButton
        Me.panel2 = New System.Windows.Forms.Panel
        Me.splSplitter = New System.Windows.Forms.Splitter
        Me.txtPreview = New System.Windows.Forms.TextBox
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'colPath
        '
        Me.colPath.Text = "Path"
        Me.colPath.Width = 0
        '
        'colMultiPart
        '
        Me.colMultiPart.Text = "Multi"
        Me.colMultiPart.Width = 0
        '
        'colNote
        '
        Me.colNote.Text = "Note"
        Me.colNote.Width = 300
        '
        'lvwNotes
        '
        Me.lvwNotes.AllowDrop = True
        Me.lvwNotes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwNotes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPath, Me.colMultiPart, Me.colNote})
        Me.lvwNotes.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvwNotes.FullRowSelect = True
        Me.lvwNotes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwNotes.Location = New System.Drawing.Point(0, 56)
        Me.lvwNotes.MultiSelect = False
        Me.lvwNotes.Name = "lvwNotes"
        Me.lvwNotes.Size = New System.Drawing.Size(704, 208)
        Me.lvwNotes.TabIndex = 4
        Me.lvwNotes.View = System.Windows.Forms.View.Details
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.Location = New System.Drawing.Point(8, 24)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(208, 21)
        Me.cboCategory.TabIndex = 1
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.SystemColors.Window
        Me.label1.Location = New System.Drawing.Point(8, 8)
        Me.label1.Name = "label1"
        Me.label1.TabIndex = 0
        Me.label1.Text = "Category"
        '
        'radContacts
        '
        Me.radContacts.BackColor = System.Drawing.SystemColors.Window
        Me.radContacts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radContacts.Location = New System.Drawing.Point(344, 24)
        Me.radContacts.Name = "radContacts"
        Me.radContacts.Size = New System.Drawing.Size(128, 24)
        Me.radContacts.TabIndex = 3
        Me.radContacts.Text = "Stored as Contacts"
        '
        'radNotes
        '
        Me.radNotes.BackColor = System.Drawing.SystemColors.Window
        Me.radNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radNotes.Location = New System.Drawing.Point(232, 24)
        Me.radNotes.Name = "radNotes"
        Me.radNotes.TabIndex = 2
        Me.radNotes.Text = "Stored as Notes"
        '
        'panel2
        '
        Me.panel2.BackColor = System.Drawing.SystemColors.Window
        Me.panel2.Controls.Add(Me.cboCategory)
        Me.panel2.Controls.Add(Me.label1)
        Me.panel2.Controls.Add(Me.radContacts)
        Me.panel2.Controls.Add(Me.radNotes)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel2.Location = New System.Drawing.Point(0, 0)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(704, 56)
        Me.panel2.TabIndex = 3
        '
        'splSplitter
        '
        Me.splSplitter.BackColor = System.Drawing.SystemColors.ControlLight
        Me.splSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSplitter.Location = New System.Drawing.Point(0, 264)
        Me.splSplitter.Name = "splSplitter"
        Me.splSplitter.Size = New System.Drawing.Size(704, 3)
        Me.splSplitter.TabIndex = 5
        Me.splSplitter.TabStop = False
        '
        'txtPreview
        '
        Me.txtPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPreview.Location = New System.Drawing.Point(0, 267)
        Me.txtPreview.Multiline = True
        Me.txtPreview.Name = "txtPreview"
        Me.txtPreview.ReadOnly = True
        Me.txtPreview.Size = New System.Drawing.Size(704, 165)
        Me.txtPreview.TabIndex = 6
        Me.txtPreview.Text = ""
        '
        'TextLibrary
        '
        Me.ActionNoun = "Note"
        Me.ApplicationVersionRequired = "1.1.0.0"
        Me.Caption = "Text Library"
        Me.Category = "iPod Information"
        Me.Controls.Add(Me.txtPreview)
        Me.Controls.Add(Me.splSplitter)
        Me.Controls.Add(Me.lvwNotes)
        Me.Controls.Add(Me.panel2)
        Me.Information = "This permits adding, removing and changing text notes stored on your iPod. These not" & _
            "es can be stored in the ""Notes"" area of your iPod (3G and later) or as Contacts."
        Me.LoadByDefault = True
        Me.Name = "TextLibrary"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.RequiresAddButton = True
        Me.RequiresEditButton = True
        Me.RequiresiPod = True
        Me.RequiresRemoveButton = True
        Me.ShortDescription = "Store text notes, e-books, etc on your iPod"
        Me.Size = New System.Drawing.Size(704, 432)
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
