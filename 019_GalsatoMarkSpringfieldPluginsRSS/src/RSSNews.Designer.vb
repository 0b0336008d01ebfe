<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RSSNews
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.InternetPlugin

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lvwFeeds As System.Windows.Forms.ListView
    Friend WithEvents lvwNews As System.Windows.Forms.ListView
    Friend WithEvents splSplitter As System.Windows.Forms.Splitter
    Friend WithEvents colSync As System.Windows.Forms.ColumnHeader
    Friend WithEvents colId As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colURL As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFullStory As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPubDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTitle As System.Windows.Forms.ColumnHeader

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(RSSNews))
        Me.lvwFeeds = New System.Windows.Forms.ListView
        Me.colSync = New System.Windows.Forms.ColumnHeader
        Me.colId = New System.Windows.Forms.ColumnHeader
        Me.colDesc = New System.Windows.Forms.ColumnHeader
        Me.colURL = New System.Windows.Forms.ColumnHeader
        Me.colFullStory = New System.Windows.Forms.ColumnHeader
        Me.lvwNews = New System.Windows.Forms.ListView
        Me.colPubDate = New System.Windows.Forms.ColumnHeader
        Me.colTitle = New System.Windows.Forms.ColumnHeader
        Me.splSplitter = New System.Windows.Forms.Splitter
        Me.SuspendLayout()
        '
        'lvwFeeds
        '
        Me.lvwFeeds.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwFeeds.CheckBoxes = True
        Me.lvwFeeds.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSync, Me.colId, Me.colDesc, Me.colURL, Me.colFullStory})
        Me.lvwFeeds.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvwFeeds.FullRowSelect = True
        Me.lvwFeeds.GridLines = True
        Me.lvwFeeds.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwFeeds.HideSelection = False
        Me.lvwFeeds.Location = New System.Drawing.Point(0, 0)
        Me.lvwFeeds.Name = "lvwFeeds"
        Me.lvwFeeds.Size = New System.Drawing.Size(664, 152)
        Me.lvwFeeds.TabIndex = 0
        Me.lvwFeeds.View = System.Windows.Forms.View.Details
        '
        'colSync
        '
        Me.colSync.Text = "Sync"
        Me.colSync.Width = 40
        '
        'colId
        '
        Me.colId.Text = ""
        Me.colId.Width = 0
        '
        'colDesc
        '
        Me.colDesc.Text = "Description"
        Me.colDesc.Width = 175
        '
        'colURL
        '
        Me.colURL.Text = "URL"
        Me.colURL.Width = 300
        '
        'colFullStory
        '
        Me.colFullStory.Text = "Full Story?"
        Me.colFullStory.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colFullStory.Width = 80
        '
        'lvwNews
        '
        Me.lvwNews.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwNews.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPubDate, Me.colTitle})
        Me.lvwNews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwNews.FullRowSelect = True
        Me.lvwNews.GridLines = True
        Me.lvwNews.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwNews.HideSelection = False
        Me.lvwNews.Location = New System.Drawing.Point(0, 152)
        Me.lvwNews.MultiSelect = False
        Me.lvwNews.Name = "lvwNews"
        Me.lvwNews.Size = New System.Drawing.Size(664, 208)
        Me.lvwNews.TabIndex = 1
        Me.lvwNews.View = System.Windows.Forms.View.Details
        '
        'colPubDate
        '
        Me.colPubDate.Text = "Published"
        Me.colPubDate.Width = 125
        '
        'colTitle
        '
        Me.colTitle.Text = "Title"
        Me.colTitle.Width = 200
        '
        'splSplitter
        '
        Me.splSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.splSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSplitter.Location = New System.Drawing.Point(0, 152)
        Me.splSplitter.Name = "splSplitter"
        Me.splSplitter.Size = New System.Drawing.Size(664, 3)
        Me.splSplitter.TabIndex = 2
        Me.splSplitter.TabStop = False
        '
        'RSSNews
        '
        Me.ActionNoun = "Feed"
        Me.ApplicationVersionRequired = "1.2.0.0"
        Me.CanSync = True
        Me.Caption = "RSS News Feeds"
        Me.Category = "Internet Information"
        Me.Controls.Add(Me.splSplitter)
        Me.Controls.Add(Me.lvwNews)
        Me.Controls.Add(Me.lvwFeeds)
        Me.CustomButton1Icon = CType(resources.GetObject("$this.CustomButton1Icon"), System.Drawing.Icon)
        Me.CustomButton1Text = "Suggestions"
        Me.HasSettingsControl = True
        Me.Information = "RSS is a way many news services make news items available for download over the inte" & _
            "rnet. You can find RSS news feeds from many popular news websites. Add the ones y" & _
            "ou like to this list to sync them to your iPod. Click the Suggestions button to " & _
            "select from a list of suggested feeds."
        Me.LoadByDefault = True
        Me.Name = "RSSNews"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.RequiresAddButton = True
        Me.RequiresCustomButton1 = True
        Me.RequiresEditButton = True
        Me.RequiresRemoveButton = True
        Me.ShortDescription = "Transfer RSS news feeds to your iPod"
        Me.Size = New System.Drawing.Size(664, 360)
        Me.ResumeLayout(False)

    End Sub

End Class
