Partial Class WeatherChannel
  Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.InternetPlugin

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Friend WithEvents lvwItems As System.Windows.Forms.ListView
  Friend WithEvents colSync As System.Windows.Forms.ColumnHeader
  Friend WithEvents colId As System.Windows.Forms.ColumnHeader
  Friend WithEvents colCode As System.Windows.Forms.ColumnHeader
  Friend WithEvents colDescription As System.Windows.Forms.ColumnHeader
  Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
  Friend WithEvents lvwPreview As System.Windows.Forms.ListView
  Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
  Friend WithEvents colDays As System.Windows.Forms.ColumnHeader
  Friend WithEvents colScale As System.Windows.Forms.ColumnHeader
  Friend WithEvents colHigh As System.Windows.Forms.ColumnHeader
  Friend WithEvents colLow As System.Windows.Forms.ColumnHeader
  Friend WithEvents colDayCond As System.Windows.Forms.ColumnHeader
  Friend WithEvents colDayPercip As System.Windows.Forms.ColumnHeader
  Friend WithEvents colNightCond As System.Windows.Forms.ColumnHeader
  Friend WithEvents colNightPercip As System.Windows.Forms.ColumnHeader


  Private components As System.ComponentModel.IContainer

  ' NOTE: The following procedure is required by the Windows Form Designer
  ' It can be modified using the Windows Form Designer.  
  ' Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WeatherChannel))
    Me.lvwItems = New System.Windows.Forms.ListView
    Me.colSync = New System.Windows.Forms.ColumnHeader
    Me.colId = New System.Windows.Forms.ColumnHeader
    Me.colDays = New System.Windows.Forms.ColumnHeader
    Me.colScale = New System.Windows.Forms.ColumnHeader
    Me.colCode = New System.Windows.Forms.ColumnHeader
    Me.colDescription = New System.Windows.Forms.ColumnHeader
    Me.Splitter1 = New System.Windows.Forms.Splitter
    Me.lvwPreview = New System.Windows.Forms.ListView
    Me.colDate = New System.Windows.Forms.ColumnHeader
    Me.colHigh = New System.Windows.Forms.ColumnHeader
    Me.colLow = New System.Windows.Forms.ColumnHeader
    Me.colDayCond = New System.Windows.Forms.ColumnHeader
    Me.colDayPercip = New System.Windows.Forms.ColumnHeader
    Me.colNightCond = New System.Windows.Forms.ColumnHeader
    Me.colNightPercip = New System.Windows.Forms.ColumnHeader
    Me.SuspendLayout()
    '
    'lvwItems
    '
    Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.lvwItems.CheckBoxes = True
    Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSync, Me.colId, Me.colDays, Me.colScale, Me.colCode, Me.colDescription})
    Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Top
    Me.lvwItems.FullRowSelect = True
    Me.lvwItems.GridLines = True
    Me.lvwItems.HideSelection = False
    Me.lvwItems.Location = New System.Drawing.Point(0, 0)
    Me.lvwItems.MultiSelect = False
    Me.lvwItems.Name = "lvwItems"
    Me.lvwItems.Size = New System.Drawing.Size(424, 152)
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
    'colDays
    '
    Me.colDays.Text = "Days"
    Me.colDays.Width = 0
    '
    'colScale
    '
    Me.colScale.Text = "Scale"
    Me.colScale.Width = 0
    '
    'colCode
    '
    Me.colCode.Text = "Code"
    Me.colCode.Width = 100
    '
    'colDescription
    '
    Me.colDescription.Text = "Description"
    Me.colDescription.Width = 200
    '
    'Splitter1
    '
    Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
    Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Splitter1.Location = New System.Drawing.Point(0, 152)
    Me.Splitter1.Name = "Splitter1"
    Me.Splitter1.Size = New System.Drawing.Size(424, 3)
    Me.Splitter1.TabIndex = 2
    Me.Splitter1.TabStop = False
    '
    'lvwPreview
    '
    Me.lvwPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.lvwPreview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDate, Me.colHigh, Me.colLow, Me.colDayCond, Me.colDayPercip, Me.colNightCond, Me.colNightPercip})
    Me.lvwPreview.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwPreview.FullRowSelect = True
    Me.lvwPreview.GridLines = True
    Me.lvwPreview.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    Me.lvwPreview.HideSelection = False
    Me.lvwPreview.Location = New System.Drawing.Point(0, 155)
    Me.lvwPreview.MultiSelect = False
    Me.lvwPreview.Name = "lvwPreview"
    Me.lvwPreview.Size = New System.Drawing.Size(424, 125)
    Me.lvwPreview.TabIndex = 3
    Me.lvwPreview.View = System.Windows.Forms.View.Details
    '
    'colDate
    '
    Me.colDate.Text = "Day"
    Me.colDate.Width = 75
    '
    'colHigh
    '
    Me.colHigh.Text = "High"
    Me.colHigh.Width = 40
    '
    'colLow
    '
    Me.colLow.Text = "Low"
    Me.colLow.Width = 40
    '
    'colDayCond
    '
    Me.colDayCond.Text = "Daytime Conditions"
    Me.colDayCond.Width = 115
    '
    'colDayPercip
    '
    Me.colDayPercip.Text = "Daytime Percip"
    Me.colDayPercip.Width = 100
    '
    'colNightCond
    '
    Me.colNightCond.Text = "Nighttime Conditions"
    Me.colNightCond.Width = 115
    '
    'colNightPercip
    '
    Me.colNightPercip.Text = "Nighttime Percip"
    Me.colNightPercip.Width = 100
    '
    'WeatherChannel
    '
    Me.ApplicationVersionRequired = "1.2.0.0"
    Me.CanSync = True
    Me.Caption = "Weather Forecasts"
    Me.Category = "Internet Information"
    Me.Controls.Add(Me.lvwPreview)
    Me.Controls.Add(Me.Splitter1)
    Me.Controls.Add(Me.lvwItems)
    Me.Information = "Download weather forecasts for the USA, Brazil, France, Germany, Latin America" & _
        " and the United Kingdom from the internet to your iPod."
    Me.LoadByDefault = True
    Me.Name = "WeatherChannel"
    Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
    Me.RequiresAddButton = True
    Me.RequiresEditButton = True
    Me.RequiresRemoveButton = True
    Me.ShortDescription = "Get weather forecasts"
    Me.Size = New System.Drawing.Size(424, 280)
    Me.ResumeLayout(False)

  End Sub

End Class
