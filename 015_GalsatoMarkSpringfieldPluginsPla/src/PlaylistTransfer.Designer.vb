<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlaylistTransfer
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.BasePlugin

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnUnselectAll As System.Windows.Forms.Button
    Friend WithEvents lvwPlaylist As System.Windows.Forms.ListView
    Friend WithEvents colIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PlaylistTransfer))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnUnselectAll = New System.Windows.Forms.Button
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.colIndex = New System.Windows.Forms.ColumnHeader
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.lvwPlaylist = New System.Windows.Forms.ListView
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Window
        Me.pnlButtons.Controls.Add(Me.btnUnselectAll)
        Me.pnlButtons.Controls.Add(Me.btnSelectAll)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 320)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(440, 32)
        Me.pnlButtons.TabIndex = 6
        '
        'btnUnselectAll
        '
        Me.btnUnselectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUnselectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUnselectAll.Location = New System.Drawing.Point(96, 8)
        Me.btnUnselectAll.Name = "btnUnselectAll"
        Me.btnUnselectAll.TabIndex = 4
        Me.btnUnselectAll.Text = "Unselect All"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelectAll.Location = New System.Drawing.Point(8, 8)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.TabIndex = 3
        Me.btnSelectAll.Text = "Select All"
        '
        'colIndex
        '
        Me.colIndex.Text = "Index"
        Me.colIndex.Width = 0
        '
        'colName
        '
        Me.colName.Text = "Playlist Name"
        '
        'lvwPlaylist
        '
        Me.lvwPlaylist.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwPlaylist.CheckBoxes = True
        Me.lvwPlaylist.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colIndex})
        Me.lvwPlaylist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwPlaylist.FullRowSelect = True
        Me.lvwPlaylist.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwPlaylist.Location = New System.Drawing.Point(0, 0)
        Me.lvwPlaylist.Name = "lvwPlaylist"
        Me.lvwPlaylist.Size = New System.Drawing.Size(440, 320)
        Me.lvwPlaylist.TabIndex = 5
        Me.lvwPlaylist.View = System.Windows.Forms.View.Details
        '
        'PlaylistTransfer
        '
        Me.ApplicationVersionRequired = "1.1.0.0"
        Me.Caption = "Playlist Transfer"
        Me.Category = "iPod Information"
        Me.Controls.Add(Me.lvwPlaylist)
        Me.Controls.Add(Me.pnlButtons)
        Me.CustomButton1Icon = CType(resources.GetObject("$this.CustomButton1Icon"), System.Drawing.Icon)
        Me.CustomButton1Text = "Transfer Playlists"
        Me.Information = "Below is a list of the playlists contained on the connected iPod. Place a checkmark " & _
            "next to each playlist you want to export to iTunes. Click the ""Transfer Playlist" & _
            "s"" button in the toolbar to transfer the selected playlists to iTunes."
        Me.LoadByDefault = True
        Me.Name = "PlaylistTransfer"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.RequiresCustomButton1 = True
        Me.RequiresiPod = True
        Me.ShortDescription = "Copy playlists from iPod to iTunes"
        Me.Size = New System.Drawing.Size(440, 352)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
