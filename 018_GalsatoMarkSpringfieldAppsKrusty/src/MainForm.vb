' Runs the main window of an iPod sync tool that loads plugin controls from DLLs, groups them
' under category buttons and shows the selected one in a content panel. Device events and menu
' commands lead to CheckForiPods, which records the drive, name and mount state and then rebuilds
' every plugin through LoadPlugins and AddPlugin, so each new plugin starts with the current iPod
' state. Plugins report their work through events that all land on one shared MessageWindow, which
' disables the form while it is open. A schedule timer calls CheckAutoSync, which runs SyncAll at
' the next configured weekday time or right after a dock. Closing with the window's close command
' hides the form to the tray while any automatic sync is on.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.IO.Directory
Imports System.IO.File
Imports System.Resources
Imports Microsoft.Win32
Imports System.ComponentModel

Public Class MainForm
    Inherits System.Windows.Forms.Form
	''' <summary>
	''' Looks up every user-visible string by key from the AppText resources of this assembly;
	''' format strings such as CTX_OPEN_APP receive the product name through String.Format.
	''' </summary>
	Private textRes As New ResourceManager("Galsato.Mark.Springfield.Apps.Krusty.AppText", System.Reflection.Assembly.GetExecutingAssembly)
	''' <summary>
	''' Holds the loaded BasePlugin instances in load order. LoadPlugins disposes and clears them
	''' before refilling, and Sync All, Remove All Data, settings and preferences all walk them in
	''' that order.
	''' </summary>
	Private plugins As New ArrayList
	''' <summary>
	''' The plugin shown in the content panel. It stays Nothing until a list item is selected or
	''' LoadPlugins finds the previously selected type again.
	''' </summary>
	Private currentPlugin As BasePlugin
	''' <summary>
	''' The shared progress and message window. The Start handlers create it on demand, and the Stop
	''' handlers close it and set it to Nothing, so Nothing means no operation is showing.
	''' </summary>
	Private WithEvents myMessageWindow As MessageWindow
	Private WithEvents device As DeviceDetect
	''' <summary>
	''' Drive root of the found iPod with its trailing separator, e.g. "E:\"; empty means no iPod.
	''' Substring(0, 2) gives "E:" for display and ejection.
	''' </summary>
	Private iPodDriveLetter As String = ""
	Private iPodName As String = ""
	''' <summary>
	''' Set by CheckForiPods when a fresh mount changes the drive and SyncOnDock is on;
	''' CheckAutoSync consumes it on a later timer tick.
	''' </summary>
	Private doiPodDockSync As Boolean = False
	Private iPodMounted As Boolean = False
	''' <summary>
	''' Marks that the current CheckForiPods call came from the device's mount event, which is the
	''' only case in which SyncOnDock is read.
	''' </summary>
	Private iPodJustMounted As Boolean = False
	''' <summary>
	''' Date.MinValue means no scheduled sync is pending. Assigning Nothing to this Date also gives
	''' Date.MinValue.
	''' </summary>
	Private nextAutoSync As DateTime = Date.MinValue
	''' <summary>
	''' Whether the iPod is ejected after the sync in nextAutoSync; it is read from the same
	''' weekday's SyncEject setting.
	''' </summary>
	Private nextAutoSyncEject As Boolean = False
	''' <summary>
	''' Set in WndProc by one system command and read once in MainForm_Closing, which tells that
	''' close apart from the Exit items, since those call Close directly.
	''' </summary>
	Private closeXClicked As Boolean = False
	''' <summary>
	''' Client size of the form while it is Normal; it is captured before the form leaves that state
	''' and put back when the form returns.
	''' </summary>
	Private restoreClientSize As System.Drawing.Size
	''' <summary>
	''' While True, the two Stop handlers leave the message window open, so one window spans all
	''' plugins of a Sync All.
	''' </summary>
	Private keepMessageWindow As Boolean = False
	''' <summary>
	''' The plugin that Sync All is running, which the message window's Cancel goes to.
	''' </summary>
	Private syncingPlugin As BasePlugin
	''' <summary>
	''' Non-Nothing only during MainForm_Load. LoadPlugins checks it to send its messages to the
	''' splash screen instead of the message window.
	''' </summary>
	Private splashScreen As Splash

#Region " Windows Form Designer generated code "

	''' <summary>
	''' The DeviceDetect instance is assigned before InitializeComponent; because the field is
	''' WithEvents, its Handles clauses are hooked up at that assignment.
	''' </summary>
	Public Sub New()
		MyBase.New()

		device = New DeviceDetect

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		AfterInitialize()

	End Sub

#End Region

#Region " AutoSize "
	''' <summary>
	''' Runs after InitializeComponent. It computes the first scheduled sync for the status bar,
	''' puts the product name into captions, and shows the License dialog modally when the copy is
	''' neither registered nor beta.
	''' </summary>
	Private Sub AfterInitialize()
		DetermineNextAutoSync()

		mnuNotifyOpen.Text = String.Format(textRes.GetString("CTX_OPEN_APP"), Application.ProductName)
		Me.Text = Application.ProductName
		notifyIcon.Text = Application.ProductName
		mnuAbout.Text = String.Format(textRes.GetString("MNU_ABOUT"), Application.ProductName)

		If Not AppMain.IsRegistered AndAlso Not AppMain.IsBeta Then
			Dim licForm As New License
			licForm.ShowDialog()
		End If
	End Sub
#End Region

#Region " Form Loading "
	''' <summary>
	''' Startup sequence behind a splash screen. An exception at any step skips the remaining steps
	''' and is shown in a message box, and the splash is closed in Finally in every case.
	''' </summary>
	Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		splashScreen = New Splash
		Try
			splashScreen.Show()
			splashScreen.Refresh()

			'Check Updates directory and copy any new plugins from there
			Dim UpdatePath As String = Application.StartupPath & "\Updates\"
			' Each DLL in Updates is copied over any same-named file in Plugins and then deleted.
			' A failure on one file is shown and the loop continues, so later plugin loading sees
			' the new versions.
			If IO.Directory.Exists(UpdatePath) Then
				Dim files As String() = IO.Directory.GetFiles(UpdatePath, "*.dll")
				Dim updateFile As String
				For Each updateFile In files
					Try
						' Takes the text after the last separator as the file name, e.g. a path
						' ending in \Updates\Foo.dll gives Foo.dll.
						Dim slashLoc As Integer = updateFile.LastIndexOf(IO.Path.DirectorySeparatorChar)
						Dim newfile As String = updateFile.Substring(slashLoc + 1)
						newfile = Application.StartupPath & "\Plugins\" & newfile
						System.IO.File.Copy(updateFile, newfile, True)
						System.IO.File.Delete(updateFile)
					Catch ex As Exception
						MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					End Try
				Next
			End If

			'Determines whether or not to disable iTunesHelper 
			Dim mySettingsDB As New SettingsDB

			' The stored setting is "True" or "False" text. CBool throws on any other text, which
			' ends the load sequence through the outer Catch.
			If CBool(mySettingsDB.GetSetting(Application.ProductName, "DisableiTunesiPodDetection", "False")) Then
				splashScreen.Message = textRes.GetString("SPL_DISABLING_IPOD_DETECTION")
				If Not DisableiTunesiPodDetection() Then
					MessageBox.Show(String.Format(textRes.GetString("MSG_DISABLE_IPOD_DETECTION_FAILED"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End If
			End If


			splashScreen.Message = textRes.GetString("SPL_LOADING_ICONS")
			'Shows the images on the toolbar
			Dim tbb As ToolBarButton
			' A button that carries a Tag names an embedded icon resource. Each icon is appended
			' to imlToolbar, and its index, Count - 1 after the add, becomes the button's
			' ImageIndex; buttons without a Tag are left unchanged.
			For Each tbb In tlbMain.Buttons
				If Not tbb.Tag Is Nothing Then
					Dim strIconName As String = tbb.Tag.ToString
					Dim iconStream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Galsato.Mark.Springfield.Apps.Krusty." + strIconName)
					Dim imageIcon As New Icon(iconStream, imlToolbar.ImageSize.Width, imlToolbar.ImageSize.Height)
					imlToolbar.Images.Add(imageIcon)
					Dim i As Integer = imlToolbar.Images.Count - 1
					tbb.ImageIndex = i
				End If
			Next
			splashScreen.Message = textRes.GetString("SPL_CHECK_FOR_IPODS")
			' CheckForiPods must run before OpenButtonGroup, because it calls LoadPlugins, which
			' builds the group buttons and the list items used below.
			CheckForiPods()
			CheckPreferences()
			OpenButtonGroup("iPod Information")

			'Selects first plugin
			If lvwPlugins.Items.Count > 0 Then
				' Items built by OpenButtonGroup carry their plugin in Tag. Selecting one raises
				' SelectedIndexChanged, which displays that plugin.
				If Not lvwPlugins.Items(0).Tag Is Nothing Then
					lvwPlugins.Items(0).Selected = True
				End If
			End If
			' Runs last so the saved size and position apply to the fully built form.
			RestoreScreenPosition()
		Catch ex As Exception
			MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
		Finally
			splashScreen.Close()
			splashScreen.Dispose()
			splashScreen = Nothing
		End Try
	End Sub

	''' <summary>
	''' Applies the PluginDescriptions and ShowPreview preferences to the description label and to
	''' every loaded plugin, then shows the current culture's display name in the region panel.
	''' Convert.ToBoolean throws on values other than True or False text.
	''' </summary>
	Private Sub CheckPreferences()
		Dim mySettingsDB As New SettingsDB
		Dim b As Boolean

		b = Convert.ToBoolean(mySettingsDB.GetSetting(Application.ProductName, "PluginDescriptions", "True"))

		Dim showPreview As Boolean
		showPreview = Convert.ToBoolean(mySettingsDB.GetSetting(Application.ProductName, "ShowPreview", "True"))

		lblDescription.Visible = b
		Dim temp As BasePlugin
		For Each temp In plugins
			temp.ShowPreview = showPreview
		Next


		sbpRegion.Text = Threading.Thread.CurrentThread.CurrentCulture.DisplayName
	End Sub
