Partial Class CheckForUpdates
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

	Friend WithEvents label1 As System.Windows.Forms.Label
	Friend WithEvents lvwItems As System.Windows.Forms.ListView
	Friend WithEvents colSelect As System.Windows.Forms.ColumnHeader
	Friend WithEvents colId As System.Windows.Forms.ColumnHeader
	Friend WithEvents btnDownload As System.Windows.Forms.Button
	Friend WithEvents colAppVersion As System.Windows.Forms.ColumnHeader
	Friend WithEvents colVersion As System.Windows.Forms.ColumnHeader
	Friend WithEvents colShortDesc As System.Windows.Forms.ColumnHeader
	Friend WithEvents colNewOrUpdate As System.Windows.Forms.ColumnHeader
	Friend WithEvents colName As System.Windows.Forms.ColumnHeader
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents colCanUse As System.Windows.Forms.ColumnHeader

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CheckForUpdates))
		Me.label1 = New System.Windows.Forms.Label
		Me.lvwItems = New System.Windows.Forms.ListView
		Me.colSelect = New System.Windows.Forms.ColumnHeader
		Me.colId = New System.Windows.Forms.ColumnHeader
		Me.colNewOrUpdate = New System.Windows.Forms.ColumnHeader
		Me.colCanUse = New System.Windows.Forms.ColumnHeader
		Me.colName = New System.Windows.Forms.ColumnHeader
		Me.colShortDesc = New System.Windows.Forms.ColumnHeader
		Me.colVersion = New System.Windows.Forms.ColumnHeader
		Me.colAppVersion = New System.Windows.Forms.ColumnHeader
		Me.btnClose = New System.Windows.Forms.Button
		Me.btnDownload = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'label1
		'
		Me.label1.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.label1.Location = New System.Drawing.Point(16, 16)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(584, 40)
		Me.label1.TabIndex = 0
		Me.label1.Text = "The following updates are available. Place a check next to the items you wand to " & _
		"download and click the Download Selected Updates button to start downloading the" & _
		"se updates."
		'
		'lvwItems
		'
		Me.lvwItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lvwItems.CheckBoxes = True
		Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSelect, Me.colId, Me.colNewOrUpdate, Me.colCanUse, Me.colName, Me.colShortDesc, Me.colVersion, Me.colAppVersion})
		Me.lvwItems.FullRowSelect = True
		Me.lvwItems.HideSelection = False
		Me.lvwItems.Location = New System.Drawing.Point(20, 51)
		Me.lvwItems.MultiSelect = False
		Me.lvwItems.Name = "lvwItems"
		Me.lvwItems.Size = New System.Drawing.Size(584, 216)
		Me.lvwItems.TabIndex = 1
		Me.lvwItems.View = System.Windows.Forms.View.Details
		'
		'colSelect
		'
		Me.colSelect.Text = "Select"
		Me.colSelect.Width = 50
		'
		'colId
		'
		Me.colId.Text = "id"
		Me.colId.Width = 0
		'
		'colNewOrUpdate
		'
		Me.colNewOrUpdate.Text = "Type"
		'
		'colCanUse
		'
		Me.colCanUse.Text = "Useable?"
		'
		'colName
		'
		Me.colName.Text = "Name"
		Me.colName.Width = 100
		'
		'colShortDesc
		'
		Me.colShortDesc.Text = "Description"
		Me.colShortDesc.Width = 200
		'
		'colVersion
		'
		Me.colVersion.Text = "Version"
		Me.colVersion.Width = 100
		'
		'colAppVersion
		'
		Me.colAppVersion.Text = "App Version"
		Me.colAppVersion.Width = 100
		'
		'btnClose
		'
		Me.btnClose.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnClose.Location = New System.Drawing.Point(536, 280)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(72, 23)
		Me.btnClose.TabIndex = 3
		Me.btnClose.Text = "Close"
		'
		'btnDownload
		'
		Me.btnDownload.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
		Me.btnDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnDownload.Location = New System.Drawing.Point(24, 280)
		Me.btnDownload.Name = "btnDownload"
		Me.btnDownload.Size = New System.Drawing.Size(184, 23)
		Me.btnDownload.TabIndex = 2
		Me.btnDownload.Text = "Download Selected Updates"
		'
		'CheckForUpdates
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(624, 318)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.btnDownload)
		Me.Controls.Add(Me.lvwItems)
		Me.Controls.Add(Me.label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MinimizeBox = False
		Me.Name = "CheckForUpdates"
		Me.Text = "Available Updates"
		Me.ResumeLayout(False)

	End Sub

End Class
