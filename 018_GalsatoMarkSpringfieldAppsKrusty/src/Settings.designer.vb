<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lvwPlugins As System.Windows.Forms.ListView
    Friend WithEvents colPlugin As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlSettings As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents imlPlugins As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblPluginInfo As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lvwPlugins = New System.Windows.Forms.ListView()
        Me.colPlugin = New System.Windows.Forms.ColumnHeader()
        Me.imlPlugins = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblPluginInfo = New System.Windows.Forms.Label()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwPlugins
        '
        Me.lvwPlugins.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPlugin})
        Me.lvwPlugins.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvwPlugins.FullRowSelect = True
        Me.lvwPlugins.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwPlugins.HideSelection = False
        Me.lvwPlugins.Location = New System.Drawing.Point(0, 0)
        Me.lvwPlugins.MultiSelect = False
        Me.lvwPlugins.Name = "lvwPlugins"
        Me.lvwPlugins.Size = New System.Drawing.Size(224, 344)
        Me.lvwPlugins.SmallImageList = Me.imlPlugins
        Me.lvwPlugins.TabIndex = 0
        Me.lvwPlugins.View = System.Windows.Forms.View.Details
        '
        'colPlugin
        '
        Me.colPlugin.Text = "Plugin"
        Me.colPlugin.Width = 200
        '
        'imlPlugins
        '
        Me.imlPlugins.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlPlugins.ImageSize = New System.Drawing.Size(24, 24)
        Me.imlPlugins.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlSettings
        '
        Me.pnlSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSettings.Location = New System.Drawing.Point(224, 32)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(402, 272)
        Me.pnlSettings.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(224, 304)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(402, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(224, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(312, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'lblPluginInfo
        '
        Me.lblPluginInfo.BackColor = System.Drawing.Color.Black
        Me.lblPluginInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPluginInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPluginInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblPluginInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPluginInfo.Location = New System.Drawing.Point(224, 0)
        Me.lblPluginInfo.Name = "lblPluginInfo"
        Me.lblPluginInfo.Size = New System.Drawing.Size(402, 32)
        Me.lblPluginInfo.TabIndex = 11
        Me.lblPluginInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Settings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(626, 344)
        Me.Controls.Add(Me.pnlSettings)
        Me.Controls.Add(Me.lblPluginInfo)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.lvwPlugins)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Settings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
