Partial Class MainForm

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

	Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
	Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
	Friend WithEvents tlbMain As System.Windows.Forms.ToolBar
	Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
	Friend WithEvents imlToolbar As System.Windows.Forms.ImageList
	Friend WithEvents imlPlugins As System.Windows.Forms.ImageList
	Friend WithEvents tipTooltips As System.Windows.Forms.ToolTip
	Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Friend WithEvents mnuPluginSelection As System.Windows.Forms.MenuItem
	Friend WithEvents lvwPlugins As System.Windows.Forms.ListView
	Friend WithEvents caption As System.Windows.Forms.ColumnHeader
	Friend WithEvents pnlContent As System.Windows.Forms.Panel
	Friend WithEvents pnlPlugins As System.Windows.Forms.Panel
	Friend WithEvents lblPluginInfo As System.Windows.Forms.Label
	Friend WithEvents pnlBackground As System.Windows.Forms.Panel
	Private WithEvents lblDescription As System.Windows.Forms.Label
	Friend WithEvents mnuSyncPlugin As System.Windows.Forms.MenuItem
	Friend WithEvents stbStatusBar As System.Windows.Forms.StatusBar
	Friend WithEvents sbpiPod As System.Windows.Forms.StatusBarPanel
	Friend WithEvents sbpSync As System.Windows.Forms.StatusBarPanel
	Friend WithEvents sbpOnDock As System.Windows.Forms.StatusBarPanel
	Friend WithEvents sbpNextSync As System.Windows.Forms.StatusBarPanel
	Friend WithEvents sbpMessage As System.Windows.Forms.StatusBarPanel
	Friend WithEvents ctxNotify As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuNotifyOpen As System.Windows.Forms.MenuItem
	Friend WithEvents menuItem13 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNotifySyncAll As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNotifyEjectLine As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNotifyAbout As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNotifyPref As System.Windows.Forms.MenuItem
	Friend WithEvents menuItem11 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNotifyEject As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNotifyEjectExit As System.Windows.Forms.MenuItem
	Friend WithEvents menuItem10 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNotifyExit As System.Windows.Forms.MenuItem
	Friend WithEvents mnuEjectiPod As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSyncAll As System.Windows.Forms.MenuItem
	Friend WithEvents mnuPluginSettings As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
	Friend WithEvents tbbSyncPlugin As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbSyncAll As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbSettings As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbEject As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbSep1 As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbSep2 As System.Windows.Forms.ToolBarButton
	Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuiPodCheck As System.Windows.Forms.MenuItem
	Friend WithEvents mnuRemovePluginData As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuPreferences As System.Windows.Forms.MenuItem
	Friend WithEvents tbbAdd As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbEdit As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbRemove As System.Windows.Forms.ToolBarButton
	Friend WithEvents mnuRemoveAllData As System.Windows.Forms.MenuItem
	Friend WithEvents tbbCustom1 As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbPreference As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbSep4 As System.Windows.Forms.ToolBarButton
	Friend WithEvents timSchedule As System.Windows.Forms.Timer
	Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Friend WithEvents notifyIcon As System.Windows.Forms.NotifyIcon
	Friend WithEvents mnuCheckForUpdates As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpContents As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpIndex As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelpSearch As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuLicense As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
	Friend WithEvents tmrReselect As System.Windows.Forms.Timer
	Friend WithEvents sbpRegion As System.Windows.Forms.StatusBarPanel

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
		Me.mnuMain = New System.Windows.Forms.MainMenu
		Me.mnuFile = New System.Windows.Forms.MenuItem
		Me.mnuPluginSelection = New System.Windows.Forms.MenuItem
		Me.MenuItem7 = New System.Windows.Forms.MenuItem
		Me.mnuSyncPlugin = New System.Windows.Forms.MenuItem
		Me.mnuSyncAll = New System.Windows.Forms.MenuItem
		Me.MenuItem4 = New System.Windows.Forms.MenuItem
		Me.mnuRemovePluginData = New System.Windows.Forms.MenuItem
		Me.mnuRemoveAllData = New System.Windows.Forms.MenuItem
		Me.MenuItem3 = New System.Windows.Forms.MenuItem
		Me.mnuiPodCheck = New System.Windows.Forms.MenuItem
		Me.MenuItem5 = New System.Windows.Forms.MenuItem
		Me.mnuEjectiPod = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		Me.mnuExit = New System.Windows.Forms.MenuItem
		Me.mnuSettings = New System.Windows.Forms.MenuItem
		Me.mnuPluginSettings = New System.Windows.Forms.MenuItem
		Me.mnuPreferences = New System.Windows.Forms.MenuItem
		Me.mnuHelp = New System.Windows.Forms.MenuItem
		Me.mnuHelpContents = New System.Windows.Forms.MenuItem
		Me.mnuHelpIndex = New System.Windows.Forms.MenuItem
		Me.mnuHelpSearch = New System.Windows.Forms.MenuItem
		Me.MenuItem8 = New System.Windows.Forms.MenuItem
		Me.mnuCheckForUpdates = New System.Windows.Forms.MenuItem
		Me.MenuItem6 = New System.Windows.Forms.MenuItem
		Me.mnuLicense = New System.Windows.Forms.MenuItem
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.mnuAbout = New System.Windows.Forms.MenuItem
		Me.tlbMain = New System.Windows.Forms.ToolBar
		Me.tbbCustom1 = New System.Windows.Forms.ToolBarButton
		Me.tbbAdd = New System.Windows.Forms.ToolBarButton
		Me.tbbEdit = New System.Windows.Forms.ToolBarButton
		Me.tbbRemove = New System.Windows.Forms.ToolBarButton
		Me.tbbSep1 = New System.Windows.Forms.ToolBarButton
		Me.tbbPreference = New System.Windows.Forms.ToolBarButton
		Me.tbbSettings = New System.Windows.Forms.ToolBarButton
		Me.tbbSep2 = New System.Windows.Forms.ToolBarButton
		Me.tbbSyncPlugin = New System.Windows.Forms.ToolBarButton
		Me.tbbSyncAll = New System.Windows.Forms.ToolBarButton
		Me.tbbSep4 = New System.Windows.Forms.ToolBarButton
		Me.tbbEject = New System.Windows.Forms.ToolBarButton
		Me.imlToolbar = New System.Windows.Forms.ImageList(Me.components)
		Me.imlPlugins = New System.Windows.Forms.ImageList(Me.components)
		Me.tipTooltips = New System.Windows.Forms.ToolTip(Me.components)
		Me.lvwPlugins = New System.Windows.Forms.ListView
		Me.caption = New System.Windows.Forms.ColumnHeader
		Me.pnlContent = New System.Windows.Forms.Panel
		Me.pnlPlugins = New System.Windows.Forms.Panel
		Me.pnlBackground = New System.Windows.Forms.Panel
		Me.lblDescription = New System.Windows.Forms.Label
		Me.lblPluginInfo = New System.Windows.Forms.Label
		Me.stbStatusBar = New System.Windows.Forms.StatusBar
		Me.sbpiPod = New System.Windows.Forms.StatusBarPanel
		Me.sbpSync = New System.Windows.Forms.StatusBarPanel
		Me.sbpOnDock = New System.Windows.Forms.StatusBarPanel
		Me.sbpNextSync = New System.Windows.Forms.StatusBarPanel
		Me.sbpMessage = New System.Windows.Forms.StatusBarPanel
		Me.ctxNotify = New System.Windows.Forms.ContextMenu
		Me.mnuNotifyOpen = New System.Windows.Forms.MenuItem
		Me.menuItem13 = New System.Windows.Forms.MenuItem
		Me.mnuNotifySyncAll = New System.Windows.Forms.MenuItem
		Me.mnuNotifyEjectLine = New System.Windows.Forms.MenuItem
		Me.mnuNotifyAbout = New System.Windows.Forms.MenuItem
		Me.mnuNotifyPref = New System.Windows.Forms.MenuItem
		Me.menuItem11 = New System.Windows.Forms.MenuItem
		Me.mnuNotifyEject = New System.Windows.Forms.MenuItem
		Me.mnuNotifyEjectExit = New System.Windows.Forms.MenuItem
		Me.menuItem10 = New System.Windows.Forms.MenuItem
		Me.mnuNotifyExit = New System.Windows.Forms.MenuItem
		Me.timSchedule = New System.Windows.Forms.Timer(Me.components)
		Me.notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
		Me.tmrReselect = New System.Windows.Forms.Timer(Me.components)
		Me.sbpRegion = New System.Windows.Forms.StatusBarPanel
		Me.pnlPlugins.SuspendLayout()
		Me.pnlBackground.SuspendLayout()
		CType(Me.sbpiPod, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbpSync, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbpOnDock, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbpNextSync, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbpMessage, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbpRegion, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'mnuMain
		'
		Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuSettings, Me.mnuHelp})
		'
		'mnuFile
		'
		Me.mnuFile.Index = 0
		Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPluginSelection, Me.MenuItem7, Me.mnuSyncPlugin, Me.mnuSyncAll, Me.MenuItem4, Me.mnuRemovePluginData, Me.mnuRemoveAllData, Me.MenuItem3, Me.mnuiPodCheck, Me.MenuItem5, Me.mnuEjectiPod, Me.MenuItem2, Me.mnuExit})
		Me.mnuFile.Text = "&File"
		'
		'mnuPluginSelection
		'
		Me.mnuPluginSelection.Index = 0
		Me.mnuPluginSelection.Text = "Select &Plugins..."
		'
		'MenuItem7
		'
		Me.MenuItem7.Index = 1
		Me.MenuItem7.Text = "-"
		'
		'mnuSyncPlugin
		'
		Me.mnuSyncPlugin.Index = 2
		Me.mnuSyncPlugin.Text = "&Sync Plugin"
		'
		'mnuSyncAll
		'
		Me.mnuSyncAll.Index = 3
		Me.mnuSyncAll.Text = "Sync &All..."
		'
		'MenuItem4
		'
		Me.MenuItem4.Index = 4
		Me.MenuItem4.Text = "-"
		'
		'mnuRemovePluginData
		'
		Me.mnuRemovePluginData.Index = 5
		Me.mnuRemovePluginData.Text = "&Remove Plugin Data from iPod"
		'
		'mnuRemoveAllData
		'
		Me.mnuRemoveAllData.Index = 6
		Me.mnuRemoveAllData.Text = "Re&move All Data from iPod"
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 7
		Me.MenuItem3.Text = "-"
		'
		'mnuiPodCheck
		'
		Me.mnuiPodCheck.Index = 8
		Me.mnuiPodCheck.Text = "&Check for iPods"
		'
		'MenuItem5
		'
		Me.MenuItem5.Index = 9
		Me.MenuItem5.Text = "-"
		'
		'mnuEjectiPod
		'
		Me.mnuEjectiPod.Index = 10
		Me.mnuEjectiPod.Text = "&Eject iPod"
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 11
		Me.MenuItem2.Text = "-"
		'
		'mnuExit
		'
		Me.mnuExit.Index = 12
		Me.mnuExit.Text = "E&xit"
		'
		'mnuSettings
		'
		Me.mnuSettings.Index = 1
		Me.mnuSettings.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPluginSettings, Me.mnuPreferences})
		Me.mnuSettings.Text = "&Settings"
		'
		'mnuPluginSettings
		'
		Me.mnuPluginSettings.Index = 0
		Me.mnuPluginSettings.Text = "Plugin &Settings..."
		'
		'mnuPreferences
		'
		Me.mnuPreferences.Index = 1
		Me.mnuPreferences.Text = "&Preferences..."
		'
		'mnuHelp
		'
		Me.mnuHelp.Index = 2
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpContents, Me.mnuHelpIndex, Me.mnuHelpSearch, Me.MenuItem8, Me.mnuCheckForUpdates, Me.MenuItem6, Me.mnuLicense, Me.MenuItem1, Me.mnuAbout})
		Me.mnuHelp.Text = "&Help"
		'
		'mnuHelpContents
		'
		Me.mnuHelpContents.Index = 0
		Me.mnuHelpContents.Text = "&Contents..."
		'
		'mnuHelpIndex
		'
		Me.mnuHelpIndex.Index = 1
		Me.mnuHelpIndex.Text = "&Index..."
		'
		'mnuHelpSearch
		'
		Me.mnuHelpSearch.Index = 2
		Me.mnuHelpSearch.Text = "&Search..."
		'
		'MenuItem8
		'
		Me.MenuItem8.Index = 3
		Me.MenuItem8.Text = "-"
		'
		'mnuCheckForUpdates
		'
		Me.mnuCheckForUpdates.Index = 4
		Me.mnuCheckForUpdates.Text = "Check for &Updates"
		'
		'MenuItem6
		'
		Me.MenuItem6.Index = 5
		Me.MenuItem6.Text = "-"
		'
		'mnuLicense
		'
		Me.mnuLicense.Index = 6
		Me.mnuLicense.Text = "Buy/&Register..."
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 7
		Me.MenuItem1.Text = "-"
		'
		'mnuAbout
		'
		Me.mnuAbout.Index = 8
		Me.mnuAbout.Text = "&About..."
		'
		'tlbMain
		'
		Me.tlbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
		Me.tlbMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbCustom1, Me.tbbAdd, Me.tbbEdit, Me.tbbRemove, Me.tbbSep1, Me.tbbPreference, Me.tbbSettings, Me.tbbSep2, Me.tbbSyncPlugin, Me.tbbSyncAll, Me.tbbSep4, Me.tbbEject})
		Me.tlbMain.DropDownArrows = True
		Me.tlbMain.ImageList = Me.imlToolbar
		Me.tlbMain.Location = New System.Drawing.Point(0, 0)
		Me.tlbMain.Name = "tlbMain"
		Me.tlbMain.ShowToolTips = True
		Me.tlbMain.Size = New System.Drawing.Size(624, 28)
		Me.tlbMain.TabIndex = 2
		Me.tlbMain.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
		Me.tlbMain.Wrappable = False
		'
		'tbbCustom1
		'
		Me.tbbCustom1.Text = "Custom #1"
		'
		'tbbAdd
		'
		Me.tbbAdd.Tag = "add.ico"
		Me.tbbAdd.Text = "Add"
		Me.tbbAdd.ToolTipText = "Add item to current plugin"
		'
		'tbbEdit
		'
		Me.tbbEdit.Tag = "edit.ico"
		Me.tbbEdit.Text = "Edit"
		Me.tbbEdit.ToolTipText = "Edit currently selected item"
		'
		'tbbRemove
		'
		Me.tbbRemove.Tag = "remove.ico"
		Me.tbbRemove.Text = "Remove"
		Me.tbbRemove.ToolTipText = "Remove currently selected item"
		'
		'tbbSep1
		'
		Me.tbbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbbPreference
		'
		Me.tbbPreference.Tag = "preferences.ico"
		Me.tbbPreference.ToolTipText = "Application Preferences"
		'
		'tbbSettings
		'
		Me.tbbSettings.Tag = "settings.ico"
		Me.tbbSettings.ToolTipText = "Plugin Settings"
		'
		'tbbSep2
		'
		Me.tbbSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbbSyncPlugin
		'
		Me.tbbSyncPlugin.Tag = "syncplugin.ico"
		Me.tbbSyncPlugin.Text = "Sync Plugin"
		Me.tbbSyncPlugin.ToolTipText = "Synchronize current plugin only"
		'
		'tbbSyncAll
		'
		Me.tbbSyncAll.Tag = "syncall.ico"
		Me.tbbSyncAll.Text = "Sync All"
		Me.tbbSyncAll.ToolTipText = "Synchronize all plugins"
		'
		'tbbSep4
		'
		Me.tbbSep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbbEject
		'
		Me.tbbEject.Tag = "eject.ico"
		Me.tbbEject.ToolTipText = "Eject iPod"
		'
		'imlToolbar
		'
		Me.imlToolbar.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
		Me.imlToolbar.ImageSize = New System.Drawing.Size(16, 16)
		Me.imlToolbar.TransparentColor = System.Drawing.Color.Empty
		'
		'imlPlugins
		'
		Me.imlPlugins.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
		Me.imlPlugins.ImageSize = New System.Drawing.Size(24, 24)
		Me.imlPlugins.TransparentColor = System.Drawing.Color.Transparent
		'
		'lvwPlugins
		'
		Me.lvwPlugins.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvwPlugins.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.caption})
		Me.lvwPlugins.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvwPlugins.FullRowSelect = True
		Me.lvwPlugins.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
		Me.lvwPlugins.HideSelection = False
		Me.lvwPlugins.LargeImageList = Me.imlPlugins
		Me.lvwPlugins.Location = New System.Drawing.Point(0, 0)
		Me.lvwPlugins.MultiSelect = False
		Me.lvwPlugins.Name = "lvwPlugins"
		Me.lvwPlugins.Size = New System.Drawing.Size(220, 355)
		Me.lvwPlugins.SmallImageList = Me.imlPlugins
		Me.lvwPlugins.Sorting = System.Windows.Forms.SortOrder.Ascending
		Me.lvwPlugins.TabIndex = 3
		Me.lvwPlugins.View = System.Windows.Forms.View.Details
		'
		'caption
		'
		Me.caption.Text = "Plugins"
		Me.caption.Width = 200
		'
		'pnlContent
		'
		Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlContent.Location = New System.Drawing.Point(0, 72)
		Me.pnlContent.Name = "pnlContent"
		Me.pnlContent.Size = New System.Drawing.Size(396, 283)
		Me.pnlContent.TabIndex = 10
		'
		'pnlPlugins
		'
		Me.pnlPlugins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlPlugins.Controls.Add(Me.lvwPlugins)
		Me.pnlPlugins.Dock = System.Windows.Forms.DockStyle.Left
		Me.pnlPlugins.Location = New System.Drawing.Point(0, 28)
		Me.pnlPlugins.Name = "pnlPlugins"
		Me.pnlPlugins.Size = New System.Drawing.Size(224, 359)
		Me.pnlPlugins.TabIndex = 11
		'
		'pnlBackground
		'
		Me.pnlBackground.BackColor = System.Drawing.SystemColors.Window
		Me.pnlBackground.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlBackground.Controls.Add(Me.pnlContent)
		Me.pnlBackground.Controls.Add(Me.lblDescription)
		Me.pnlBackground.Controls.Add(Me.lblPluginInfo)
		Me.pnlBackground.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlBackground.Location = New System.Drawing.Point(224, 28)
		Me.pnlBackground.Name = "pnlBackground"
		Me.pnlBackground.Size = New System.Drawing.Size(400, 359)
		Me.pnlBackground.TabIndex = 1
		'
		'lblDescription
		'
		Me.lblDescription.BackColor = System.Drawing.Color.Black
		Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Top
		Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblDescription.ImageAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblDescription.Location = New System.Drawing.Point(0, 32)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(396, 40)
		Me.lblDescription.TabIndex = 11
		'
		'lblPluginInfo
		'
		Me.lblPluginInfo.BackColor = System.Drawing.Color.Black
		Me.lblPluginInfo.Dock = System.Windows.Forms.DockStyle.Top
		Me.lblPluginInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPluginInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblPluginInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.lblPluginInfo.Location = New System.Drawing.Point(0, 0)
		Me.lblPluginInfo.Name = "lblPluginInfo"
		Me.lblPluginInfo.Size = New System.Drawing.Size(396, 32)
		Me.lblPluginInfo.TabIndex = 10
		Me.lblPluginInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'stbStatusBar
		'
		Me.stbStatusBar.Location = New System.Drawing.Point(0, 387)
		Me.stbStatusBar.Name = "stbStatusBar"
		Me.stbStatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpiPod, Me.sbpSync, Me.sbpOnDock, Me.sbpNextSync, Me.sbpMessage, Me.sbpRegion})
		Me.stbStatusBar.ShowPanels = True
		Me.stbStatusBar.Size = New System.Drawing.Size(624, 22)
		Me.stbStatusBar.TabIndex = 12
		'
		'sbpiPod
		'
		Me.sbpiPod.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
		Me.sbpiPod.Text = "iPod"
		Me.sbpiPod.ToolTipText = "The iPod currently selected."
		Me.sbpiPod.Width = 37
		'
		'sbpSync
		'
		Me.sbpSync.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
		Me.sbpSync.Text = "Sync"
		Me.sbpSync.Width = 39
		'
		'sbpOnDock
		'
		Me.sbpOnDock.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
		Me.sbpOnDock.Text = "OnDock"
		Me.sbpOnDock.Width = 55
		'
		'sbpNextSync
		'
		Me.sbpNextSync.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
		Me.sbpNextSync.Text = "Next Sync"
		Me.sbpNextSync.Width = 66
		'
		'sbpMessage
		'
		Me.sbpMessage.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
		Me.sbpMessage.Text = "Message"
		Me.sbpMessage.Width = 361
		'
		'ctxNotify
		'
		Me.ctxNotify.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNotifyOpen, Me.menuItem13, Me.mnuNotifySyncAll, Me.mnuNotifyEjectLine, Me.mnuNotifyAbout, Me.mnuNotifyPref, Me.menuItem11, Me.mnuNotifyEject, Me.mnuNotifyEjectExit, Me.menuItem10, Me.mnuNotifyExit})
		'
		'mnuNotifyOpen
		'
		Me.mnuNotifyOpen.DefaultItem = True
		Me.mnuNotifyOpen.Index = 0
		Me.mnuNotifyOpen.Text = "Open App"
		'
		'menuItem13
		'
		Me.menuItem13.Index = 1
		Me.menuItem13.Text = "-"
		'
		'mnuNotifySyncAll
		'
		Me.mnuNotifySyncAll.Index = 2
		Me.mnuNotifySyncAll.Text = "Synchronize All"
		'
		'mnuNotifyEjectLine
		'
		Me.mnuNotifyEjectLine.Index = 3
		Me.mnuNotifyEjectLine.Text = "-"
		'
		'mnuNotifyAbout
		'
		Me.mnuNotifyAbout.Index = 4
		Me.mnuNotifyAbout.Text = "About..."
		'
		'mnuNotifyPref
		'
		Me.mnuNotifyPref.Index = 5
		Me.mnuNotifyPref.Text = "Preferences..."
		'
		'menuItem11
		'
		Me.menuItem11.Index = 6
		Me.menuItem11.Text = "-"
		'
		'mnuNotifyEject
		'
		Me.mnuNotifyEject.Index = 7
		Me.mnuNotifyEject.Text = "Eject iPod"
		'
		'mnuNotifyEjectExit
		'
		Me.mnuNotifyEjectExit.Index = 8
		Me.mnuNotifyEjectExit.Text = "Eject iPod and Exit"
		'
		'menuItem10
		'
		Me.menuItem10.Index = 9
		Me.menuItem10.Text = "-"
		'
		'mnuNotifyExit
		'
		Me.mnuNotifyExit.Index = 10
		Me.mnuNotifyExit.Text = "Exit"
		'
		'timSchedule
		'
		Me.timSchedule.Enabled = True
		Me.timSchedule.Interval = 10000
		'
		'notifyIcon
		'
		Me.notifyIcon.ContextMenu = Me.ctxNotify
		Me.notifyIcon.Icon = CType(resources.GetObject("notifyIcon.Icon"), System.Drawing.Icon)
		Me.notifyIcon.Text = "Notify"
		Me.notifyIcon.Visible = True
		'
		'tmrReselect
		'
		'
		'sbpRegion
		'
		Me.sbpRegion.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
		Me.sbpRegion.Text = "Region"
		Me.sbpRegion.ToolTipText = "Click here to change the region."
		Me.sbpRegion.Width = 50
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.ClientSize = New System.Drawing.Size(624, 409)
		Me.Controls.Add(Me.pnlBackground)
		Me.Controls.Add(Me.pnlPlugins)
		Me.Controls.Add(Me.tlbMain)
		Me.Controls.Add(Me.stbStatusBar)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Menu = Me.mnuMain
		Me.Name = "MainForm"
		Me.Text = "Krusty"
		Me.pnlPlugins.ResumeLayout(False)
		Me.pnlBackground.ResumeLayout(False)
		CType(Me.sbpiPod, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbpSync, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbpOnDock, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbpNextSync, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbpMessage, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbpRegion, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
