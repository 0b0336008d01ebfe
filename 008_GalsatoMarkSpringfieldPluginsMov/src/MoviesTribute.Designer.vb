Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Partial Public Class MoviesTribute
  Inherits InternetPlugin

  Friend WithEvents lvwItems As System.Windows.Forms.ListView
  Friend WithEvents colSync As System.Windows.Forms.ColumnHeader
  Friend WithEvents colId As System.Windows.Forms.ColumnHeader
  Friend WithEvents colCode As System.Windows.Forms.ColumnHeader
  Friend WithEvents colTheater As System.Windows.Forms.ColumnHeader
  Friend WithEvents colProvince As System.Windows.Forms.ColumnHeader
  Friend WithEvents colCity As System.Windows.Forms.ColumnHeader
  Friend WithEvents splSpitter As System.Windows.Forms.Splitter
  Friend WithEvents lvwPreview As System.Windows.Forms.ListView
  Friend WithEvents colTitle As System.Windows.Forms.ColumnHeader
  Friend WithEvents colRating As System.Windows.Forms.ColumnHeader
  Friend WithEvents colTimes As System.Windows.Forms.ColumnHeader
  Friend WithEvents lstDates As System.Windows.Forms.ListBox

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

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MoviesTribute))
    Me.lvwItems = New System.Windows.Forms.ListView
    Me.colSync = New System.Windows.Forms.ColumnHeader
    Me.colId = New System.Windows.Forms.ColumnHeader
    Me.colCode = New System.Windows.Forms.ColumnHeader
    Me.colTheater = New System.Windows.Forms.ColumnHeader
    Me.colProvince = New System.Windows.Forms.ColumnHeader
    Me.colCity = New System.Windows.Forms.ColumnHeader
    Me.splSpitter = New System.Windows.Forms.Splitter
    Me.lvwPreview = New System.Windows.Forms.ListView
    Me.colTitle = New System.Windows.Forms.ColumnHeader
    Me.colRating = New System.Windows.Forms.ColumnHeader
    Me.colTimes = New System.Windows.Forms.ColumnHeader
    Me.lstDates = New System.Windows.Forms.ListBox
    Me.SuspendLayout()
    '
    'lvwItems
    '
    Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.lvwItems.CheckBoxes = True
    Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSync, Me.colId, Me.colCode, Me.colTheater, Me.colProvince, Me.colCity})
    Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Top
    Me.lvwItems.FullRowSelect = True
    Me.lvwItems.HideSelection = False
    Me.lvwItems.Location = New System.Drawing.Point(0, 0)
    Me.lvwItems.MultiSelect = False
    Me.lvwItems.Name = "lvwItems"
    Me.lvwItems.Size = New System.Drawing.Size(560, 144)
    Me.lvwItems.TabIndex = 1
    Me.lvwItems.View = System.Windows.Forms.View.Details
    '
    'colSync
    '
    Me.colSync.Text = "Sync"
    '
    'colId
    '
    Me.colId.Text = "Id"
    Me.colId.Width = 0
    '
    'colCode
    '
    Me.colCode.Text = "code"
    Me.colCode.Width = 0
    '
    'colTheater
    '
    Me.colTheater.Text = "Theater"
    Me.colTheater.Width = 150
    '
    'colProvince
    '
    Me.colProvince.Text = "Province"
    Me.colProvince.Width = 150
    '
    'colCity
    '
    Me.colCity.Text = "City"
    Me.colCity.Width = 150
    '
    'splSpitter
    '
    Me.splSpitter.BackColor = System.Drawing.SystemColors.Control
    Me.splSpitter.Dock = System.Windows.Forms.DockStyle.Top
    Me.splSpitter.Location = New System.Drawing.Point(0, 144)
    Me.splSpitter.Name = "splSpitter"
    Me.splSpitter.Size = New System.Drawing.Size(560, 3)
    Me.splSpitter.TabIndex = 3
    Me.splSpitter.TabStop = False
    '
    'lvwPreview
    '
    Me.lvwPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.lvwPreview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTitle, Me.colRating, Me.colTimes})
    Me.lvwPreview.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwPreview.FullRowSelect = True
    Me.lvwPreview.GridLines = True
    Me.lvwPreview.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    Me.lvwPreview.HideSelection = False
    Me.lvwPreview.Location = New System.Drawing.Point(128, 147)
    Me.lvwPreview.MultiSelect = False
    Me.lvwPreview.Name = "lvwPreview"
    Me.lvwPreview.Size = New System.Drawing.Size(432, 165)
    Me.lvwPreview.TabIndex = 6
    Me.lvwPreview.View = System.Windows.Forms.View.Details
    '
    'colTitle
    '
    Me.colTitle.Text = "Title"
    Me.colTitle.Width = 200
    '
    'colRating
    '
    Me.colRating.Text = "Rating"
    Me.colRating.Width = 55
    '
    'colTimes
    '
    Me.colTimes.Text = "Show Times"
    Me.colTimes.Width = 200
    '
    'lstDates
    '
    Me.lstDates.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.lstDates.Dock = System.Windows.Forms.DockStyle.Left
    Me.lstDates.Location = New System.Drawing.Point(0, 147)
    Me.lstDates.Name = "lstDates"
    Me.lstDates.Size = New System.Drawing.Size(128, 156)
    Me.lstDates.TabIndex = 5
    '
    'MoviesTribute
    '
    Me.ApplicationVersionRequired = "1.2.0.0"
    Me.CanSync = True
    Me.Caption = "Movie Showtimes (Canada)"
    Me.Category = "Internet Information"
    Me.Controls.Add(Me.lvwPreview)
    Me.Controls.Add(Me.lstDates)
    Me.Controls.Add(Me.splSpitter)
    Me.Controls.Add(Me.lvwItems)
    Me.HasSettingsControl = True
    Me.Information = "You can get showtimes for theaters throughout Canada. You'll be able to view the s" & _
        "howtimes for selected theaters on your iPod either by theater or by movie."
    Me.Name = "MoviesTribute"
    Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
    Me.RequiresAddButton = True
    Me.RequiresRemoveButton = True
    Me.ShortDescription = "Showtimes (Canada) from Tribute"
    Me.Size = New System.Drawing.Size(560, 312)
    Me.ResumeLayout(False)

  End Sub

End Class
