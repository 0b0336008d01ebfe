Partial Class Podcast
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
    Friend WithEvents colDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents colURL As System.Windows.Forms.ColumnHeader
    Friend WithEvents splSplitter As System.Windows.Forms.Splitter
    Friend WithEvents lvwPreview As System.Windows.Forms.ListView
    Friend WithEvents colPreviewTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPreviewAuthor As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPreviewDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPubDate As System.Windows.Forms.ColumnHeader
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Podcast))
        Me.lvwItems = New System.Windows.Forms.ListView
        Me.colSync = New System.Windows.Forms.ColumnHeader
        Me.colId = New System.Windows.Forms.ColumnHeader
        Me.colDescription = New System.Windows.Forms.ColumnHeader
        Me.colURL = New System.Windows.Forms.ColumnHeader
        Me.splSplitter = New System.Windows.Forms.Splitter
        Me.lvwPreview = New System.Windows.Forms.ListView
        Me.colPubDate = New System.Windows.Forms.ColumnHeader
        Me.colPreviewTitle = New System.Windows.Forms.ColumnHeader
        Me.colPreviewAuthor = New System.Windows.Forms.ColumnHeader
        Me.colPreviewDesc = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lvwItems
        '
        Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwItems.CheckBoxes = True
        Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSync, Me.colId, Me.colDescription, Me.colURL})
        Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvwItems.FullRowSelect = True
        Me.lvwItems.GridLines = True
        Me.lvwItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwItems.HideSelection = False
        Me.lvwItems.Location = New System.Drawing.Point(0, 0)
        Me.lvwItems.MultiSelect = False
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(552, 160)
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
        'colDescription
        '
        Me.colDescription.Text = "Description"
        Me.colDescription.Width = 200
        '
        'colURL
        '
        Me.colURL.Text = "URL"
        Me.colURL.Width = 200
        '
        'splSplitter
        '
        Me.splSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.splSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSplitter.Location = New System.Drawing.Point(0, 160)
        Me.splSplitter.Name = "splSplitter"
        Me.splSplitter.Size = New System.Drawing.Size(552, 3)
        Me.splSplitter.TabIndex = 2
        Me.splSplitter.TabStop = False
        '
        'lvwPreview
        '
        Me.lvwPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwPreview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPubDate, Me.colPreviewTitle, Me.colPreviewAuthor, Me.colPreviewDesc})
        Me.lvwPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwPreview.FullRowSelect = True
        Me.lvwPreview.GridLines = True
        Me.lvwPreview.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwPreview.HideSelection = False
        Me.lvwPreview.Location = New System.Drawing.Point(0, 163)
        Me.lvwPreview.MultiSelect = False
        Me.lvwPreview.Name = "lvwPreview"
        Me.lvwPreview.Size = New System.Drawing.Size(552, 189)
        Me.lvwPreview.TabIndex = 3
        Me.lvwPreview.View = System.Windows.Forms.View.Details
        '
        'colPubDate
        '
        Me.colPubDate.Text = "Published"
        Me.colPubDate.Width = 80
        '
        'colPreviewTitle
        '
        Me.colPreviewTitle.Text = "Title"
        Me.colPreviewTitle.Width = 150
        '
        'colPreviewAuthor
        '
        Me.colPreviewAuthor.Text = "Author"
        Me.colPreviewAuthor.Width = 150
        '
        'colPreviewDesc
        '
        Me.colPreviewDesc.Text = "Description"
        Me.colPreviewDesc.Width = 200
        '
        'Podcast
        '
        Me.ActionNoun = "Podcast"
        Me.ApplicationVersionRequired = "1.2.0.0"
        Me.CanSync = True
        Me.Caption = "Podcasts"
        Me.Category = "Internet Information"
        Me.Controls.Add(Me.lvwPreview)
        Me.Controls.Add(Me.splSplitter)
        Me.Controls.Add(Me.lvwItems)
        Me.CustomButton1Icon = CType(resources.GetObject("$this.CustomButton1Icon"), System.Drawing.Icon)
        Me.CustomButton1Text = "Directory"
        Me.HasSettingsControl = True
        Me.Information = "Podcasts are audio broadcasts (such as radio) that can be downloaded from the inter" & _
        "net as MP3 files to be played back on your iPod. Use the Directory button to dow" & _
        "nload a podcast directory for you to select podcasts from."
        Me.LoadByDefault = True
        Me.Name = "Podcast"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.RequiresAddButton = True
        Me.RequiresCustomButton1 = True
        Me.RequiresEditButton = True
        Me.RequiresRemoveButton = True
        Me.ShortDescription = "Download podcasts to your  iPod"
        Me.Size = New System.Drawing.Size(552, 352)
        Me.ResumeLayout(False)

    End Sub

End Class