#End Region

#Region " Plugin Loading "
	''' <summary>
	''' Rebuilds the plugin set from Plugin.GetPluginTable. It unhooks and disposes every current
	''' plugin and group button, loads each row of an accepted type that is marked for loading,
	''' opens the group with the lowest TabIndex, and reselects the plugin whose type was selected
	''' before. Progress text goes to the splash screen during startup and to the message window
	''' otherwise.
	''' </summary>
	Private Sub LoadPlugins()
		Try
			If splashScreen Is Nothing Then
				PlugIn_MessageStart(textRes.GetString("MSG_LOADING_PLUGINS"), textRes.GetString("MSG_GETTING_SELECTED_PLUGINS"), False)
			Else
				splashScreen.Message = textRes.GetString("MSG_LOADING_PLUGINS") & Environment.NewLine & textRes.GetString("MSG_GETTING_SELECTED_PLUGINS")
			End If
			Dim Plugin As New Plugin
			Dim dt As DataTable = Plugin.GetPluginTable
			Dim PluginCount As Object = 0
			Dim SelectedTypeName As String = ""
			' Remembers the selected plugin by its full type name, because that instance is
			' disposed below and a new instance of the same class is created.
			If lvwPlugins.Items.Count > 0 AndAlso lvwPlugins.SelectedItems.Count > 0 Then
				SelectedTypeName = CType(lvwPlugins.SelectedItems(0).Tag, BasePlugin).GetType.ToString
			End If
			Dim temp As BasePlugin
			For Each temp In plugins
				' Handlers are removed before Dispose, so the old plugins no longer call into this
				' form.
				RemoveHandler temp.ProgressStart, AddressOf Me.PlugIn_ProgressStart
				RemoveHandler temp.ProgressUpdate, AddressOf Me.PlugIn_ProgressUpdate
				RemoveHandler temp.ProgressStop, AddressOf Me.PlugIn_ProgressStop
				RemoveHandler temp.MessageStart, AddressOf Me.PlugIn_MessageStart
				RemoveHandler temp.MessageUpdate, AddressOf Me.PlugIn_MessageUpdate
				RemoveHandler temp.MessageStop, AddressOf Me.PlugIn_MessageStop
				RemoveHandler temp.DownloadStart, AddressOf Me.PlugIn_DownloadStart
				RemoveHandler temp.DownloadUpdate, AddressOf Me.PlugIn_DownloadUpdate
				temp.Dispose()
			Next
			lvwPlugins.Items.Clear()
			' Every plugin, of every group, was disposed above; AddPlugin makes the group buttons
			' again for the plugins that load.
			currentPlugin = Nothing
			' ToList copies the button list first, because disposing a button removes it from
			' pnlPlugins.Controls during the loop.
			For Each groupButton As Button In pnlPlugins.Controls.OfType(Of Button).ToList
				groupButton.Dispose()
			Next
			plugins.Clear()
			Dim row As DataRow
			For Each row In dt.Rows
				Try
					' Only import, export and utility plugins load here. Any other type jumps to
					' nextitem and is skipped without being counted.
					Select Case CType(row("plugintype"), Plugin.PluginType)
						Case Plugin.PluginType.imports, Plugin.PluginType.exports, Plugin.PluginType.utility
						Case Else
							GoTo nextitem
					End Select
					If Convert.ToBoolean(row("load")) Then
						' Counts only rows marked for loading. Without registration, trial or beta
						' status, the fourth such row shows the limit message and ends the loop:
						' rows 1 to 3 load and row 4 stops, so at most three plugins load.
						PluginCount += 1
						If Not AppMain.IsRegistered AndAlso Not AppMain.IsTrial AndAlso Not AppMain.IsBeta AndAlso PluginCount > 3 Then
							MessageBox.Show(String.Format(textRes.GetString("MSG_UNREG_PLUGIN_LIMIT"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Exit For
						End If
						If splashScreen Is Nothing Then
							PlugIn_MessageUpdate(row("name").ToString)
						Else
							splashScreen.Message = textRes.GetString("MSG_LOADING_PLUGINS") & Environment.NewLine & row("name").ToString
						End If
						' A failure in AddPlugin for one row is caught by the per-row Catch, and
						' loading continues with the next row.
						AddPlugin(row("assemblypath").ToString, row("classname").ToString)
					End If
nextitem:
				Catch ex As Exception
				End Try
			Next
			Dim defaultButton As Button
			Dim c As Control
			' Picks the group button with the smallest TabIndex, which is the first category
			' created, and opens it as if it were clicked.
			For Each c In pnlPlugins.Controls
				If TypeOf c Is Button Then
					If defaultButton Is Nothing OrElse CType(defaultButton, Control).TabIndex > c.TabIndex Then
						defaultButton = CType(c, Button)
					End If
				End If
			Next
			If Not defaultButton Is Nothing Then
				GroupButton_Click(defaultButton, New EventArgs())
			End If
			Dim BasePlug As BasePlugin
			' Matches by type name; if several plugins share a type, the last one wins.
			For Each BasePlug In plugins
				If BasePlug.GetType.ToString = SelectedTypeName Then
					currentPlugin = BasePlug
				End If
			Next
			If Not currentPlugin Is Nothing Then
				' Reselection runs from tmrReselect's tick on a later pass of the message loop,
				' not here. SelectCurrentPlugin needs currentPlugin to be non-Nothing, which this
				' check ensures.
				tmrReselect.Enabled = True
			End If
		Catch ex As Exception
		Finally
			' Closes the message window opened at the start, unless keepMessageWindow holds it
			' open.
			PlugIn_MessageStop()
		End Try
	End Sub

	''' <summary>
	''' Creates one plugin from its DLL in the Plugins folder, hands it the player state, wires its
	''' events and adds it to plugins, with a group button for its Category. Only the counted loop
	''' in LoadPlugins calls this, so the plugin limit holds.
	''' </summary>
	Private Sub AddPlugin(ByVal AssemblyPath As String, ByVal ClassName As String)
		' LoadFrom loads the assembly at the stored path, and CreateInstance builds the named
		' class. An unknown class name gives Nothing, so the next line throws, and the per-row
		' Catch in LoadPlugins absorbs it.
		Dim newPlugin As BasePlugin = CType(System.Reflection.Assembly.LoadFrom(AssemblyPath).CreateInstance(ClassName), BasePlugin)
		newPlugin.iPodDrive = iPodDriveLetter
		newPlugin.iPodName = iPodName
		newPlugin.iPodMounted = iPodMounted
		' iPod wants the drive without its trailing separator: "E:\" gives "E:".
		If iPodMounted Then
			newPlugin.iPodType = New iPod(iPodDriveLetter.Substring(0, iPodDriveLetter.Length - 1)).iPodType
		End If
		newPlugin.MainForm = Me
		newPlugin.ShowPreview = Convert.ToBoolean(New SettingsDB().GetSetting(Application.ProductName, "ShowPreview", "True"))
		newPlugin.Dock = DockStyle.Fill
		AddHandler newPlugin.ProgressStart, AddressOf Me.PlugIn_ProgressStart
		AddHandler newPlugin.ProgressUpdate, AddressOf Me.PlugIn_ProgressUpdate
		AddHandler newPlugin.ProgressStop, AddressOf Me.PlugIn_ProgressStop
		AddHandler newPlugin.MessageStart, AddressOf Me.PlugIn_MessageStart
		AddHandler newPlugin.MessageUpdate, AddressOf Me.PlugIn_MessageUpdate
		AddHandler newPlugin.MessageStop, AddressOf Me.PlugIn_MessageStop
		AddHandler newPlugin.DownloadStart, AddressOf Me.PlugIn_DownloadStart
		AddHandler newPlugin.DownloadUpdate, AddressOf Me.PlugIn_DownloadUpdate
		' iPodChanged runs after the drive, name, mount state and type are set, so the plugin
		' reacts to the current iPod.
		newPlugin.iPodChanged()
		plugins.Add(newPlugin)

		' One group button per category; TabIndex orders the groups as first seen.
		Dim c As Control
		' If a button already carries this Category, the plugin joins that group and no button is
		' created.
		For Each c In pnlPlugins.Controls
			If TypeOf c Is Button AndAlso c.Text = newPlugin.Category Then
				Exit Sub
			End If
		Next
		' Brought to the front as it is added, so the top stack docks in TabIndex order.
		Dim groupButton As New Button
		groupButton.Text = newPlugin.Category
		' Controls.Count before the add is larger than the index of every earlier button, so
		' TabIndex grows with creation order.
		groupButton.TabIndex = pnlPlugins.Controls.Count
		groupButton.Dock = DockStyle.Top
		AddHandler groupButton.Click, AddressOf GroupButton_Click
		pnlPlugins.Controls.Add(groupButton)
		groupButton.BringToFront()
	End Sub
