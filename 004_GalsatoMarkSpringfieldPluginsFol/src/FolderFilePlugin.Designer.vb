Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Partial Class FolderFile
    Inherits BasePlugin

    'Control overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lvwItems As System.Windows.Forms.ListView
    Friend WithEvents colSync As System.Windows.Forms.ColumnHeader
    Friend WithEvents colId As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIncludeSubDirs As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDest As System.Windows.Forms.ColumnHeader
    Friend WithEvents splSplitter As System.Windows.Forms.Splitter
    Friend WithEvents lvwPreview As System.Windows.Forms.ListView
    Friend WithEvents ofdAdd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fbdAdd As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents colSourcePath As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDestPath As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FolderFile))
        Me.lvwItems = New System.Windows.Forms.ListView()
        Me.colSync = New System.Windows.Forms.ColumnHeader()
        Me.colId = New System.Windows.Forms.ColumnHeader()
        Me.colDesc = New System.Windows.Forms.ColumnHeader()
        Me.colPath = New System.Windows.Forms.ColumnHeader()
        Me.ColFile = New System.Windows.Forms.ColumnHeader()
        Me.colIncludeSubDirs = New System.Windows.Forms.ColumnHeader()
        Me.colDest = New System.Windows.Forms.ColumnHeader()
        Me.splSplitter = New System.Windows.Forms.Splitter()
        Me.lvwPreview = New System.Windows.Forms.ListView()
        Me.colSourcePath = New System.Windows.Forms.ColumnHeader()
        Me.colDestPath = New System.Windows.Forms.ColumnHeader()
        Me.ofdAdd = New System.Windows.Forms.OpenFileDialog()
        Me.fbdAdd = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'lvwItems
        '
        Me.lvwItems.AllowDrop = True
        Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwItems.CheckBoxes = True
        Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSync, Me.colId, Me.colDesc, Me.colPath, Me.ColFile, Me.colIncludeSubDirs, Me.colDest})
        Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvwItems.FullRowSelect = True
        Me.lvwItems.HideSelection = False
        Me.lvwItems.Location = New System.Drawing.Point(0, 0)
        Me.lvwItems.MultiSelect = False
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(560, 192)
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
        'colDesc
        '
        Me.colDesc.Text = "Description"
        Me.colDesc.Width = 100
        '
        'colPath
        '
        Me.colPath.Text = "Path"
        Me.colPath.Width = 200
        '
        'ColFile
        '
        Me.ColFile.Text = "File?"
        Me.ColFile.Width = 50
        '
        'colIncludeSubDirs
        '
        Me.colIncludeSubDirs.Text = "Subdirs?"
        '
        'colDest
        '
        Me.colDest.Text = "Destination Folder"
        Me.colDest.Width = 200
        '
        'splSplitter
        '
        Me.splSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.splSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSplitter.Location = New System.Drawing.Point(0, 192)
        Me.splSplitter.Name = "splSplitter"
        Me.splSplitter.Size = New System.Drawing.Size(560, 3)
        Me.splSplitter.TabIndex = 2
        Me.splSplitter.TabStop = False
        '
        'lvwPreview
        '
        Me.lvwPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwPreview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSourcePath, Me.colDestPath})
        Me.lvwPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwPreview.FullRowSelect = True
        Me.lvwPreview.GridLines = True
        Me.lvwPreview.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwPreview.HideSelection = False
        Me.lvwPreview.Location = New System.Drawing.Point(0, 195)
        Me.lvwPreview.MultiSelect = False
        Me.lvwPreview.Name = "lvwPreview"
        Me.lvwPreview.Size = New System.Drawing.Size(560, 141)
        Me.lvwPreview.TabIndex = 3
        Me.lvwPreview.View = System.Windows.Forms.View.Details
        '
        'colSourcePath
        '
        Me.colSourcePath.Text = "Source Path"
        Me.colSourcePath.Width = 300
        '
        'colDestPath
        '
        Me.colDestPath.Text = "Destination Path"
        Me.colDestPath.Width = 300
        '
        'ofdAdd
        '
        Me.ofdAdd.AddExtension = False
        Me.ofdAdd.Multiselect = True
        '
        'FolderFile
        '
        Me.ActionNoun = "Entry"
        Me.ApplicationVersionRequired = "1.2.0.0"
        Me.CanSync = True
        Me.Caption = "Folder/File Copy"
        Me.Category = "My Information"
        Me.Controls.Add(Me.lvwPreview)
        Me.Controls.Add(Me.splSplitter)
        Me.Controls.Add(Me.lvwItems)
        Me.CustomButton1Icon = CType(resources.GetObject("$this.CustomButton1Icon"), System.Drawing.Icon)
        Me.CustomButton1Text = "Add Folder"
        Me.HasSettingsControl = True
        Me.Information = "Simply drag and drop any folders and/or files into the list below that you want to " & _
            "copy to your iPod. You can drag and drop items directory from Windows Explorer or" & _
            " your desktop."
        Me.LoadByDefault = True
        Me.Name = "FolderFile"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.RequiresAddButton = True
        Me.RequiresCustomButton1 = True
        Me.RequiresEditButton = True
        Me.RequiresRemoveButton = True
        Me.ShortDescription = "Setup folders and files to automatically be copied to your iPod"
        Me.Size = New System.Drawing.Size(560, 336)
        Me.WorksWithShuffle = True
        Me.ResumeLayout(False)

    End Sub

End Class
