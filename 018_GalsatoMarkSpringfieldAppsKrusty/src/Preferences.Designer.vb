Option Strict On
Option Explicit On 
Partial Class Preferences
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

	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents tabPref As System.Windows.Forms.TabControl
	Friend WithEvents tpgProxy As System.Windows.Forms.TabPage
	Friend WithEvents grpProxy As System.Windows.Forms.GroupBox
	Friend WithEvents txtAddress As System.Windows.Forms.TextBox
	Friend WithEvents txtPort As System.Windows.Forms.TextBox
	Friend WithEvents txtUserName As System.Windows.Forms.TextBox
	Friend WithEvents txtPassword As System.Windows.Forms.TextBox
	Friend WithEvents chkProxy As System.Windows.Forms.CheckBox
	Friend WithEvents tpgSyncAll As System.Windows.Forms.TabPage
	Friend WithEvents lvwSyncAll As System.Windows.Forms.ListView
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents colSync As System.Windows.Forms.ColumnHeader
	Friend WithEvents imlPlugins As System.Windows.Forms.ImageList
	Friend WithEvents tpgDisplay As System.Windows.Forms.TabPage
	Friend WithEvents tpgSchedule As System.Windows.Forms.TabPage
	Friend WithEvents tpgOutlook As System.Windows.Forms.TabPage
	Friend WithEvents tpgDataLocation As System.Windows.Forms.TabPage
	Friend WithEvents tpgNotesFolder As System.Windows.Forms.TabPage
	Friend WithEvents chkPluginDesc As System.Windows.Forms.CheckBox
	Friend WithEvents chkMinimizeOnLaunch As System.Windows.Forms.CheckBox
	Friend WithEvents grpScheduled As System.Windows.Forms.GroupBox
	Friend WithEvents chkEjectSat As System.Windows.Forms.CheckBox
	Friend WithEvents chkEjectFri As System.Windows.Forms.CheckBox
	Friend WithEvents chkEjectThu As System.Windows.Forms.CheckBox
	Friend WithEvents chkEjectWed As System.Windows.Forms.CheckBox
	Friend WithEvents chkEjectTue As System.Windows.Forms.CheckBox
	Friend WithEvents chkEjectMon As System.Windows.Forms.CheckBox
	Friend WithEvents chkEjectSun As System.Windows.Forms.CheckBox
	Friend WithEvents dtpSat As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpFri As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpThu As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpWed As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpTue As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpMon As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpSun As System.Windows.Forms.DateTimePicker
	Friend WithEvents chkSyncSat As System.Windows.Forms.CheckBox
	Friend WithEvents chkSyncFri As System.Windows.Forms.CheckBox
	Friend WithEvents chkSyncThu As System.Windows.Forms.CheckBox
	Friend WithEvents chkSyncWed As System.Windows.Forms.CheckBox
	Friend WithEvents chkSyncTue As System.Windows.Forms.CheckBox
	Friend WithEvents chkSyncMon As System.Windows.Forms.CheckBox
	Friend WithEvents chkSyncSun As System.Windows.Forms.CheckBox
	Friend WithEvents label12 As System.Windows.Forms.Label
	Friend WithEvents grpDock As System.Windows.Forms.GroupBox
	Friend WithEvents chkSyncOnDock As System.Windows.Forms.CheckBox
	Friend WithEvents grpOLProfiles As System.Windows.Forms.GroupBox
	Friend WithEvents radProfileUse As System.Windows.Forms.RadioButton
	Friend WithEvents radProfilePrompt As System.Windows.Forms.RadioButton
	Friend WithEvents label15 As System.Windows.Forms.Label
	Friend WithEvents cboOutlookProfile As System.Windows.Forms.ComboBox
	Friend WithEvents grpClickYes As System.Windows.Forms.GroupBox
	Friend WithEvents lnkExpressClickYesWebsite As System.Windows.Forms.LinkLabel
	Friend WithEvents btnBrowseClickYes As System.Windows.Forms.Button
	Friend WithEvents txtExpressClickYesLocation As System.Windows.Forms.TextBox
	Friend WithEvents chkUseExpressClickYes As System.Windows.Forms.CheckBox
	Friend WithEvents chkLaunchExpressClickYes As System.Windows.Forms.CheckBox
	Friend WithEvents label14 As System.Windows.Forms.Label
	Friend WithEvents label16 As System.Windows.Forms.Label
	Friend WithEvents chkDeactivateExpressClickYes As System.Windows.Forms.CheckBox
	Friend WithEvents chkCloseExpressClickYes As System.Windows.Forms.CheckBox
	Private WithEvents label1 As System.Windows.Forms.Label
	Private WithEvents label2 As System.Windows.Forms.Label
	Private WithEvents label3 As System.Windows.Forms.Label
	Private WithEvents label4 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents radNotesNotes As System.Windows.Forms.RadioButton
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents radNotesContacts As System.Windows.Forms.RadioButton
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents chkIncludeAppFolder As System.Windows.Forms.CheckBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents lblIncludeAppNameCheckedExample As System.Windows.Forms.Label
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents chkDisplayiPodNotFoundMessage As System.Windows.Forms.CheckBox
	Friend WithEvents chkDisplaySystemTrayMessage As System.Windows.Forms.CheckBox
	Friend WithEvents dlgBrowse As System.Windows.Forms.OpenFileDialog
	Friend WithEvents chkShowPreview As System.Windows.Forms.CheckBox
	Friend WithEvents cboRegion As System.Windows.Forms.ComboBox
	Friend WithEvents tipPref As System.Windows.Forms.ToolTip
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents chkDisplayiTunesSyncWarning As System.Windows.Forms.CheckBox

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.tabPref = New System.Windows.Forms.TabControl()
		Me.tpgDisplay = New System.Windows.Forms.TabPage()
		Me.chkDisplayiTunesSyncWarning = New System.Windows.Forms.CheckBox()
		Me.cboRegion = New System.Windows.Forms.ComboBox()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.chkShowPreview = New System.Windows.Forms.CheckBox()
		Me.chkDisplaySystemTrayMessage = New System.Windows.Forms.CheckBox()
		Me.chkDisplayiPodNotFoundMessage = New System.Windows.Forms.CheckBox()
		Me.chkPluginDesc = New System.Windows.Forms.CheckBox()
		Me.chkMinimizeOnLaunch = New System.Windows.Forms.CheckBox()
		Me.tpgSchedule = New System.Windows.Forms.TabPage()
		Me.grpScheduled = New System.Windows.Forms.GroupBox()
		Me.chkEjectSat = New System.Windows.Forms.CheckBox()
		Me.chkEjectFri = New System.Windows.Forms.CheckBox()
		Me.chkEjectThu = New System.Windows.Forms.CheckBox()
		Me.chkEjectWed = New System.Windows.Forms.CheckBox()
		Me.chkEjectTue = New System.Windows.Forms.CheckBox()
		Me.chkEjectMon = New System.Windows.Forms.CheckBox()
		Me.chkEjectSun = New System.Windows.Forms.CheckBox()
		Me.dtpSat = New System.Windows.Forms.DateTimePicker()
		Me.dtpFri = New System.Windows.Forms.DateTimePicker()
		Me.dtpThu = New System.Windows.Forms.DateTimePicker()
		Me.dtpWed = New System.Windows.Forms.DateTimePicker()
		Me.dtpTue = New System.Windows.Forms.DateTimePicker()
		Me.dtpMon = New System.Windows.Forms.DateTimePicker()
		Me.dtpSun = New System.Windows.Forms.DateTimePicker()
		Me.chkSyncSat = New System.Windows.Forms.CheckBox()
		Me.chkSyncFri = New System.Windows.Forms.CheckBox()
		Me.chkSyncThu = New System.Windows.Forms.CheckBox()
		Me.chkSyncWed = New System.Windows.Forms.CheckBox()
		Me.chkSyncTue = New System.Windows.Forms.CheckBox()
		Me.chkSyncMon = New System.Windows.Forms.CheckBox()
		Me.chkSyncSun = New System.Windows.Forms.CheckBox()
		Me.label12 = New System.Windows.Forms.Label()
		Me.grpDock = New System.Windows.Forms.GroupBox()
		Me.chkSyncOnDock = New System.Windows.Forms.CheckBox()
		Me.tpgOutlook = New System.Windows.Forms.TabPage()
		Me.grpClickYes = New System.Windows.Forms.GroupBox()
		Me.lnkExpressClickYesWebsite = New System.Windows.Forms.LinkLabel()
		Me.btnBrowseClickYes = New System.Windows.Forms.Button()
		Me.txtExpressClickYesLocation = New System.Windows.Forms.TextBox()
		Me.chkUseExpressClickYes = New System.Windows.Forms.CheckBox()
		Me.chkLaunchExpressClickYes = New System.Windows.Forms.CheckBox()
		Me.label14 = New System.Windows.Forms.Label()
		Me.label16 = New System.Windows.Forms.Label()
		Me.chkDeactivateExpressClickYes = New System.Windows.Forms.CheckBox()
		Me.chkCloseExpressClickYes = New System.Windows.Forms.CheckBox()
		Me.grpOLProfiles = New System.Windows.Forms.GroupBox()
		Me.cboOutlookProfile = New System.Windows.Forms.ComboBox()
		Me.radProfileUse = New System.Windows.Forms.RadioButton()
		Me.radProfilePrompt = New System.Windows.Forms.RadioButton()
		Me.label15 = New System.Windows.Forms.Label()
		Me.tpgSyncAll = New System.Windows.Forms.TabPage()
		Me.lvwSyncAll = New System.Windows.Forms.ListView()
		Me.colSync = New System.Windows.Forms.ColumnHeader()
		Me.imlPlugins = New System.Windows.Forms.ImageList(Me.components)
		Me.Label5 = New System.Windows.Forms.Label()
		Me.tpgDataLocation = New System.Windows.Forms.TabPage()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.radNotesContacts = New System.Windows.Forms.RadioButton()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.radNotesNotes = New System.Windows.Forms.RadioButton()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.tpgNotesFolder = New System.Windows.Forms.TabPage()
		Me.chkIncludeAppFolder = New System.Windows.Forms.CheckBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.lblIncludeAppNameCheckedExample = New System.Windows.Forms.Label()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.Label20 = New System.Windows.Forms.Label()
		Me.tpgProxy = New System.Windows.Forms.TabPage()
		Me.grpProxy = New System.Windows.Forms.GroupBox()
		Me.txtAddress = New System.Windows.Forms.TextBox()
		Me.txtPort = New System.Windows.Forms.TextBox()
		Me.txtUserName = New System.Windows.Forms.TextBox()
		Me.txtPassword = New System.Windows.Forms.TextBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.label2 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.label4 = New System.Windows.Forms.Label()
		Me.chkProxy = New System.Windows.Forms.CheckBox()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.dlgBrowse = New System.Windows.Forms.OpenFileDialog()
		Me.tipPref = New System.Windows.Forms.ToolTip(Me.components)
		Me.tabPref.SuspendLayout()
		Me.tpgDisplay.SuspendLayout()
		Me.tpgSchedule.SuspendLayout()
		Me.grpScheduled.SuspendLayout()
		Me.grpDock.SuspendLayout()
		Me.tpgOutlook.SuspendLayout()
		Me.grpClickYes.SuspendLayout()
		Me.grpOLProfiles.SuspendLayout()
		Me.tpgSyncAll.SuspendLayout()
		Me.tpgDataLocation.SuspendLayout()
		Me.tpgNotesFolder.SuspendLayout()
		Me.tpgProxy.SuspendLayout()
		Me.grpProxy.SuspendLayout()
		Me.SuspendLayout()
		'
		'tabPref
		'
		Me.tabPref.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tabPref.Controls.Add(Me.tpgDisplay)
		Me.tabPref.Controls.Add(Me.tpgSchedule)
		Me.tabPref.Controls.Add(Me.tpgOutlook)
		Me.tabPref.Controls.Add(Me.tpgSyncAll)
		Me.tabPref.Controls.Add(Me.tpgDataLocation)
		Me.tabPref.Controls.Add(Me.tpgNotesFolder)
		Me.tabPref.Controls.Add(Me.tpgProxy)
		Me.tabPref.Location = New System.Drawing.Point(24, 24)
		Me.tabPref.Name = "tabPref"
		Me.tabPref.SelectedIndex = 0
		Me.tabPref.Size = New System.Drawing.Size(584, 336)
		Me.tabPref.TabIndex = 0
		'
		'tpgDisplay
		'
		Me.tpgDisplay.BackColor = System.Drawing.SystemColors.Window
		Me.tpgDisplay.Controls.Add(Me.chkDisplayiTunesSyncWarning)
		Me.tpgDisplay.Controls.Add(Me.cboRegion)
		Me.tpgDisplay.Controls.Add(Me.Label10)
		Me.tpgDisplay.Controls.Add(Me.chkShowPreview)
		Me.tpgDisplay.Controls.Add(Me.chkDisplaySystemTrayMessage)
		Me.tpgDisplay.Controls.Add(Me.chkDisplayiPodNotFoundMessage)
		Me.tpgDisplay.Controls.Add(Me.chkPluginDesc)
		Me.tpgDisplay.Controls.Add(Me.chkMinimizeOnLaunch)
		Me.tpgDisplay.Location = New System.Drawing.Point(4, 22)
		Me.tpgDisplay.Name = "tpgDisplay"
		Me.tpgDisplay.Size = New System.Drawing.Size(576, 310)
		Me.tpgDisplay.TabIndex = 2
		Me.tpgDisplay.Text = "Startup / Display"
		'
		'chkDisplayiTunesSyncWarning
		'
		Me.chkDisplayiTunesSyncWarning.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkDisplayiTunesSyncWarning.Location = New System.Drawing.Point(16, 112)
		Me.chkDisplayiTunesSyncWarning.Name = "chkDisplayiTunesSyncWarning"
		Me.chkDisplayiTunesSyncWarning.Size = New System.Drawing.Size(280, 24)
		Me.chkDisplayiTunesSyncWarning.TabIndex = 3
		Me.chkDisplayiTunesSyncWarning.Text = "Display iTunes auto-synchronize warning when starting"
		Me.tipPref.SetToolTip(Me.chkDisplayiTunesSyncWarning, "This controls whether or not the warning message window is displayed when an firs" & _
        "t starting this program. This message window has information on how to prevent i" & _
        "Tunes from automatically deleting all the songs from an iPod when it is connecte" & _
        "d.")
		'
		'cboRegion
		'
		Me.cboRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboRegion.Location = New System.Drawing.Point(344, 40)
		Me.cboRegion.Name = "cboRegion"
		Me.cboRegion.Size = New System.Drawing.Size(200, 21)
		Me.cboRegion.TabIndex = 7
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(344, 24)
		Me.Label10.Name = "Label10"
		Me.Label10.TabIndex = 6
		Me.Label10.Text = "Region:"
		'
		'chkShowPreview
		'
		Me.chkShowPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkShowPreview.Location = New System.Drawing.Point(16, 176)
		Me.chkShowPreview.Name = "chkShowPreview"
		Me.chkShowPreview.Size = New System.Drawing.Size(208, 24)
		Me.chkShowPreview.TabIndex = 5
		Me.chkShowPreview.Text = "Show preview panes"
		Me.tipPref.SetToolTip(Me.chkShowPreview, "When checked, a preview pane will be displayed in the main window for various plug" & _
        "ins. This preview pane displays a preview of the information that will be copied" & _
        " to the iPod when a synchronization is done.")
		'
		'chkDisplaySystemTrayMessage
		'
		Me.chkDisplaySystemTrayMessage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkDisplaySystemTrayMessage.Location = New System.Drawing.Point(16, 144)
		Me.chkDisplaySystemTrayMessage.Name = "chkDisplaySystemTrayMessage"
		Me.chkDisplaySystemTrayMessage.Size = New System.Drawing.Size(208, 24)
		Me.chkDisplaySystemTrayMessage.TabIndex = 4
		Me.chkDisplaySystemTrayMessage.Text = "Display system tray message "
		Me.tipPref.SetToolTip(Me.chkDisplaySystemTrayMessage, "When this is checked, a message will be displayed whenever the application is abo" & _
        "ut to be closed but still running in the system tray.")
		'
		'chkDisplayiPodNotFoundMessage
		'
		Me.chkDisplayiPodNotFoundMessage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkDisplayiPodNotFoundMessage.Location = New System.Drawing.Point(16, 80)
		Me.chkDisplayiPodNotFoundMessage.Name = "chkDisplayiPodNotFoundMessage"
		Me.chkDisplayiPodNotFoundMessage.Size = New System.Drawing.Size(280, 24)
		Me.chkDisplayiPodNotFoundMessage.TabIndex = 2
		Me.chkDisplayiPodNotFoundMessage.Text = "Display message when an iPod is not found"
		Me.tipPref.SetToolTip(Me.chkDisplayiPodNotFoundMessage, "This controls whether or not a message window is displayed when an iPod is not de" & _
        "tected when one is searched for. This message window has instructions on how to " & _
        "enable disk mode on your iPod.")
		'
		'chkPluginDesc
		'
		Me.chkPluginDesc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkPluginDesc.Location = New System.Drawing.Point(16, 48)
		Me.chkPluginDesc.Name = "chkPluginDesc"
		Me.chkPluginDesc.Size = New System.Drawing.Size(208, 24)
		Me.chkPluginDesc.TabIndex = 1
		Me.chkPluginDesc.Text = "Display plug-in descriptions"
		Me.tipPref.SetToolTip(Me.chkPluginDesc, "When checked, a short description of what each plugin does will be displayed below" & _
        " the plugin name.")
		'
		'chkMinimizeOnLaunch
		'
		Me.chkMinimizeOnLaunch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkMinimizeOnLaunch.Location = New System.Drawing.Point(16, 16)
		Me.chkMinimizeOnLaunch.Name = "chkMinimizeOnLaunch"
		Me.chkMinimizeOnLaunch.TabIndex = 0
		Me.chkMinimizeOnLaunch.Text = "Start Minimized"
		Me.tipPref.SetToolTip(Me.chkMinimizeOnLaunch, "Checking this option will cause the application to startup minimized to the task " & _
        "bar when launched.")
		'
		'tpgSchedule
		'
		Me.tpgSchedule.BackColor = System.Drawing.SystemColors.Window
		Me.tpgSchedule.Controls.Add(Me.grpScheduled)
		Me.tpgSchedule.Controls.Add(Me.grpDock)
		Me.tpgSchedule.Location = New System.Drawing.Point(4, 22)
		Me.tpgSchedule.Name = "tpgSchedule"
		Me.tpgSchedule.Size = New System.Drawing.Size(576, 310)
		Me.tpgSchedule.TabIndex = 3
		Me.tpgSchedule.Text = "Sync Schedule"
		'
		'grpScheduled
		'
		Me.grpScheduled.Controls.Add(Me.chkEjectSat)
		Me.grpScheduled.Controls.Add(Me.chkEjectFri)
		Me.grpScheduled.Controls.Add(Me.chkEjectThu)
		Me.grpScheduled.Controls.Add(Me.chkEjectWed)
		Me.grpScheduled.Controls.Add(Me.chkEjectTue)
		Me.grpScheduled.Controls.Add(Me.chkEjectMon)
		Me.grpScheduled.Controls.Add(Me.chkEjectSun)
		Me.grpScheduled.Controls.Add(Me.dtpSat)
		Me.grpScheduled.Controls.Add(Me.dtpFri)
		Me.grpScheduled.Controls.Add(Me.dtpThu)
		Me.grpScheduled.Controls.Add(Me.dtpWed)
		Me.grpScheduled.Controls.Add(Me.dtpTue)
		Me.grpScheduled.Controls.Add(Me.dtpMon)
		Me.grpScheduled.Controls.Add(Me.dtpSun)
		Me.grpScheduled.Controls.Add(Me.chkSyncSat)
		Me.grpScheduled.Controls.Add(Me.chkSyncFri)
		Me.grpScheduled.Controls.Add(Me.chkSyncThu)
		Me.grpScheduled.Controls.Add(Me.chkSyncWed)
		Me.grpScheduled.Controls.Add(Me.chkSyncTue)
		Me.grpScheduled.Controls.Add(Me.chkSyncMon)
		Me.grpScheduled.Controls.Add(Me.chkSyncSun)
		Me.grpScheduled.Controls.Add(Me.label12)
		Me.grpScheduled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.grpScheduled.Location = New System.Drawing.Point(16, 16)
		Me.grpScheduled.Name = "grpScheduled"
		Me.grpScheduled.Size = New System.Drawing.Size(352, 256)
		Me.grpScheduled.TabIndex = 0
		Me.grpScheduled.TabStop = False
		Me.grpScheduled.Text = "Scheduled Sync"
		'
		'chkEjectSat
		'
		Me.chkEjectSat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkEjectSat.Location = New System.Drawing.Point(208, 216)
		Me.chkEjectSat.Name = "chkEjectSat"
		Me.chkEjectSat.Size = New System.Drawing.Size(128, 24)
		Me.chkEjectSat.TabIndex = 21
		Me.chkEjectSat.Text = "Auto eject after sync"
		'
		'chkEjectFri
		'
		Me.chkEjectFri.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkEjectFri.Location = New System.Drawing.Point(208, 192)
		Me.chkEjectFri.Name = "chkEjectFri"
		Me.chkEjectFri.Size = New System.Drawing.Size(128, 24)
		Me.chkEjectFri.TabIndex = 18
		Me.chkEjectFri.Text = "Auto eject after sync"
		'
		'chkEjectThu
		'
		Me.chkEjectThu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkEjectThu.Location = New System.Drawing.Point(208, 168)
		Me.chkEjectThu.Name = "chkEjectThu"
		Me.chkEjectThu.Size = New System.Drawing.Size(128, 24)
		Me.chkEjectThu.TabIndex = 15
		Me.chkEjectThu.Text = "Auto eject after sync"
		'
		'chkEjectWed
		'
		Me.chkEjectWed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkEjectWed.Location = New System.Drawing.Point(208, 144)
		Me.chkEjectWed.Name = "chkEjectWed"
		Me.chkEjectWed.Size = New System.Drawing.Size(128, 24)
		Me.chkEjectWed.TabIndex = 12
		Me.chkEjectWed.Text = "Auto eject after sync"
		'
		'chkEjectTue
		'
		Me.chkEjectTue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkEjectTue.Location = New System.Drawing.Point(208, 120)
		Me.chkEjectTue.Name = "chkEjectTue"
		Me.chkEjectTue.Size = New System.Drawing.Size(128, 24)
		Me.chkEjectTue.TabIndex = 9
		Me.chkEjectTue.Text = "Auto eject after sync"
		'
		'chkEjectMon
		'
		Me.chkEjectMon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkEjectMon.Location = New System.Drawing.Point(208, 96)
		Me.chkEjectMon.Name = "chkEjectMon"
		Me.chkEjectMon.Size = New System.Drawing.Size(128, 24)
		Me.chkEjectMon.TabIndex = 6
		Me.chkEjectMon.Text = "Auto eject after sync"
		'
		'chkEjectSun
		'
		Me.chkEjectSun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkEjectSun.Location = New System.Drawing.Point(208, 72)
		Me.chkEjectSun.Name = "chkEjectSun"
		Me.chkEjectSun.Size = New System.Drawing.Size(128, 24)
		Me.chkEjectSun.TabIndex = 3
		Me.chkEjectSun.Text = "Auto eject after sync"
		'
		'dtpSat
		'
		Me.dtpSat.CustomFormat = "hh:mm tt"
		Me.dtpSat.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpSat.Location = New System.Drawing.Point(112, 216)
		Me.dtpSat.Name = "dtpSat"
		Me.dtpSat.ShowUpDown = True
		Me.dtpSat.Size = New System.Drawing.Size(80, 20)
		Me.dtpSat.TabIndex = 20
		'
		'dtpFri
		'
		Me.dtpFri.CustomFormat = "hh:mm tt"
		Me.dtpFri.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpFri.Location = New System.Drawing.Point(112, 192)
		Me.dtpFri.Name = "dtpFri"
		Me.dtpFri.ShowUpDown = True
		Me.dtpFri.Size = New System.Drawing.Size(80, 20)
		Me.dtpFri.TabIndex = 17
		'
		'dtpThu
		'
		Me.dtpThu.CustomFormat = "hh:mm tt"
		Me.dtpThu.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpThu.Location = New System.Drawing.Point(112, 168)
		Me.dtpThu.Name = "dtpThu"
		Me.dtpThu.ShowUpDown = True
		Me.dtpThu.Size = New System.Drawing.Size(80, 20)
		Me.dtpThu.TabIndex = 14
		'
		'dtpWed
		'
		Me.dtpWed.CustomFormat = "hh:mm tt"
		Me.dtpWed.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpWed.Location = New System.Drawing.Point(112, 144)
		Me.dtpWed.Name = "dtpWed"
		Me.dtpWed.ShowUpDown = True
		Me.dtpWed.Size = New System.Drawing.Size(80, 20)
		Me.dtpWed.TabIndex = 11
		'
		'dtpTue
		'
		Me.dtpTue.CustomFormat = "hh:mm tt"
		Me.dtpTue.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpTue.Location = New System.Drawing.Point(112, 120)
		Me.dtpTue.Name = "dtpTue"
		Me.dtpTue.ShowUpDown = True
		Me.dtpTue.Size = New System.Drawing.Size(80, 20)
		Me.dtpTue.TabIndex = 8
		'
		'dtpMon
		'
		Me.dtpMon.CustomFormat = "hh:mm tt"
		Me.dtpMon.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpMon.Location = New System.Drawing.Point(112, 96)
		Me.dtpMon.Name = "dtpMon"
		Me.dtpMon.ShowUpDown = True
		Me.dtpMon.Size = New System.Drawing.Size(80, 20)
		Me.dtpMon.TabIndex = 5
		'
		'dtpSun
		'
		Me.dtpSun.CustomFormat = "hh:mm tt"
		Me.dtpSun.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpSun.Location = New System.Drawing.Point(112, 72)
		Me.dtpSun.Name = "dtpSun"
		Me.dtpSun.ShowUpDown = True
		Me.dtpSun.Size = New System.Drawing.Size(80, 20)
		Me.dtpSun.TabIndex = 2
		'
		'chkSyncSat
		'
		Me.chkSyncSat.Checked = True
		Me.chkSyncSat.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSyncSat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkSyncSat.Location = New System.Drawing.Point(24, 216)
		Me.chkSyncSat.Name = "chkSyncSat"
		Me.chkSyncSat.TabIndex = 19
		Me.chkSyncSat.Text = "Saturday"
		'
		'chkSyncFri
		'
		Me.chkSyncFri.Checked = True
		Me.chkSyncFri.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSyncFri.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkSyncFri.Location = New System.Drawing.Point(24, 192)
		Me.chkSyncFri.Name = "chkSyncFri"
		Me.chkSyncFri.TabIndex = 16
		Me.chkSyncFri.Text = "Friday"
		'
		'chkSyncThu
		'
		Me.chkSyncThu.Checked = True
		Me.chkSyncThu.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSyncThu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkSyncThu.Location = New System.Drawing.Point(24, 168)
		Me.chkSyncThu.Name = "chkSyncThu"
		Me.chkSyncThu.TabIndex = 13
		Me.chkSyncThu.Text = "Thursday"
		'
		'chkSyncWed
		'
		Me.chkSyncWed.Checked = True
		Me.chkSyncWed.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSyncWed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkSyncWed.Location = New System.Drawing.Point(24, 144)
		Me.chkSyncWed.Name = "chkSyncWed"
		Me.chkSyncWed.TabIndex = 10
		Me.chkSyncWed.Text = "Wednesday"
		'
		'chkSyncTue
		'
		Me.chkSyncTue.Checked = True
		Me.chkSyncTue.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSyncTue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkSyncTue.Location = New System.Drawing.Point(24, 120)
		Me.chkSyncTue.Name = "chkSyncTue"
		Me.chkSyncTue.TabIndex = 7
		Me.chkSyncTue.Text = "Tuesday"
		'
		'chkSyncMon
		'
		Me.chkSyncMon.Checked = True
		Me.chkSyncMon.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSyncMon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkSyncMon.Location = New System.Drawing.Point(24, 96)
		Me.chkSyncMon.Name = "chkSyncMon"
		Me.chkSyncMon.TabIndex = 4
		Me.chkSyncMon.Text = "Monday"
		'
		'chkSyncSun
		'
		Me.chkSyncSun.Checked = True
		Me.chkSyncSun.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSyncSun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkSyncSun.Location = New System.Drawing.Point(24, 72)
		Me.chkSyncSun.Name = "chkSyncSun"
		Me.chkSyncSun.TabIndex = 1
		Me.chkSyncSun.Text = "Sunday"
		'
		'label12
		'
		Me.label12.BackColor = System.Drawing.Color.Transparent
		Me.label12.ForeColor = System.Drawing.Color.Black
		Me.label12.Location = New System.Drawing.Point(16, 24)
		Me.label12.Name = "label12"
		Me.label12.Size = New System.Drawing.Size(328, 40)
		Me.label12.TabIndex = 0
		Me.label12.Text = "You can schedule a particular time when you want to have iPod Agent automatically " & _
        "synchronize your iPod."
		'
		'grpDock
		'
		Me.grpDock.Controls.Add(Me.chkSyncOnDock)
		Me.grpDock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.grpDock.Location = New System.Drawing.Point(384, 16)
		Me.grpDock.Name = "grpDock"
		Me.grpDock.Size = New System.Drawing.Size(176, 72)
		Me.grpDock.TabIndex = 2
		Me.grpDock.TabStop = False
		Me.grpDock.Text = "Dock Sync"
		'
		'chkSyncOnDock
		'
		Me.chkSyncOnDock.CheckAlign = System.Drawing.ContentAlignment.TopLeft
		Me.chkSyncOnDock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkSyncOnDock.Location = New System.Drawing.Point(16, 24)
		Me.chkSyncOnDock.Name = "chkSyncOnDock"
		Me.chkSyncOnDock.Size = New System.Drawing.Size(144, 40)
		Me.chkSyncOnDock.TabIndex = 1
		Me.chkSyncOnDock.Text = "Auto sync whenever iPod is docked"
		Me.chkSyncOnDock.TextAlign = System.Drawing.ContentAlignment.TopLeft
		'
		'tpgOutlook
		'
		Me.tpgOutlook.BackColor = System.Drawing.SystemColors.Window
		Me.tpgOutlook.Controls.Add(Me.grpClickYes)
		Me.tpgOutlook.Controls.Add(Me.grpOLProfiles)
		Me.tpgOutlook.Location = New System.Drawing.Point(4, 22)
		Me.tpgOutlook.Name = "tpgOutlook"
		Me.tpgOutlook.Size = New System.Drawing.Size(576, 310)
		Me.tpgOutlook.TabIndex = 4
		Me.tpgOutlook.Text = "Outlook"
		'
		'grpClickYes
		'
		Me.grpClickYes.Controls.Add(Me.lnkExpressClickYesWebsite)
		Me.grpClickYes.Controls.Add(Me.btnBrowseClickYes)
		Me.grpClickYes.Controls.Add(Me.txtExpressClickYesLocation)
		Me.grpClickYes.Controls.Add(Me.chkUseExpressClickYes)
		Me.grpClickYes.Controls.Add(Me.chkLaunchExpressClickYes)
		Me.grpClickYes.Controls.Add(Me.label14)
		Me.grpClickYes.Controls.Add(Me.label16)
		Me.grpClickYes.Controls.Add(Me.chkDeactivateExpressClickYes)
		Me.grpClickYes.Controls.Add(Me.chkCloseExpressClickYes)
		Me.grpClickYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.grpClickYes.Location = New System.Drawing.Point(16, 128)
		Me.grpClickYes.Name = "grpClickYes"
		Me.grpClickYes.Size = New System.Drawing.Size(544, 160)
		Me.grpClickYes.TabIndex = 1
		Me.grpClickYes.TabStop = False
		Me.grpClickYes.Text = "Express ClickYes"
		'
		'lnkExpressClickYesWebsite
		'
		Me.lnkExpressClickYesWebsite.BackColor = System.Drawing.Color.Transparent
		Me.lnkExpressClickYesWebsite.ForeColor = System.Drawing.Color.Black
		Me.lnkExpressClickYesWebsite.Location = New System.Drawing.Point(16, 128)
		Me.lnkExpressClickYesWebsite.Name = "lnkExpressClickYesWebsite"
		Me.lnkExpressClickYesWebsite.Size = New System.Drawing.Size(144, 23)
		Me.lnkExpressClickYesWebsite.TabIndex = 1
		Me.lnkExpressClickYesWebsite.TabStop = True
		Me.lnkExpressClickYesWebsite.Text = " Express ClickYes Website"
		'
		'btnBrowseClickYes
		'
		Me.btnBrowseClickYes.Enabled = False
		Me.btnBrowseClickYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnBrowseClickYes.Location = New System.Drawing.Point(464, 40)
		Me.btnBrowseClickYes.Name = "btnBrowseClickYes"
		Me.btnBrowseClickYes.Size = New System.Drawing.Size(64, 20)
		Me.btnBrowseClickYes.TabIndex = 5
		Me.btnBrowseClickYes.Text = "Browse..."
		'
		'txtExpressClickYesLocation
		'
		Me.txtExpressClickYesLocation.Enabled = False
		Me.txtExpressClickYesLocation.Location = New System.Drawing.Point(304, 40)
		Me.txtExpressClickYesLocation.Name = "txtExpressClickYesLocation"
		Me.txtExpressClickYesLocation.Size = New System.Drawing.Size(160, 20)
		Me.txtExpressClickYesLocation.TabIndex = 4
		Me.txtExpressClickYesLocation.Text = ""
		'
		'chkUseExpressClickYes
		'
		Me.chkUseExpressClickYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkUseExpressClickYes.Location = New System.Drawing.Point(248, 72)
		Me.chkUseExpressClickYes.Name = "chkUseExpressClickYes"
		Me.chkUseExpressClickYes.Size = New System.Drawing.Size(224, 24)
		Me.chkUseExpressClickYes.TabIndex = 6
		Me.chkUseExpressClickYes.Text = "Activate Express ClickYes during sync"
		'
		'chkLaunchExpressClickYes
		'
		Me.chkLaunchExpressClickYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkLaunchExpressClickYes.Location = New System.Drawing.Point(248, 16)
		Me.chkLaunchExpressClickYes.Name = "chkLaunchExpressClickYes"
		Me.chkLaunchExpressClickYes.Size = New System.Drawing.Size(216, 24)
		Me.chkLaunchExpressClickYes.TabIndex = 2
		Me.chkLaunchExpressClickYes.Text = "Launch Express ClickYes on sync"
		'
		'label14
		'
		Me.label14.BackColor = System.Drawing.Color.Transparent
		Me.label14.ForeColor = System.Drawing.Color.Black
		Me.label14.Location = New System.Drawing.Point(16, 24)
		Me.label14.Name = "label14"
		Me.label14.Size = New System.Drawing.Size(208, 96)
		Me.label14.TabIndex = 0
		Me.label14.Text = "Express ClickYes is a free tiny program that sits in the System Tray and clicks t" & _
        "he 'Yes' button on behalf of you, when Outlook's Security Guard opens prompt dia" & _
        "log saying that a program is trying to send an email with Outlook or access its " & _
        "address book."
		'
		'label16
		'
		Me.label16.BackColor = System.Drawing.Color.Transparent
		Me.label16.ForeColor = System.Drawing.Color.Black
		Me.label16.Location = New System.Drawing.Point(248, 40)
		Me.label16.Name = "label16"
		Me.label16.Size = New System.Drawing.Size(50, 16)
		Me.label16.TabIndex = 3
		Me.label16.Text = "Location:"
		Me.label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		'
		'chkDeactivateExpressClickYes
		'
		Me.chkDeactivateExpressClickYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkDeactivateExpressClickYes.Location = New System.Drawing.Point(248, 96)
		Me.chkDeactivateExpressClickYes.Name = "chkDeactivateExpressClickYes"
		Me.chkDeactivateExpressClickYes.Size = New System.Drawing.Size(224, 24)
		Me.chkDeactivateExpressClickYes.TabIndex = 7
		Me.chkDeactivateExpressClickYes.Text = "Deactivate Express ClickYes after sync"
		'
		'chkCloseExpressClickYes
		'
		Me.chkCloseExpressClickYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkCloseExpressClickYes.Location = New System.Drawing.Point(248, 120)
		Me.chkCloseExpressClickYes.Name = "chkCloseExpressClickYes"
		Me.chkCloseExpressClickYes.Size = New System.Drawing.Size(224, 24)
		Me.chkCloseExpressClickYes.TabIndex = 8
		Me.chkCloseExpressClickYes.Text = "Close Express ClickYes after sync"
		'
		'grpOLProfiles
		'
		Me.grpOLProfiles.Controls.Add(Me.cboOutlookProfile)
		Me.grpOLProfiles.Controls.Add(Me.radProfileUse)
		Me.grpOLProfiles.Controls.Add(Me.radProfilePrompt)
		Me.grpOLProfiles.Controls.Add(Me.label15)
		Me.grpOLProfiles.Location = New System.Drawing.Point(16, 16)
		Me.grpOLProfiles.Name = "grpOLProfiles"
		Me.grpOLProfiles.Size = New System.Drawing.Size(544, 104)
		Me.grpOLProfiles.TabIndex = 0
		Me.grpOLProfiles.TabStop = False
		Me.grpOLProfiles.Text = "Outlook Profiles"
		'
		'cboOutlookProfile
		'
		Me.cboOutlookProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboOutlookProfile.Location = New System.Drawing.Point(168, 64)
		Me.cboOutlookProfile.Name = "cboOutlookProfile"
		Me.cboOutlookProfile.Size = New System.Drawing.Size(360, 21)
		Me.cboOutlookProfile.TabIndex = 3
		'
		'radProfileUse
		'
		Me.radProfileUse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.radProfileUse.Location = New System.Drawing.Point(32, 64)
		Me.radProfileUse.Name = "radProfileUse"
		Me.radProfileUse.Size = New System.Drawing.Size(192, 24)
		Me.radProfileUse.TabIndex = 2
		Me.radProfileUse.Text = "Always use this profile"
		'
		'radProfilePrompt
		'
		Me.radProfilePrompt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.radProfilePrompt.Location = New System.Drawing.Point(32, 40)
		Me.radProfilePrompt.Name = "radProfilePrompt"
		Me.radProfilePrompt.Size = New System.Drawing.Size(192, 24)
		Me.radProfilePrompt.TabIndex = 1
		Me.radProfilePrompt.Text = "Prompt for a profile to be used"
		'
		'label15
		'
		Me.label15.Location = New System.Drawing.Point(16, 24)
		Me.label15.Name = "label15"
		Me.label15.Size = New System.Drawing.Size(344, 23)
		Me.label15.TabIndex = 0
		Me.label15.Text = "When starting the first Outlook plugin, use this profile:"
		'
		'tpgSyncAll
		'
		Me.tpgSyncAll.BackColor = System.Drawing.SystemColors.Window
		Me.tpgSyncAll.Controls.Add(Me.lvwSyncAll)
		Me.tpgSyncAll.Controls.Add(Me.Label5)
		Me.tpgSyncAll.Location = New System.Drawing.Point(4, 22)
		Me.tpgSyncAll.Name = "tpgSyncAll"
		Me.tpgSyncAll.Size = New System.Drawing.Size(576, 310)
		Me.tpgSyncAll.TabIndex = 1
		Me.tpgSyncAll.Text = "Sync All"
		'
		'lvwSyncAll
		'
		Me.lvwSyncAll.CheckBoxes = True
		Me.lvwSyncAll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSync})
		Me.lvwSyncAll.FullRowSelect = True
		Me.lvwSyncAll.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.lvwSyncAll.Location = New System.Drawing.Point(16, 40)
		Me.lvwSyncAll.MultiSelect = False
		Me.lvwSyncAll.Name = "lvwSyncAll"
		Me.lvwSyncAll.Size = New System.Drawing.Size(544, 256)
		Me.lvwSyncAll.SmallImageList = Me.imlPlugins
		Me.lvwSyncAll.Sorting = System.Windows.Forms.SortOrder.Ascending
		Me.lvwSyncAll.TabIndex = 0
		Me.lvwSyncAll.View = System.Windows.Forms.View.Details
		'
		'colSync
		'
		Me.colSync.Text = "Plugins synchronized during a ""Sync All "" command"
		Me.colSync.Width = 375
		'
		'imlPlugins
		'
		Me.imlPlugins.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
		Me.imlPlugins.ImageSize = New System.Drawing.Size(16, 16)
		Me.imlPlugins.TransparentColor = System.Drawing.Color.Transparent
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 16)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(512, 32)
		Me.Label5.TabIndex = 1
		Me.Label5.Text = "Mark the checkbox next to each plugin you want to synchronize during a ""Sync All"" " & _
        "command."
		'
		'tpgDataLocation
		'
		Me.tpgDataLocation.BackColor = System.Drawing.SystemColors.Window
		Me.tpgDataLocation.Controls.Add(Me.Label8)
		Me.tpgDataLocation.Controls.Add(Me.radNotesContacts)
		Me.tpgDataLocation.Controls.Add(Me.Label7)
		Me.tpgDataLocation.Controls.Add(Me.radNotesNotes)
		Me.tpgDataLocation.Controls.Add(Me.Label6)
		Me.tpgDataLocation.Location = New System.Drawing.Point(4, 22)
		Me.tpgDataLocation.Name = "tpgDataLocation"
		Me.tpgDataLocation.Size = New System.Drawing.Size(576, 310)
		Me.tpgDataLocation.TabIndex = 5
		Me.tpgDataLocation.Text = "iPod Data Location"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.ForeColor = System.Drawing.Color.Black
		Me.Label8.Location = New System.Drawing.Point(48, 160)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(512, 88)
		Me.Label8.TabIndex = 5
		Me.Label8.Text = "This option should be used if you are syncing to a 1st or 2nd generation (1G or 2G" & _
        ") iPod. These iPods do not include a Notes function. Users of newer iPods and iP" & _
        "od minis may also consider this option as saving items in the Contacts area does" & _
        "n't impose the 4kb size limitation as when saved as Notes. However, when items a" & _
        "re saved as Contacts, they will all be mixed together in one list including actu" & _
        "al contact information."
		'
		'radNotesContacts
		'
		Me.radNotesContacts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.radNotesContacts.Location = New System.Drawing.Point(16, 128)
		Me.radNotesContacts.Name = "radNotesContacts"
		Me.radNotesContacts.Size = New System.Drawing.Size(216, 24)
		Me.radNotesContacts.TabIndex = 4
		Me.radNotesContacts.Text = "Save to iPod Contacts area"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.ForeColor = System.Drawing.Color.Black
		Me.Label7.Location = New System.Drawing.Point(48, 88)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(504, 40)
		Me.Label7.TabIndex = 3
		Me.Label7.Text = "This option should be used if you are syncing to a 3rd generation (3G) or later iP" & _
        "od, iPod photo, or iPod mini. Earlier iPods (1G and 2G) do not have a Notes func" & _
        "tion."
		'
		'radNotesNotes
		'
		Me.radNotesNotes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.radNotesNotes.Location = New System.Drawing.Point(16, 56)
		Me.radNotesNotes.Name = "radNotesNotes"
		Me.radNotesNotes.Size = New System.Drawing.Size(216, 24)
		Me.radNotesNotes.TabIndex = 2
		Me.radNotesNotes.Text = "Save to iPod Notes area (default)"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.ForeColor = System.Drawing.Color.Black
		Me.Label6.Location = New System.Drawing.Point(16, 16)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(544, 40)
		Me.Label6.TabIndex = 1
		Me.Label6.Text = "Select where you want to save data from plugins that store data as notes. This inc" & _
        "ludes Outlook Mail, Outlook Notes, weather, RSS news, movies and horoscopes."
		'
		'tpgNotesFolder
		'
		Me.tpgNotesFolder.BackColor = System.Drawing.SystemColors.Window
		Me.tpgNotesFolder.Controls.Add(Me.chkIncludeAppFolder)
		Me.tpgNotesFolder.Controls.Add(Me.Label9)
		Me.tpgNotesFolder.Controls.Add(Me.Label11)
		Me.tpgNotesFolder.Controls.Add(Me.lblIncludeAppNameCheckedExample)
		Me.tpgNotesFolder.Controls.Add(Me.Label18)
		Me.tpgNotesFolder.Controls.Add(Me.Label19)
		Me.tpgNotesFolder.Controls.Add(Me.Label20)
		Me.tpgNotesFolder.Location = New System.Drawing.Point(4, 22)
		Me.tpgNotesFolder.Name = "tpgNotesFolder"
		Me.tpgNotesFolder.Size = New System.Drawing.Size(576, 310)
		Me.tpgNotesFolder.TabIndex = 6
		Me.tpgNotesFolder.Text = "iPod Notes Folder"
		'
		'chkIncludeAppFolder
		'
		Me.chkIncludeAppFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkIncludeAppFolder.Location = New System.Drawing.Point(16, 16)
		Me.chkIncludeAppFolder.Name = "chkIncludeAppFolder"
		Me.chkIncludeAppFolder.Size = New System.Drawing.Size(336, 24)
		Me.chkIncludeAppFolder.TabIndex = 8
		Me.chkIncludeAppFolder.Text = "Include application folder when transferring items to iPod"
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(40, 136)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(208, 23)
		Me.Label9.TabIndex = 12
		Me.Label9.Text = "Example path when checked:"
		'
		'Label11
		'
		Me.Label11.Location = New System.Drawing.Point(40, 88)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(208, 23)
		Me.Label11.TabIndex = 10
		Me.Label11.Text = "Example path when not checked:"
		'
		'lblIncludeAppNameCheckedExample
		'
		Me.lblIncludeAppNameCheckedExample.Location = New System.Drawing.Point(72, 160)
		Me.lblIncludeAppNameCheckedExample.Name = "lblIncludeAppNameCheckedExample"
		Me.lblIncludeAppNameCheckedExample.Size = New System.Drawing.Size(208, 23)
		Me.lblIncludeAppNameCheckedExample.TabIndex = 13
		Me.lblIncludeAppNameCheckedExample.Text = "x:\Notes\{0}\\Horoscopes\Leo"
		'
		'Label18
		'
		Me.Label18.Location = New System.Drawing.Point(40, 192)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(520, 56)
		Me.Label18.TabIndex = 14
		Me.Label18.Text = "The main reason you may want to turn this on is if you are using mutliple program" & _
        "s to transfer notes to your iPod. Having this checked will ensure the data from " & _
        "each application do not interfere with each other."
		'
		'Label19
		'
		Me.Label19.Location = New System.Drawing.Point(40, 48)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(520, 40)
		Me.Label19.TabIndex = 9
		Me.Label19.Text = "When this is checked, all data this program stores as notes on the iPod will be un" & _
        "der a folder with this application's name."
		'
		'Label20
		'
		Me.Label20.Location = New System.Drawing.Point(72, 112)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(208, 23)
		Me.Label20.TabIndex = 11
		Me.Label20.Text = "x:\Notes\Horoscopes\Leo"
		'
		'tpgProxy
		'
		Me.tpgProxy.BackColor = System.Drawing.SystemColors.Window
		Me.tpgProxy.Controls.Add(Me.grpProxy)
		Me.tpgProxy.Controls.Add(Me.chkProxy)
		Me.tpgProxy.Location = New System.Drawing.Point(4, 22)
		Me.tpgProxy.Name = "tpgProxy"
		Me.tpgProxy.Size = New System.Drawing.Size(576, 310)
		Me.tpgProxy.TabIndex = 0
		Me.tpgProxy.Text = "Proxy"
		'
		'grpProxy
		'
		Me.grpProxy.Controls.Add(Me.txtAddress)
		Me.grpProxy.Controls.Add(Me.txtPort)
		Me.grpProxy.Controls.Add(Me.txtUserName)
		Me.grpProxy.Controls.Add(Me.txtPassword)
		Me.grpProxy.Controls.Add(Me.label1)
		Me.grpProxy.Controls.Add(Me.label2)
		Me.grpProxy.Controls.Add(Me.label3)
		Me.grpProxy.Controls.Add(Me.label4)
		Me.grpProxy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.grpProxy.Location = New System.Drawing.Point(48, 56)
		Me.grpProxy.Name = "grpProxy"
		Me.grpProxy.Size = New System.Drawing.Size(360, 136)
		Me.grpProxy.TabIndex = 3
		Me.grpProxy.TabStop = False
		'
		'txtAddress
		'
		Me.txtAddress.Location = New System.Drawing.Point(88, 26)
		Me.txtAddress.Name = "txtAddress"
		Me.txtAddress.Size = New System.Drawing.Size(128, 20)
		Me.txtAddress.TabIndex = 1
		Me.txtAddress.Text = ""
		'
		'txtPort
		'
		Me.txtPort.Location = New System.Drawing.Point(88, 50)
		Me.txtPort.Name = "txtPort"
		Me.txtPort.Size = New System.Drawing.Size(58, 20)
		Me.txtPort.TabIndex = 3
		Me.txtPort.Text = ""
		'
		'txtUserName
		'
		Me.txtUserName.Location = New System.Drawing.Point(88, 74)
		Me.txtUserName.Name = "txtUserName"
		Me.txtUserName.Size = New System.Drawing.Size(128, 20)
		Me.txtUserName.TabIndex = 5
		Me.txtUserName.Text = ""
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(88, 98)
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.Size = New System.Drawing.Size(128, 20)
		Me.txtPassword.TabIndex = 7
		Me.txtPassword.Text = ""
		'
		'label1
		'
		Me.label1.BackColor = System.Drawing.Color.Transparent
		Me.label1.Location = New System.Drawing.Point(16, 24)
		Me.label1.Name = "label1"
		Me.label1.TabIndex = 0
		Me.label1.Text = "Address:"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label2
		'
		Me.label2.BackColor = System.Drawing.Color.Transparent
		Me.label2.Location = New System.Drawing.Point(16, 48)
		Me.label2.Name = "label2"
		Me.label2.TabIndex = 2
		Me.label2.Text = "Port:"
		Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label3
		'
		Me.label3.BackColor = System.Drawing.Color.Transparent
		Me.label3.Location = New System.Drawing.Point(16, 72)
		Me.label3.Name = "label3"
		Me.label3.TabIndex = 4
		Me.label3.Text = "User Name:"
		Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label4
		'
		Me.label4.BackColor = System.Drawing.Color.Transparent
		Me.label4.Location = New System.Drawing.Point(16, 96)
		Me.label4.Name = "label4"
		Me.label4.TabIndex = 6
		Me.label4.Text = "Password:"
		Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'chkProxy
		'
		Me.chkProxy.Checked = True
		Me.chkProxy.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkProxy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkProxy.Location = New System.Drawing.Point(32, 24)
		Me.chkProxy.Name = "chkProxy"
		Me.chkProxy.Size = New System.Drawing.Size(224, 24)
		Me.chkProxy.TabIndex = 2
		Me.chkProxy.Text = "Use a proxy server on my network"
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnOK.Location = New System.Drawing.Point(536, 376)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(72, 23)
		Me.btnOK.TabIndex = 1
		Me.btnOK.Text = "OK"
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnCancel.Location = New System.Drawing.Point(456, 376)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(72, 23)
		Me.btnCancel.TabIndex = 0
		Me.btnCancel.Text = "Cancel"
		'
		'dlgBrowse
		'
		Me.dlgBrowse.AddExtension = False
		Me.dlgBrowse.DefaultExt = "exe"
		Me.dlgBrowse.Filter = "Program Files (*.exe)|*.exe|All Files (*.*)|*.*"
		Me.dlgBrowse.RestoreDirectory = True
		'
		'Preferences
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(626, 416)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.tabPref)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Preferences"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Preferences"
		Me.tabPref.ResumeLayout(False)
		Me.tpgDisplay.ResumeLayout(False)
		Me.tpgSchedule.ResumeLayout(False)
		Me.grpScheduled.ResumeLayout(False)
		Me.grpDock.ResumeLayout(False)
		Me.tpgOutlook.ResumeLayout(False)
		Me.grpClickYes.ResumeLayout(False)
		Me.grpOLProfiles.ResumeLayout(False)
		Me.tpgSyncAll.ResumeLayout(False)
		Me.tpgDataLocation.ResumeLayout(False)
		Me.tpgNotesFolder.ResumeLayout(False)
		Me.tpgProxy.ResumeLayout(False)
		Me.grpProxy.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