#End Region

#Region " Button/Plugin Display "
	''' <summary>
	''' Handler that AddPlugin attaches to each group button.
	''' </summary>
	Private Sub GroupButton_Click(ByVal sender As Object, ByVal e As EventArgs)
		OpenButtonGroup(CType(sender, Button))
	End Sub

	''' <summary>
	''' Opens the group whose button text equals Category. When no such button exists, the first
	''' button in pnlPlugins.Controls order is opened instead; with no buttons, nothing happens.
	''' </summary>
	Private Sub OpenButtonGroup(ByVal Category As String)
		Dim FirstButton As Boolean = False
		Dim j As Control
		For Each j In pnlPlugins.Controls
			If TypeOf j Is Button Then
				If j.Text = Category Then
					OpenButtonGroup(CType(j, Button))
					FirstButton = True
					Exit For
				End If
			End If
		Next
		If Not FirstButton Then
			Dim i As Control
			For Each i In pnlPlugins.Controls
				If TypeOf i Is Button Then
					OpenButtonGroup(CType(i, Button))
					Exit For
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Docks the buttons up to and including the clicked one at the top and the rest at the bottom,
	''' then refills the list with the clicked category's plugins. For buttons with TabIndex 1, 2
	''' and 3, clicking 2 docks 1 and 2 to Top and 3 to Bottom.
	''' </summary>
	Private Sub OpenButtonGroup(ByVal ClickedButton As Button)
		Dim clickedIndex As Integer = ClickedButton.TabIndex

		Dim con As Control
		For Each con In pnlPlugins.Controls

			If TypeOf con Is Button Then
				Dim btn As Button = CType(con, Button)
				If btn.TabIndex > clickedIndex Then
					If btn.Dock <> DockStyle.Bottom Then
						btn.Dock = DockStyle.Bottom
						' Only a button whose edge changes is brought to the front, which places
						' it innermost among the buttons already docked on that edge.
						btn.BringToFront()
					End If
				Else
					If btn.Dock <> DockStyle.Top Then
						btn.Dock = DockStyle.Top
						btn.BringToFront()
					End If
				End If
			End If
		Next

		lvwPlugins.Items.Clear()
		' The image list is cleared together with the items, so each item's ImageIndex equals its
		' icon's position, Count - 1 after the add.
		imlPlugins.Images.Clear()
		Dim p As BasePlugin
		For Each p In plugins
			If p.Category = ClickedButton.Text Then
				Dim Icon As New Icon(p.PluginIcon, imlPlugins.ImageSize)
				imlPlugins.Images.Add(Icon)
				Dim index As Integer = imlPlugins.Images.Count - 1
				Dim item As New ListViewItem(p.Caption)
				item.ImageIndex = index
				item.Tag = p
				lvwPlugins.Items.Add(item)
			End If
		Next
		' Brings the list view to the front again after the buttons were brought forward above.
		lvwPlugins.BringToFront()

	End Sub

	''' <summary>
	''' Returns True when the application version equals RequiredVersion or is newer, comparing the
	''' dot-separated parts as integers from the left. For app 2.1.0 against 2.0.9, 2 = 2 and then 1
	''' &gt; 0 gives True; for app 1.2.3 against 1.3.0, 2 &lt; 3 gives False. Differing strings with
	''' equal parts give False, and so does a non-numeric part or a required version with fewer
	''' parts, through the Catch.
	''' </summary>
	Private Function PluginVersionCheck(ByVal RequiredVersion As String) As Boolean
		Dim strAppVersion As String
		Dim strVersions() As String
		Dim strReqVersions() As String
		Dim intVersion, intReqVersion As Integer
		Dim boolVersionCheck As Boolean = False
		Dim temp As Integer

		strAppVersion = Application.ProductVersion

		'Check to see if required version is the same length as apps version
		If strAppVersion <> RequiredVersion Then
			Try
				strVersions = strAppVersion.Split(CType(".", Char))
				strReqVersions = RequiredVersion.Split(CType(".", Char))
				For temp = 0 To strVersions.GetLength(0) - 1
					intVersion = Convert.ToInt32(strVersions(temp))
					intReqVersion = Convert.ToInt32(strReqVersions(temp))

					If intVersion > intReqVersion Then
						boolVersionCheck = True
						Exit For
					ElseIf intVersion < intReqVersion Then
						Exit For
					End If
				Next
			Catch ex As Exception
			End Try
		Else
			boolVersionCheck = True
		End If

		Return boolVersionCheck
	End Function
#End Region

#Region " Plugin Events "
	''' <summary>
	''' Shows the shared window with only the overall bar and disables the main form until a Stop
	''' handler runs. An open window is reused.
	''' </summary>
	Private Sub PlugIn_ProgressStart(ByVal Title As String, ByVal Message As String, ByVal MinimumValue As Integer, ByVal MaximumValue As Integer, ByVal CurrentValue As Integer, ByVal DisplayCancelButton As Boolean)
		If myMessageWindow Is Nothing Then
			myMessageWindow = New MessageWindow
		End If
		Me.Enabled = False
		myMessageWindow.Owner = Me
		myMessageWindow.DisplayOverallProgressBar = True
		myMessageWindow.DisplayCurrentProgressBar = False
		myMessageWindow.DisplayCancelButton = DisplayCancelButton
		myMessageWindow.OverallProgressMin = MinimumValue
		myMessageWindow.OverallProgressMax = MaximumValue
		myMessageWindow.OverallProgressValue = CurrentValue
		myMessageWindow.Title = Title
		myMessageWindow.Message = Message
		myMessageWindow.Show()
		myMessageWindow.Refresh()
	End Sub

	Private Sub PlugIn_ProgressUpdate(ByVal Message As String, ByVal CurrentValue As Integer)
		If Not myMessageWindow Is Nothing Then
			myMessageWindow.Message = Message
			' Clamps the value into the window's range. With min 0 and max 10, 12 becomes 10, -1
			' becomes 0 and 5 stays 5; a value equal to max takes the last branch and also ends at
			' 10.
			If CurrentValue < myMessageWindow.OverallProgressMax AndAlso CurrentValue >= myMessageWindow.OverallProgressMin Then
				myMessageWindow.OverallProgressValue = CurrentValue
			ElseIf CurrentValue < myMessageWindow.OverallProgressMin Then
				myMessageWindow.OverallProgressValue = myMessageWindow.OverallProgressMin
			Else
				myMessageWindow.OverallProgressValue = myMessageWindow.OverallProgressMax
			End If
			myMessageWindow.Refresh()
		End If
	End Sub

	Private Sub PlugIn_ProgressStop()
		' Skipped while keepMessageWindow is set, so SyncAll's Finally does the closing. Otherwise
		' it re-enables the form and discards the window, so the next Start creates a fresh one.
		If Not myMessageWindow Is Nothing AndAlso Not keepMessageWindow Then
			Me.Enabled = True
			myMessageWindow.Close()
			myMessageWindow.Dispose()
			myMessageWindow = Nothing
		End If
	End Sub

	''' <summary>
	''' Uses the same shared window as ProgressStart, but with both progress bars hidden;
	''' LoadPlugins and Remove All Data also call it directly.
	''' </summary>
	Private Sub PlugIn_MessageStart(ByVal Title As String, ByVal Message As String, ByVal DisplayCancelButton As Boolean)
		If myMessageWindow Is Nothing Then
			myMessageWindow = New MessageWindow
		End If
		Me.Enabled = False
		myMessageWindow.Owner = Me
		myMessageWindow.Title = Title
		myMessageWindow.Message = Message
		myMessageWindow.DisplayCurrentProgressBar = False
		myMessageWindow.DisplayOverallProgressBar = False
		myMessageWindow.DisplayCancelButton = DisplayCancelButton
		myMessageWindow.Show()
		myMessageWindow.Refresh()
	End Sub

	Private Sub PlugIn_MessageUpdate(ByVal Message As String)
		If Not myMessageWindow Is Nothing Then
			myMessageWindow.Message = Message
			myMessageWindow.Refresh()
		End If
	End Sub

	Private Sub PlugIn_MessageStop()
		If Not myMessageWindow Is Nothing AndAlso Not keepMessageWindow Then
			Me.Enabled = True
			myMessageWindow.Close()
			myMessageWindow.Dispose()
			myMessageWindow = Nothing
		End If
	End Sub

	''' <summary>
	''' Shows the second bar for one download, sized 0 to FileSize; it is ignored when no window is
	''' open.
	''' </summary>
	Private Sub PlugIn_DownloadStart(ByVal FileSize As Integer)
		If Not myMessageWindow Is Nothing Then
			myMessageWindow.DisplayCurrentProgressBar = True
			myMessageWindow.CurrentProgressMin = 0
			myMessageWindow.CurrentProgressMax = FileSize
			myMessageWindow.CurrentProgressValue = 0
		End If
	End Sub

	Private Sub PlugIn_DownloadUpdate(ByVal Progress As Integer)
		If Not myMessageWindow Is Nothing Then
			myMessageWindow.CurrentProgressValue = Progress
		End If
	End Sub

	''' <summary>
	''' Reloads plugins only when the dialog returns OK and reports changes. LoadPlugins opens and
	''' stops its own message inside this pair, so its inner Stop already closes the window.
	''' </summary>
	Private Sub mnuPluginSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPluginSelection.Click
		Dim frmSelectPlugin As New SelectPlugin
		If frmSelectPlugin.ShowDialog = DialogResult.OK AndAlso frmSelectPlugin.ChangesMade Then
			PlugIn_MessageStart(textRes.GetString("MSG_LOADING_PLUGINS"), textRes.GetString("MSG_PLEASE_WAIT"), False)
			LoadPlugins()
			PlugIn_MessageStop()
		End If
	End Sub
#End Region

#Region " Plugin Display "
	'Sub Loads the plugin into the entire panel
	Private Sub DisplayPlugin(ByVal Plugin As BasePlugin)
		'Name is for title of Plug-in
		lblPluginInfo.Text = Plugin.Caption

		lblDescription.Text = Plugin.Information

		' Renders the plugin's icon as a square bitmap at the label's height.
		lblPluginInfo.Image = New Icon(Plugin.PluginIcon, lblPluginInfo.Height, lblPluginInfo.Height).ToBitmap

		'adds component to application
		Plugin.Parent = pnlContent
		' Parenting to pnlContent and calling BringToFront place this plugin above any plugin
		' shown earlier; the earlier ones stay in the panel underneath.
		Plugin.BringToFront()
		Plugin.Show()

		tbbAdd.Visible = Plugin.RequiresAddButton
		tbbEdit.Visible = Plugin.RequiresEditButton
		tbbRemove.Visible = Plugin.RequiresRemoveButton

		tbbAdd.Text = "Add"
		tbbEdit.Text = "Edit"
		tbbRemove.Text = "Remove"

		' Sync and Remove Data need both a syncing plugin and a mounted iPod. When these items are
		' disabled, their texts fall back to generic captions.
		mnuSyncPlugin.Enabled = Plugin.CanSync And iPodMounted
		If mnuSyncPlugin.Enabled Then
			mnuSyncPlugin.Text = textRes.GetString("MNU_SYNC") & " " & Plugin.Caption
		Else
			mnuSyncPlugin.Text = textRes.GetString("MNU_SYNC_PLUGIN")
		End If
		tbbSyncPlugin.Enabled = mnuSyncPlugin.Enabled
		tbbSyncPlugin.Text = mnuSyncPlugin.Text

		mnuRemovePluginData.Enabled = Plugin.CanSync And iPodMounted
		If mnuRemovePluginData.Enabled Then
			mnuRemovePluginData.Text = String.Format(textRes.GetString("MNU_REMOVE_PLUGIN_DATA"), Plugin.Caption)
		Else
			mnuRemovePluginData.Text = textRes.GetString("MNU_REMOVE_DATA")
		End If

		' A plugin with a custom button gets its icon appended to imlToolbar and referenced by
		' ImageIndex; otherwise the button is hidden.
		If Plugin.RequiresCustomButton1 Then
			tbbCustom1.Text = Plugin.CustomButton1Text
			Dim Icon As New Icon(Plugin.CustomButton1Icon, imlToolbar.ImageSize.Width, imlToolbar.ImageSize.Height)
			imlToolbar.Images.Add(Icon)
			Dim i As Integer = imlToolbar.Images.Count - 1
			tbbCustom1.ImageIndex = i
		End If
		tbbCustom1.Visible = Plugin.RequiresCustomButton1
	End Sub

	''' <summary>
	''' Shows currentPlugin, which must be set first, because the overload reads its members
	''' directly.
	''' </summary>
	Private Sub DisplayPlugin()
		DisplayPlugin(currentPlugin)
	End Sub
#End Region

#Region " Plugin Selected Event "
	''' <summary>
	''' Reacts only when something is selected, so a deselection during list rebuilding leaves
	''' currentPlugin and the panel as they are.
	''' </summary>
	Private Sub lvwPlugins_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPlugins.SelectedIndexChanged
		If lvwPlugins.SelectedItems.Count > 0 Then
			currentPlugin = CType(lvwPlugins.SelectedItems(0).Tag, BasePlugin)
			DisplayPlugin()
		End If
	End Sub
#End Region

#Region " DeviceDetect Methods "
	''' <summary>
	''' Any dismount triggers a full rescan, whether or not the drive belonged to the iPod.
	''' </summary>
	Private Sub device_DeviceDismounted(ByVal DeviceDriveLetter As String) Handles device.DeviceDismounted
		CheckForiPods()
	End Sub

	''' <summary>
	''' Flags the mount so CheckForiPods may arm a dock sync. The drive letter argument is not used,
	''' because the rescan finds the iPod itself.
	''' </summary>
	Private Sub device_iPodMounted(ByVal iPodDriveLetter As String) Handles device.iPodMounted
		iPodJustMounted = True
		CheckForiPods()
	End Sub
