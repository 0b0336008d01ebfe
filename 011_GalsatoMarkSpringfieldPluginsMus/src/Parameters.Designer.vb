<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Parameters
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnStyleEditor As System.Windows.Forms.Button
    Friend WithEvents grpDestination As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDestination As System.Windows.Forms.TextBox
    Friend WithEvents grpElements As System.Windows.Forms.GroupBox
    Friend WithEvents clbElements As System.Windows.Forms.CheckedListBox
    Friend WithEvents grpFormat As System.Windows.Forms.GroupBox
    Friend WithEvents radFormatText As System.Windows.Forms.RadioButton
    Friend WithEvents radFormatCSV As System.Windows.Forms.RadioButton
    Friend WithEvents radFormatHTMLTree As System.Windows.Forms.RadioButton
    Friend WithEvents radFormatHTMLStatic As System.Windows.Forms.RadioButton
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents dlgBrowse As System.Windows.Forms.FolderBrowserDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnStyleEditor = New System.Windows.Forms.Button
        Me.grpDestination = New System.Windows.Forms.GroupBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtDestination = New System.Windows.Forms.TextBox
        Me.grpElements = New System.Windows.Forms.GroupBox
        Me.clbElements = New System.Windows.Forms.CheckedListBox
        Me.grpFormat = New System.Windows.Forms.GroupBox
        Me.radFormatText = New System.Windows.Forms.RadioButton
        Me.radFormatCSV = New System.Windows.Forms.RadioButton
        Me.radFormatHTMLTree = New System.Windows.Forms.RadioButton
        Me.radFormatHTMLStatic = New System.Windows.Forms.RadioButton
        Me.label2 = New System.Windows.Forms.Label
        Me.dlgBrowse = New System.Windows.Forms.FolderBrowserDialog
        Me.grpDestination.SuspendLayout()
        Me.grpElements.SuspendLayout()
        Me.grpFormat.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(368, 368)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Close"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(280, 368)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Export"
        '
        'btnStyleEditor
        '
        Me.btnStyleEditor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStyleEditor.Location = New System.Drawing.Point(16, 368)
        Me.btnStyleEditor.Name = "btnStyleEditor"
        Me.btnStyleEditor.Size = New System.Drawing.Size(96, 23)
        Me.btnStyleEditor.TabIndex = 4
        Me.btnStyleEditor.Text = "Style Editor..."
        '
        'grpDestination
        '
        Me.grpDestination.Controls.Add(Me.btnBrowse)
        Me.grpDestination.Controls.Add(Me.txtDestination)
        Me.grpDestination.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpDestination.Location = New System.Drawing.Point(16, 288)
        Me.grpDestination.Name = "grpDestination"
        Me.grpDestination.Size = New System.Drawing.Size(432, 64)
        Me.grpDestination.TabIndex = 3
        Me.grpDestination.TabStop = False
        Me.grpDestination.Text = "Destination Path"
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(344, 24)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(72, 20)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "Browse..."
        '
        'txtDestination
        '
        Me.txtDestination.Location = New System.Drawing.Point(16, 24)
        Me.txtDestination.Name = "txtDestination"
        Me.txtDestination.Size = New System.Drawing.Size(328, 20)
        Me.txtDestination.TabIndex = 0
        Me.txtDestination.Text = ""
        '
        'grpElements
        '
        Me.grpElements.Controls.Add(Me.clbElements)
        Me.grpElements.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpElements.Location = New System.Drawing.Point(248, 56)
        Me.grpElements.Name = "grpElements"
        Me.grpElements.Size = New System.Drawing.Size(200, 216)
        Me.grpElements.TabIndex = 2
        Me.grpElements.TabStop = False
        Me.grpElements.Text = "Elements to Include"
        '
        'clbElements
        '
        Me.clbElements.CheckOnClick = True
        Me.clbElements.Location = New System.Drawing.Point(16, 24)
        Me.clbElements.Name = "clbElements"
        Me.clbElements.Size = New System.Drawing.Size(168, 169)
        Me.clbElements.TabIndex = 0
        Me.clbElements.ThreeDCheckBoxes = True
        '
        'grpFormat
        '
        Me.grpFormat.Controls.Add(Me.radFormatText)
        Me.grpFormat.Controls.Add(Me.radFormatCSV)
        Me.grpFormat.Controls.Add(Me.radFormatHTMLTree)
        Me.grpFormat.Controls.Add(Me.radFormatHTMLStatic)
        Me.grpFormat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpFormat.Location = New System.Drawing.Point(16, 56)
        Me.grpFormat.Name = "grpFormat"
        Me.grpFormat.Size = New System.Drawing.Size(216, 216)
        Me.grpFormat.TabIndex = 1
        Me.grpFormat.TabStop = False
        Me.grpFormat.Text = "Export Format"
        '
        'radFormatText
        '
        Me.radFormatText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radFormatText.Location = New System.Drawing.Point(16, 120)
        Me.radFormatText.Name = "radFormatText"
        Me.radFormatText.TabIndex = 3
        Me.radFormatText.Text = "Plain text"
        '
        'radFormatCSV
        '
        Me.radFormatCSV.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radFormatCSV.Location = New System.Drawing.Point(16, 88)
        Me.radFormatCSV.Name = "radFormatCSV"
        Me.radFormatCSV.Size = New System.Drawing.Size(192, 24)
        Me.radFormatCSV.TabIndex = 2
        Me.radFormatCSV.Text = "CSV (Comma Separated Values)"
        '
        'radFormatHTMLTree
        '
        Me.radFormatHTMLTree.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radFormatHTMLTree.Location = New System.Drawing.Point(16, 56)
        Me.radFormatHTMLTree.Name = "radFormatHTMLTree"
        Me.radFormatHTMLTree.Size = New System.Drawing.Size(148, 24)
        Me.radFormatHTMLTree.TabIndex = 1
        Me.radFormatHTMLTree.Text = "HTML in a dynamic tree"
        '
        'radFormatHTMLStatic
        '
        Me.radFormatHTMLStatic.Checked = True
        Me.radFormatHTMLStatic.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radFormatHTMLStatic.Location = New System.Drawing.Point(16, 24)
        Me.radFormatHTMLStatic.Name = "radFormatHTMLStatic"
        Me.radFormatHTMLStatic.Size = New System.Drawing.Size(160, 24)
        Me.radFormatHTMLStatic.TabIndex = 0
        Me.radFormatHTMLStatic.TabStop = True
        Me.radFormatHTMLStatic.Text = "HTML in a static table "
        '
        'label2
        '
        Me.label2.BackColor = System.Drawing.Color.Transparent
        Me.label2.ForeColor = System.Drawing.Color.Black
        Me.label2.Location = New System.Drawing.Point(16, 16)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(336, 24)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Select the settings to use when exporting a listing of the selected songs."
        '
        'Parameters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(466, 408)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnStyleEditor)
        Me.Controls.Add(Me.grpDestination)
        Me.Controls.Add(Me.grpElements)
        Me.Controls.Add(Me.grpFormat)
        Me.Controls.Add(Me.label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Parameters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Music Listing Parameters"
        Me.grpDestination.ResumeLayout(False)
        Me.grpElements.ResumeLayout(False)
        Me.grpFormat.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
