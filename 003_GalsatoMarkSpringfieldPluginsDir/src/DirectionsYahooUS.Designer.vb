Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Partial Public Class DirectionsYahooUS
    Inherits InternetPlugin

#Region "Win Form Designer"

	Friend WithEvents lvwItems As System.Windows.Forms.ListView
	Friend WithEvents colSelect As System.Windows.Forms.ColumnHeader
	Friend WithEvents colDescription As System.Windows.Forms.ColumnHeader
	Friend WithEvents colId As System.Windows.Forms.ColumnHeader
	Friend WithEvents splSpitter As System.Windows.Forms.Splitter
	Friend WithEvents txtPreview As System.Windows.Forms.TextBox

	'Required by the Win Form Designer
	Private components As System.ComponentModel.IContainer

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'NOTE: The following procedure is required by the Win Form Designer
	'It can be modified using the Win Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DirectionsYahooUS))
		Me.lvwItems = New System.Windows.Forms.ListView()
		Me.colSelect = New System.Windows.Forms.ColumnHeader()
		Me.colId = New System.Windows.Forms.ColumnHeader()
		Me.colDescription = New System.Windows.Forms.ColumnHeader()
		Me.splSpitter = New System.Windows.Forms.Splitter()
		Me.txtPreview = New System.Windows.Forms.TextBox()
		Me.SuspendLayout()
		'
		'lvwItems
		'
		Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvwItems.CheckBoxes = True
		Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSelect, Me.colId, Me.colDescription})
		Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Top
		Me.lvwItems.FullRowSelect = True
		Me.lvwItems.GridLines = True
		Me.lvwItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.lvwItems.HideSelection = False
		Me.lvwItems.Location = New System.Drawing.Point(0, 0)
		Me.lvwItems.MultiSelect = False
		Me.lvwItems.Name = "lvwItems"
		Me.lvwItems.Size = New System.Drawing.Size(576, 168)
		Me.lvwItems.TabIndex = 2
		Me.lvwItems.View = System.Windows.Forms.View.Details
		'
		'colSelect
		'
		Me.colSelect.Text = "Sync"
		'
		'colId
		'
		Me.colId.Text = "Id"
		Me.colId.Width = 0
		'
		'colDescription
		'
		Me.colDescription.Text = "Description"
		Me.colDescription.Width = 150
		'
		'splSpitter
		'
		Me.splSpitter.BackColor = System.Drawing.SystemColors.Control
		Me.splSpitter.Dock = System.Windows.Forms.DockStyle.Top
		Me.splSpitter.Location = New System.Drawing.Point(0, 168)
		Me.splSpitter.Name = "splSpitter"
		Me.splSpitter.Size = New System.Drawing.Size(576, 3)
		Me.splSpitter.TabIndex = 3
		Me.splSpitter.TabStop = False
		'
		'txtPreview
		'
		Me.txtPreview.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtPreview.Location = New System.Drawing.Point(0, 171)
		Me.txtPreview.Multiline = True
		Me.txtPreview.Name = "txtPreview"
		Me.txtPreview.ReadOnly = True
		Me.txtPreview.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtPreview.Size = New System.Drawing.Size(576, 133)
		Me.txtPreview.TabIndex = 4
		Me.txtPreview.Text = ""
		'
		'DirectionsYahooUS
		'
		Me.ActionNoun = "Directions"
		Me.ApplicationVersionRequired = "1.2.0.0"
		Me.CanSync = True
		Me.Caption = "Driving Directions (USA + Canada)"
		Me.Category = "Internet Information"
		Me.Controls.Add(Me.txtPreview)
		Me.Controls.Add(Me.splSpitter)
		Me.Controls.Add(Me.lvwItems)
		Me.HasSettingsControl = True
		Me.Information = "You can get driving directions between two addresses within the United States and Canada. You'll be able to view the driving directions on your iPod."
		Me.LoadByDefault = True
		Me.Name = "DirectionsYahooUS"
		Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
		Me.RequiresAddButton = True
		Me.RequiresEditButton = True
		Me.RequiresRemoveButton = True
		Me.ShortDescription = "Directions (USA + CAN)"
		Me.Size = New System.Drawing.Size(576, 304)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