#End Region

#Region " iPod Drive Selection "
	''' <summary>
	''' Finds the iPod, updates its name, mount state and status bar, arms a dock sync when a fresh
	''' mount changed the drive, reloads every plugin with the new state, and enables or disables
	''' the iPod commands. The schedule timer is off while this runs, so CheckAutoSync cannot start
	''' a sync mid-scan; errors are logged and the timer is turned back on.
	''' </summary>
	Private Sub CheckForiPods()
		timSchedule.Enabled = False
		Try
			' Keeps the previous drive so a change can be detected after the search.
			Dim i As String = iPodDriveLetter

			sbpiPod.Text = ""
			sbpSync.Text = ""
			sbpMessage.Text = textRes.GetString("MSG_SEARCHING_FOR_IPOD")

			Dim iPodSelector As New SelectiPod
			iPodSelector.FindiPod(iPodDriveLetter)
			' An empty drive after FindiPod means no iPod was found.
			If iPodDriveLetter.Length = 0 Then
				sbpiPod.Text = "iPod not found"
				iPodName = "Not Connected"
				iPodMounted = False
			Else
				iPodName = iPod.GetiPodName(iPodDriveLetter)
				iPodMounted = True
				' Shows the name and the two-character drive, e.g. "E:" from "E:\".
				sbpiPod.Text = String.Format(textRes.GetString("MSG_IPOD_FOUND"), iPodName, iPodDriveLetter.Substring(0, 2))
			End If
			GetLastSyncInfo()
			Invalidate()

			' Only a change of drive touches doiPodDockSync. A change caused by the mount event
			' sets it from SyncOnDock, any other change clears it, and an unchanged drive leaves a
			' pending dock sync in place. For example, a mount that moves the drive from "" to
			' "E:\" with SyncOnDock "true" arms the dock sync.
			If i <> iPodDriveLetter Then
				Dim startiPodDockSync As Boolean = False
				If iPodJustMounted Then
					iPodJustMounted = False
					Dim mySettingsDB As New SettingsDB
					startiPodDockSync = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncOnDock", "false"))
				End If
				doiPodDockSync = startiPodDockSync
			End If
			' Reloading here hands the new drive, name and mount state to freshly created plugins
			' through AddPlugin.
			LoadPlugins()
			mnuEjectiPod.Enabled = iPodMounted
			mnuSyncAll.Enabled = iPodMounted
			mnuNotifyEject.Enabled = iPodMounted
			mnuNotifyEjectExit.Enabled = iPodMounted
			' Checks currentPlugin for Nothing, since LoadPlugins may have found no matching
			' plugin.
			mnuSyncPlugin.Enabled = Not currentPlugin Is Nothing AndAlso currentPlugin.CanSync AndAlso iPodMounted
			tbbSyncPlugin.Enabled = mnuSyncPlugin.Enabled
			tbbSyncAll.Enabled = mnuSyncAll.Enabled
			tbbEject.Enabled = mnuEjectiPod.Enabled
			mnuRemoveAllData.Enabled = iPodMounted
			If mnuRemoveAllData.Enabled Then
				mnuRemoveAllData.Text = String.Format(textRes.GetString("MNU_REMOVE_ALL_APP_DATA"), Application.ProductName)
			Else
				mnuRemoveAllData.Text = textRes.GetString("MNU_REMOVE_ALL_DATA")
			End If
		Catch ex As Exception
			LogFile.WriteLog("MainForm.CheckForiPods", ex.Message, True, True)
		Finally
			sbpMessage.Text = ""
		End Try

		timSchedule.Enabled = True

	End Sub

	''' <summary>
	''' Reads the last Sync All time stored for this iPod's name. Apostrophes become "_" in the key,
	''' the same key SyncAll writes, so the name My 'Pod gives the key "LastSync My _Pod".
	''' </summary>
	Private Sub GetLastSyncInfo()
		If iPodDriveLetter.Length > 0 Then
			Dim mySettingsDB As New SettingsDB
			Dim LastSync As String = mySettingsDB.GetSetting(Application.ProductName, "LastSync " & iPodName.Replace("'", "_"), "")
			If LastSync.Length > 0 Then
				sbpSync.Text = "Last sync: " & LastSync
			Else
				sbpSync.Text = "Last sync: never"
			End If
		Else
			sbpSync.Text = "iPod not found"
		End If
	End Sub
