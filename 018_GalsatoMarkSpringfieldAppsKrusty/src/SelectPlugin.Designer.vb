<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectPlugin
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents lblInstructions As System.Windows.Forms.Label
	Friend WithEvents lvwPlugins As System.Windows.Forms.ListView
	Friend WithEvents colName As System.Windows.Forms.ColumnHeader
	Friend WithEvents colCategory As System.Windows.Forms.ColumnHeader
	Friend WithEvents colVersion As System.Windows.Forms.ColumnHeader
	Friend WithEvents colDescription As System.Windows.Forms.ColumnHeader
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.lblInstructions = New System.Windows.Forms.Label
		Me.lvwPlugins = New System.Windows.Forms.ListView
		Me.colName = New System.Windows.Forms.ColumnHeader
		Me.colCategory = New System.Windows.Forms.ColumnHeader
		Me.colVersion = New System.Windows.Forms.ColumnHeader
		Me.colDescription = New System.Windows.Forms.ColumnHeader
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblInstructions
		'
		Me.lblInstructions.Location = New System.Drawing.Point(8, 8)
		Me.lblInstructions.Name = "lblInstructions"
		Me.lblInstructions.Size = New System.Drawing.Size(560, 24)
		Me.lblInstructions.TabIndex = 0
		Me.lblInstructions.Text = "Check the plugins to load."
		'
		'lvwPlugins
		'
		Me.lvwPlugins.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lvwPlugins.CheckBoxes = True
		Me.lvwPlugins.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colCategory, Me.colVersion, Me.colDescription})
		Me.lvwPlugins.FullRowSelect = True
		Me.lvwPlugins.Location = New System.Drawing.Point(8, 32)
		Me.lvwPlugins.MultiSelect = False
		Me.lvwPlugins.Name = "lvwPlugins"
		Me.lvwPlugins.Size = New System.Drawing.Size(560, 272)
		Me.lvwPlugins.TabIndex = 1
		Me.lvwPlugins.View = System.Windows.Forms.View.Details
		'
		'colName
		'
		Me.colName.Text = "Plugin"
		Me.colName.Width = 150
		'
		'colCategory
		'
		Me.colCategory.Text = "Category"
		Me.colCategory.Width = 120
		'
		'colVersion
		'
		Me.colVersion.Text = "Version"
		Me.colVersion.Width = 70
		'
		'colDescription
		'
		Me.colDescription.Text = "Description"
		Me.colDescription.Width = 200
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnOK.Location = New System.Drawing.Point(400, 312)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(80, 23)
		Me.btnOK.TabIndex = 2
		Me.btnOK.Text = "OK"
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.Location = New System.Drawing.Point(488, 312)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(80, 23)
		Me.btnCancel.TabIndex = 3
		Me.btnCancel.Text = "Cancel"
		'
		'SelectPlugin
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(576, 344)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lvwPlugins)
		Me.Controls.Add(Me.lblInstructions)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "SelectPlugin"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Select Plugins"
		Me.ResumeLayout(False)

	End Sub

End Class