#End Region

#Region " Plugin Settings Methods "
	''' <summary>
	''' Builds the Settings dialog from the plugins that have a settings control and marks
	''' currentPlugin as selected. On OK each of those plugins gets SettingsChanged; otherwise none
	''' do.
	''' </summary>
	Private Sub ShowPluginSettings()
		Dim frmSettings As New Settings
		Dim thisPlugin As BasePlugin
		For Each thisPlugin In plugins
			If thisPlugin.HasSettingsControl Then
				Dim selected As Boolean = (thisPlugin Is currentPlugin)
				frmSettings.AddPlugin(thisPlugin, selected)
			End If
		Next

		If frmSettings.ShowDialog = DialogResult.OK Then
			For Each thisPlugin In plugins
				If thisPlugin.HasSettingsControl Then
					thisPlugin.SettingsChanged()
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Resets the plugin's cancel flag before syncing, so a Cancel from an earlier run does not
	''' stop this one.
	''' </summary>
	Private Sub SyncPlugin()
		If Not currentPlugin Is Nothing AndAlso currentPlugin.CanSync Then
			currentPlugin.ProgressCancelled = False
			currentPlugin.Synchronize()
		End If
	End Sub

	Private Sub mnuPluginSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPluginSettings.Click
		ShowPluginSettings()
	End Sub

	Private Sub mnuiPodCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuiPodCheck.Click
		CheckForiPods()
	End Sub

	''' <summary>
	''' Opens the iPod's volume as a device, e.g. "\\.\E:", asks it to eject its media and returns
	''' the DeviceIoControl result. It returns False when the handle comes back as -1, and it shows
	''' a message and returns False when no iPod is mounted.
	''' </summary>
	Private Function EjectiPod() As Boolean
		If iPodMounted AndAlso iPodDriveLetter.Length > 0 Then
			Dim ReturnValue As Boolean = False
			Dim driveLetter As String = iPodDriveLetter.Substring(0, 2)
			Dim iPodHandle As IntPtr = Win32.CreateFile("\\.\" + driveLetter, -1073741824 Or 1073741824, 3, IntPtr.Zero, 3, 0, IntPtr.Zero)
			If iPodHandle.ToInt32 <> -1 Then
				Dim dwBytesReturned As Integer = 0
				ReturnValue = Win32.DeviceIoControl(iPodHandle, Win32.IOCTL_STORAGE_EJECT_MEDIA, IntPtr.Zero, 0, IntPtr.Zero, 0, dwBytesReturned, IntPtr.Zero)
			End If
			Win32.CloseHandle(iPodHandle)
			Return ReturnValue
		Else
			MessageBox.Show(textRes.GetString("MSG_NO_IPOD_CONNECTED"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return False
		End If
	End Function

	''' <summary>
	''' Offers only syncing plugins to Preferences. On OK the schedule and the display preferences
	''' are recomputed, so the status bar and the plugins reflect the new settings.
	''' </summary>
	Private Sub EditPreferences()
		Dim pref As New Preferences
		Dim thisPlugin As BasePlugin
		For Each thisPlugin In plugins
			If thisPlugin.CanSync Then
				pref.AddPlugin(thisPlugin)
			End If
		Next
		If pref.ShowDialog = DialogResult.OK Then
			DetermineNextAutoSync()
			CheckPreferences()
		End If
	End Sub

	Private Sub mnuEjectiPod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEjectiPod.Click
		EjectiPod()
	End Sub

	Private Sub mnuSyncPlugin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSyncPlugin.Click
		SyncPlugin()
	End Sub

	Private Sub mnuRemovePluginData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemovePluginData.Click
		If Not currentPlugin Is Nothing AndAlso currentPlugin.CanSync Then
			' Button2 makes No the default answer for this removal.
			If MessageBox.Show(CStr(String.Format(textRes.GetObject("MSG_CONFIRM_REMOVE_DATA"), currentPlugin.Caption)), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
				currentPlugin.RemoveDataFromiPod()
			End If
		End If
	End Sub
#End Region

#Region " Main Form Events "
	Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
		EditPreferences()
	End Sub

	''' <summary>
	''' Plugin buttons reach currentPlugin through ?., so they do nothing while no plugin is
	''' selected.
	''' </summary>
	Private Sub tlbMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbMain.ButtonClick
		If e.Button Is tbbAdd Then
			currentPlugin?.AddButtonClicked()
		ElseIf e.Button Is tbbEdit Then
			currentPlugin?.EditButtonClicked()
		ElseIf e.Button Is tbbRemove Then
			currentPlugin?.RemoveButtonClicked()
		ElseIf e.Button Is tbbSettings Then
			ShowPluginSettings()
		ElseIf e.Button Is tbbPreference Then
			EditPreferences()
		ElseIf e.Button Is tbbSyncAll Then
			SyncAll()
		ElseIf e.Button Is tbbSyncPlugin Then
			SyncPlugin()
		ElseIf e.Button Is tbbEject Then
			EjectiPod()
		ElseIf e.Button Is tbbCustom1 Then
			currentPlugin?.CustomButton1Clicked()
		End If
	End Sub

	Private Sub myMessageWindow_CancelClicked() Handles myMessageWindow.CancelClicked
		' During Sync All the plugin that syncs is not currentPlugin.
		If Not syncingPlugin Is Nothing Then
			syncingPlugin.ProgressCancelled = True
		ElseIf Not currentPlugin Is Nothing Then
			currentPlugin.ProgressCancelled = True
		End If
		' An update check in progress also receives Cancel; this field is set only during
		' mnuCheckForUpdates_Click.
		If Not CheckForUpdatesForm Is Nothing Then
			CheckForUpdatesForm.ProgressCancelled = True
		End If
	End Sub

	Private Sub mnuSyncAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSyncAll.Click
		SyncAll()
	End Sub

	''' <summary>
	''' Syncs every syncing plugin whose IncludeInSyncAll setting is on, showing each one while it
	''' runs, then stores the time as the iPod's last sync. That setting is read under the plugin's
	''' Name and defaults to True. keepMessageWindow keeps one message window across all plugins,
	''' and Finally clears syncingPlugin, shows currentPlugin again and closes the window.
	''' </summary>
	Private Sub SyncAll()
		If iPodMounted Then
			Try
				keepMessageWindow = True
				Dim thisPlugin As BasePlugin
				For Each thisPlugin In plugins
					' The check runs before each plugin, so a Cancel during one plugin stops the
					' ones after it; with no window open, every plugin runs.
					If myMessageWindow Is Nothing OrElse Not myMessageWindow.Cancel Then
						If thisPlugin.CanSync Then
							DisplayPlugin(thisPlugin)
							Dim mySettingsDB As New SettingsDB
							Dim SyncIncludePlugin As Object = Convert.ToBoolean(mySettingsDB.GetSetting(thisPlugin.Name, "IncludeInSyncAll", "True"))
							If CBool(SyncIncludePlugin) Then
								syncingPlugin = thisPlugin
								thisPlugin.ProgressCancelled = False
								thisPlugin.Synchronize()
							End If
						End If
					End If
				Next
				Dim myDB As New SettingsDB
				' Written after the loop, even when later plugins were skipped by Cancel.
				myDB.SetSetting(Application.ProductName, "LastSync " & iPodName.Replace("'", "_"), Date.Now.ToShortDateString & " " & Date.Now.ToShortTimeString)
				GetLastSyncInfo()
			Catch ex As Exception
				LogFile.WriteLog("MainForm.SyncAll", ex.Message, True, True)
			Finally
				syncingPlugin = Nothing
				If Not currentPlugin Is Nothing Then DisplayPlugin(currentPlugin)
				keepMessageWindow = False
				PlugIn_ProgressStop()
			End Try
		End If
	End Sub

	''' <summary>
	''' Searches from now through the next seven days for the first enabled weekday whose SyncTime
	''' is still ahead, then stores it in nextAutoSync with its eject flag and shows it. If none is
	''' found, MSG_NO_AUTO_SYNC is shown; the dock sync state is shown in either case.
	''' </summary>
	Public Sub DetermineNextAutoSync()
		sbpNextSync.Text = ""

		Dim mySettingsDB As New SettingsDB
		Dim dayProspect As Date

		nextAutoSync = Date.MinValue
		dayProspect = Date.Now
		' The bound is midnight eight days ahead, so today plus seven more dates are tried. On a
		' Wednesday at 3 PM with only SyncWed at 9 AM, today has passed, Thursday to Tuesday are
		' off, and next Wednesday at 9 AM is chosen.
		Do While Date.Compare(dayProspect, Date.Today.AddDays(8)) < 0
			' The first three letters of the English weekday name form the key suffix, e.g.
			' Wednesday gives "Wed" for SyncWed, SyncTimeWed and SyncEjectWed.
			Dim daylbl As String = dayProspect.DayOfWeek.ToString.Substring(0, 3)
			If Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "Sync" & daylbl, "false")) Then
				' Joins the short date of dayProspect with the stored time text, which defaults to
				' "12:00 AM", and parses the result in the current culture.
				nextAutoSync = Date.Parse(dayProspect.ToShortDateString & " " & mySettingsDB.GetSetting(Application.ProductName, "SyncTime" & daylbl, "12:00 AM"))
				If Date.Compare(nextAutoSync, Date.Now) < 0 Then
					' A time that has already passed resets the value to Date.MinValue, and the
					' search moves on to the next day.
					nextAutoSync = Nothing
				Else
					nextAutoSyncEject = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncEject" & daylbl, "false"))
					sbpNextSync.Text = String.Format(textRes.GetString("MSG_NEXT_AUTO_SYNC"), nextAutoSync.ToShortDateString, nextAutoSync.ToString("h:mm tt"))
					If nextAutoSyncEject Then
						sbpNextSync.Text &= " " & textRes.GetString("MSG_NEXT_AUTO_SYNC_WITH_EJECT")
					End If
					Exit Do
				End If
			End If
			dayProspect = dayProspect.AddDays(1)
		Loop
		If Date.Compare(nextAutoSync, Date.MinValue) = 0 Then
			sbpNextSync.Text = textRes.GetString("MSG_NO_AUTO_SYNC")
		End If
		If Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncOnDock", "false")) Then
			sbpOnDock.Text = textRes.GetString("MSG_DOCK_SYNC_ON")
		Else
			sbpOnDock.Text = textRes.GetString("MSG_DOCK_SYNC_OFF")
		End If
	End Sub

	''' <summary>
	''' Called on each schedule tick. It recomputes the schedule when none is pending, then syncs
	''' when a dock sync is armed or the scheduled time has passed.
	''' </summary>
	Private Sub CheckAutoSync()
		If Date.Compare(nextAutoSync, Date.MinValue) = 0 Then DetermineNextAutoSync()
		' With nextAutoSync at 9:00 and the time now 9:01, both halves hold; with nextAutoSync at
		' MinValue, only doiPodDockSync can satisfy them.
		If (Date.Compare(nextAutoSync, Date.MinValue) <> 0 OrElse doiPodDockSync) AndAlso (Date.Compare(nextAutoSync, Date.Now) < 0 OrElse doiPodDockSync) Then
			' A hidden form is shown for the sync, because AutoSync runs only when the form can
			' take focus, and it is hidden again afterwards.
			Dim hiddenform As Boolean = Not Me.Visible
			If Not Me.Visible Then
				Me.Visible = True
			End If
			If Me.CanFocus Then
				AutoSync(doiPodDockSync)
				' The dock flag is cleared only after a sync has run, so it stays armed for the
				' next tick if the form could not take focus.
				doiPodDockSync = False
			End If
			If hiddenform Then
				Me.Visible = False
			End If
		End If
	End Sub

	''' <summary>
	''' Stops the timer so ticks cannot re-enter, and clears the pending time so the finished run is
	''' not repeated. It ejects afterwards only for a scheduled run with SyncEject, never after a
	''' dock sync.
	''' </summary>
	Private Sub AutoSync(ByVal OnDock As Boolean)
		timSchedule.Enabled = False
		sbpNextSync.Text = "Auto synchronizing now..."
		nextAutoSync = Nothing
		SyncAll()
		If nextAutoSyncEject AndAlso Not OnDock Then
			EjectiPod()
		End If
		DetermineNextAutoSync()
		timSchedule.Enabled = True
	End Sub

	''' <summary>
	''' Asks once, then calls RemoveDataFromiPod on every syncing plugin in load order, showing each
	''' plugin and its name in the message window. Errors are logged, and the form returns to
	''' currentPlugin.
	''' </summary>
	Private Sub mnuRemoveAllData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllData.Click
		If iPodMounted Then
			Try
				If MessageBox.Show(String.Format(textRes.GetString("MSG_CONFIRM_REMOVE_ALL"), Application.ProductName), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
					Application.DoEvents()
					PlugIn_MessageStart(textRes.GetString("MSG_REMOVING_ALL_DATA"), textRes.GetString("MSG_REMOVING_ALL_DATA"), False)
					Dim thisPlugin As BasePlugin
					For Each thisPlugin In plugins
						If thisPlugin.CanSync Then
							PlugIn_MessageUpdate(String.Format(textRes.GetString("MSG_REMOVING_DATA"), thisPlugin.Caption))
							DisplayPlugin(thisPlugin)
							thisPlugin.RemoveDataFromiPod()
						End If
					Next
				End If
			Catch ex As Exception
				LogFile.WriteLog("MainForm.mnuRemoveAllData", ex.Message, True, True)
			Finally
				If Not currentPlugin Is Nothing Then DisplayPlugin(currentPlugin)
				PlugIn_MessageStop()
			End Try
		End If
	End Sub

	Private Sub timSchedule_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timSchedule.Tick
		CheckAutoSync()
	End Sub

	''' <summary>
	''' Closing through the flagged close command while dock sync or any weekday sync is enabled
	''' cancels the close and hides the form, after an optional tray notice, so scheduled syncs keep
	''' running. Any other close saves the window state, and in Normal state only, also its bounds.
	''' </summary>
	Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
		Dim mySettingsDB As New SettingsDB
		Try
			Dim syncEnabled As Boolean = False
			syncEnabled = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncOnDock", "false"))
			' Stops reading at the first enabled setting; with SyncOnDock "false", SyncSun "false"
			' and SyncMon "true", the remaining days are not read.
			If Not syncEnabled Then syncEnabled = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncSun", "false"))
			If Not syncEnabled Then syncEnabled = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncMon", "false"))
			If Not syncEnabled Then syncEnabled = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncTue", "false"))
			If Not syncEnabled Then syncEnabled = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncWed", "false"))
			If Not syncEnabled Then syncEnabled = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncThu", "false"))
			If Not syncEnabled Then syncEnabled = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncFri", "false"))
			If Not syncEnabled Then syncEnabled = Boolean.Parse(mySettingsDB.GetSetting(Application.ProductName, "SyncSat", "false"))

			If closeXClicked AndAlso syncEnabled Then
				If Convert.ToBoolean(mySettingsDB.GetSetting(Application.ProductName, "DisplayTrayMessage", "True")) Then
					Dim frmTrayMessage As New TrayMessage
					frmTrayMessage.ShowDialog()
				End If
				e.Cancel = True
				' Reset so the next close goes through the same check again.
				closeXClicked = False
				Me.Hide()
				Me.WindowState = FormWindowState.Minimized
			Else
				mySettingsDB.SetSetting(Application.ProductName, "position state", Me.WindowState.ToString)
				If Me.WindowState = FormWindowState.Normal Then
					mySettingsDB.SetSetting(Application.ProductName, "position top", Me.Top.ToString)
					mySettingsDB.SetSetting(Application.ProductName, "position left", Me.Left.ToString)
					mySettingsDB.SetSetting(Application.ProductName, "position height", Me.Height.ToString)
					mySettingsDB.SetSetting(Application.ProductName, "position width", Me.Width.ToString)
				End If
			End If
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Restores the saved bounds, which default to the working area's corner and the current size.
	''' It then forces the window inside the primary screen's working area and maximizes the form if
	''' that was the saved state.
	''' </summary>
	Private Sub RestoreScreenPosition()
		Dim mySettingsDB As New SettingsDB
		Me.Top = Integer.Parse(mySettingsDB.GetSetting(Application.ProductName, "position top", Screen.PrimaryScreen.WorkingArea.Top.ToString()))
		Me.Left = Integer.Parse(mySettingsDB.GetSetting(Application.ProductName, "position left", Screen.PrimaryScreen.WorkingArea.Left.ToString()))
		Me.Height = Integer.Parse(mySettingsDB.GetSetting(Application.ProductName, "position height", Me.Height.ToString()))
		Me.Width = Integer.Parse(mySettingsDB.GetSetting(Application.ProductName, "position width", Me.Width.ToString()))

		If Me.Top < 0 Then
			Me.Top = 0
		End If
		If Me.Left < 0 Then
			Me.Left = 0
		End If
		' Size is capped first so the position fixes below can fit the whole window. A saved top
		' of 300 and height of 900 on a 768-high area give height 768 and then top 0.
		If Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
			Me.Height = Screen.PrimaryScreen.WorkingArea.Height
		End If
		If Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then
			Me.Width = Screen.PrimaryScreen.WorkingArea.Width
		End If

		If Me.Top + Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
		If Me.Left + Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
		If Me.Top < Screen.PrimaryScreen.WorkingArea.Top Then Me.Top = Screen.PrimaryScreen.WorkingArea.Top
		If Me.Left < Screen.PrimaryScreen.WorkingArea.Left Then Me.Left = Screen.PrimaryScreen.WorkingArea.Left

		Dim savedState As String = mySettingsDB.GetSetting(Application.ProductName, "position state", "Normal")
		If savedState = "Maximized" Then
			' The clamped Normal size is kept so that restoring from Maximized returns to it.
			restoreClientSize = Me.ClientSize
			Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		End If
	End Sub

	''' <summary>
	''' Watches two window messages before normal handling. For the first, the command in WParam
	''' decides whether to set closeXClicked, record restoreClientSize while Normal, or put it back
	''' while not Normal; the second message records or restores the size depending on the state.
	''' </summary>
	Protected Overrides Sub WndProc(ByRef m As Message)
		If m.Msg = &H112 Then
			' The mask clears the low four bits of WParam before the command is compared.
			Dim command As Integer = m.WParam.ToInt32 And &HFFF0
			If command = &HF060 Then
				closeXClicked = True
			End If
			If Me.WindowState = FormWindowState.Normal Then
				If command = &HF020 OrElse command = &HF030 Then
					restoreClientSize = Me.ClientSize
				End If
			Else
				If command = &HF120 Then
					Me.ClientSize = restoreClientSize
				End If
			End If
		End If
		If m.Msg = &HA3 Then
			If Me.WindowState = FormWindowState.Normal Then
				restoreClientSize = Me.ClientSize
			Else
				Me.ClientSize = restoreClientSize
			End If
		End If
		' The base handler always runs, so these checks only observe messages and never swallow
		' one.
		MyBase.WndProc(m)
	End Sub
#End Region

#Region " Notify Icon Events "
	Private Sub mnuNotifyAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifyAbout.Click
		Dim About As New About
		About.Show()
	End Sub

	Private Sub mnuNotifyPref_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifyPref.Click
		EditPreferences()
	End Sub

	Private Sub mnuNotifyExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifyExit.Click
		Me.Close()
	End Sub

	Private Sub notifyIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles notifyIcon.DoubleClick
		DisplayMe()
	End Sub

	''' <summary>
	''' Shows, restores and activates the form, undoing the hide done by MainForm_Closing.
	''' </summary>
	Private Sub DisplayMe()
		Me.Visible = True
		Me.WindowState = FormWindowState.Normal
		Me.Activate()
	End Sub

	Private Sub mnuNotifyOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifyOpen.Click
		DisplayMe()
	End Sub

	Private Sub mnuNotifySyncAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifySyncAll.Click
		SyncAll()
	End Sub

	Private Sub mnuNotifyEject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifyEject.Click
		EjectiPod()
	End Sub

	Private Sub mnuNotifyEjectExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifyEjectExit.Click
		' Exits only when the eject succeeded. This Close does not set closeXClicked, so it is not
		' turned into a hide.
		If EjectiPod() Then
			Me.Close()
		End If
	End Sub

	Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
		Dim frmAbout As New About
		frmAbout.ShowDialog()
	End Sub

	''' <summary>
	''' Refreshes the last-sync panel each time the form gains focus, which picks up syncs that ran
	''' while it was hidden.
	''' </summary>
	Private Sub MainForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		GetLastSyncInfo()
	End Sub

	Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		Me.Close()
	End Sub
#End Region

#Region " Check for Updates "
	''' <summary>
	''' Set only while an update check runs, so that CancelClicked can reach it; Nothing otherwise.
	''' </summary>
	Private CheckForUpdatesForm As CheckForUpdates
	''' <summary>
	''' Available to registered or beta copies only. The update form reports through the same
	''' handlers as the plugins, CheckVersions runs to completion, and then the form is disposed and
	''' the field cleared.
	''' </summary>
	Private Sub mnuCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckForUpdates.Click
		If AppMain.IsRegistered OrElse AppMain.IsBeta Then
			CheckForUpdatesForm = New CheckForUpdates
			AddHandler CheckForUpdatesForm.ProgressStart, AddressOf Me.PlugIn_ProgressStart
			AddHandler CheckForUpdatesForm.ProgressUpdate, AddressOf Me.PlugIn_ProgressUpdate
			AddHandler CheckForUpdatesForm.ProgressStop, AddressOf Me.PlugIn_ProgressStop
			AddHandler CheckForUpdatesForm.MessageStart, AddressOf Me.PlugIn_MessageStart
			AddHandler CheckForUpdatesForm.MessageUpdate, AddressOf Me.PlugIn_MessageUpdate
			AddHandler CheckForUpdatesForm.MessageStop, AddressOf Me.PlugIn_MessageStop
			AddHandler CheckForUpdatesForm.DownloadStart, AddressOf Me.PlugIn_DownloadStart
			AddHandler CheckForUpdatesForm.DownloadUpdate, AddressOf Me.PlugIn_DownloadUpdate

			CheckForUpdatesForm.CheckVersions()

			CheckForUpdatesForm.Dispose()
			CheckForUpdatesForm = Nothing
		Else
			MessageBox.Show(String.Format(textRes.GetString("MSG_UPDATE_CHECK_REG_REQ"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
		End If
	End Sub
#End Region

#Region " iTunesHelper "
	''' <summary>
	''' Succeeds only if all three steps succeed in order: start iTunes, end the helper process and
	''' stop the iPod service. The first failure skips the rest, and any exception also gives False.
	''' </summary>
	Private Function DisableiTunesiPodDetection() As Boolean
		Dim bolSuccess As Boolean = False

		Try
			If StartiTunes() Then
				If CloseiTunesHelper() Then
					If StopiPodService() Then
						bolSuccess = True
					End If
				End If
			End If
		Catch ex As Exception
		End Try
		Return bolSuccess
	End Function

	''' <summary>
	''' Reads the open command for iTunes.exe under HKEY_CLASSES_ROOT\applications and cuts the
	''' quoted program path out of it. It returns "" when a key is missing or the file does not
	''' exist.
	''' </summary>
	Private Shared Function FindiTunes() As String
		Dim i As Integer

		Dim RegVal As String = ""
		Try
			Dim RegKey As RegistryKey

			RegKey = Registry.ClassesRoot
			RegKey = RegKey.OpenSubKey("applications")
			RegKey = RegKey.OpenSubKey("iTunes.exe")
			RegKey = RegKey.OpenSubKey("shell")
			RegKey = RegKey.OpenSubKey("open")
			RegKey = RegKey.OpenSubKey("command")
			RegVal = Convert.ToString(RegKey.GetValue(Nothing))
			' Searches for the closing quote from index 2 and takes the text between index 1 and
			' that quote, so a command of the form "<path>" "%1" yields <path>.
			i = RegVal.IndexOf(Chr(34), 2)
			If i > -1 Then
				RegVal = RegVal.Substring(1, i - 1)
			End If

			If Not System.IO.File.Exists(RegVal) Then
				RegVal = ""
			End If
		Catch
			RegVal = ""
		End Try
		FindiTunes = RegVal
	End Function

	''' <summary>
	''' Starts iTunes and reports whether a window of class "iTunes" appears. False also covers a
	''' missing executable and any exception.
	''' </summary>
	Private Shared Function StartiTunes() As Boolean
		Dim bolReturnValue As Boolean = False
		Try
			Dim strFilename As String = FindiTunes()
			If strFilename.Length > 0 Then
				Dim iTunesApp As Process = Process.Start(strFilename)
				' Waits up to 60 seconds for input idle, then polls for up to 60 seconds more until a
				' window of class "iTunes" exists, pumping messages meanwhile.
				iTunesApp.WaitForInputIdle(60000)
				Dim i As Integer = 0
				Dim giveUp As Date = Date.Now.AddSeconds(60)
				Do
					i = Win32.FindWindow("iTunes", Nothing)
					Application.DoEvents()
				Loop While i = 0 AndAlso Date.Now < giveUp
				bolReturnValue = i <> 0
			End If
		Catch
			bolReturnValue = False
		End Try

		Return bolReturnValue
	End Function

	''' <summary>
	''' Kills the first process named iTunesHelper, then scans again and returns False if one is
	''' still listed; with no such process running, it returns True. InvalidOperationException shows
	''' the MSG_PERF_CTR_DISABLED warning and returns False.
	''' </summary>
	Private Function CloseiTunesHelper() As Boolean
		Dim bolReturnValue As Boolean = True
		Try
			Dim bolFound As Boolean = False
			Dim runningProcesses() As Process
			Dim arunningProcess As Process
			runningProcesses = Process.GetProcesses

			For Each arunningProcess In runningProcesses
				If arunningProcess.ProcessName = "iTunesHelper" Then
					bolFound = True
					arunningProcess.Kill()
					Exit For
				End If
			Next

			'Checks to make sure the process is gone
			If bolFound Then
				runningProcesses = Process.GetProcesses
				Dim p As Process
				For Each p In runningProcesses
					If p.ProcessName = "iTunesHelper" Then
						bolReturnValue = False
					End If
				Next
			End If
		Catch ex As System.InvalidOperationException
			System.Windows.Forms.MessageBox.Show(String.Format(textRes.GetString("MSG_PERF_CTR_DISABLED"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			bolReturnValue = False
		Catch
			bolReturnValue = False
		End Try
		Return bolReturnValue
	End Function

	''' <summary>
	''' Stops iPodService on the local machine when its status reads Running. A service that is not
	''' running counts as success, InvalidOperationException also leaves True, and any other
	''' exception returns False.
	''' </summary>
	Private Function StopiPodService() As Boolean
		Dim bolSuccess As Boolean = True
		Try
			Dim iPodService As New System.ServiceProcess.ServiceController()
			iPodService.MachineName = "."
			iPodService.ServiceName = "iPodService"
			Dim strStatus As String
			strStatus = iPodService.Status.ToString
			If strStatus = "Running" Then
				iPodService.Stop()
			End If
		Catch e As System.InvalidOperationException
			'Instance Failure, Service Missing
		Catch
			bolSuccess = False
		End Try
		Return bolSuccess
	End Function
#End Region

#Region " Help "
	''' <summary>
	''' A new Form that is never shown serves as the parent for the help viewer.
	''' </summary>
	Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
		Dim showForm As New Form
		Help.ShowHelp(showForm, AppMain.AppHelp.HelpNamespace)
	End Sub

	Private Sub mnuHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
		Dim showForm As New Form
		Help.ShowHelpIndex(showForm, AppMain.AppHelp.HelpNamespace)
	End Sub

	Private Sub mnuHelpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpSearch.Click
		Dim showForm As New Form
		Help.ShowHelp(showForm, AppMain.AppHelp.HelpNamespace, HelpNavigator.Find, "")
	End Sub
#End Region

	Private Sub mnuLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicense.Click
		If Not AppMain.IsBeta Then
			Dim License As New License
			License.ShowDialog()
		Else
			MessageBox.Show("This is a beta version of " & Application.ProductName & ". Beta versions cannot be registered.", "Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End If
	End Sub

	''' <summary>
	''' The timer disables itself after its first tick, so each LoadPlugins that enables it causes a
	''' single reselection.
	''' </summary>
	Private Sub tmrReselect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrReselect.Tick
		SelectCurrentPlugin()
		tmrReselect.Enabled = False
	End Sub

	''' <summary>
	''' Opens currentPlugin's category and selects the item whose plugin has the same type, which
	''' raises SelectedIndexChanged to display it; with no match, the first item is selected. It
	''' needs currentPlugin set, which LoadPlugins checks before enabling tmrReselect.
	''' </summary>
	Private Sub SelectCurrentPlugin()
		Dim reselected As Boolean = False
		OpenButtonGroup(currentPlugin.Category)
		Dim li As ListViewItem
		For Each li In lvwPlugins.Items
			Dim p As BasePlugin = CType(li.Tag, BasePlugin)
			If p.GetType Is currentPlugin.GetType Then
				li.Focused = True
				li.Selected = True
				reselected = True
				Exit For
			End If
		Next
		If Not reselected Then
			If lvwPlugins.Items.Count > 0 Then
				lvwPlugins.Items(0).Focused = True
				lvwPlugins.Items(0).Selected = True
			End If
		End If
	End Sub

	''' <summary>
	''' Clicking the region panel opens the same Preferences dialog as the menu.
	''' </summary>
	Private Sub stbStatusBar_PanelClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs) Handles stbStatusBar.PanelClick
		If e.StatusBarPanel Is sbpRegion Then
			EditPreferences()
		End If
	End Sub
End Class
