''' <summary>
''' The main window's jobs as a user runs them from its menus, toolbar and tray menu, inside the
''' trial, with Folder/File Copy and Text Library in the Plugins folder and fresh settings.
''' </summary>
Public Class MainWindowTests
  Implements IDisposable

  ''' <summary>
  ''' Paths of plugin files copied into the Plugins folder by the constructor or a test; Dispose
  ''' deletes each, so the next test again starts with just the two the constructor installs.
  ''' </summary>
  Private ReadOnly installed As New List(Of String)
  ''' <summary>The text of every dialog that was answered, in order.</summary>
  Private ReadOnly dialogs As New List(Of String)
  ''' <summary>A test's own answer to a dialog; returns False to leave it to Dismiss.</summary>
  Private handler As Func(Of Form, Boolean) = Function(f) False
  ''' <summary>
  ''' Answers every modal dialog for the whole test; it has to run before OpenMain because the
  ''' MainForm constructor shows the License dialog modally.
  ''' </summary>
  Private ReadOnly replies As Timer

  Shared Sub New()
    ' Points settings, trial and log at this run's folder before any instance is built.
    Isolate()
  End Sub

  Public Sub New()
    ' xUnit builds a new instance for each test, so every test gets a fresh trial, fresh settings,
    ' two plugins and its own dialog record.
    FirstRunInTrial()
    ' No preference from an earlier test carries over.
    File.Delete(SettingsDB.SettingsFile)
    installed.Add(InstallPlugin(FolderFilePlugin))
    installed.Add(InstallPlugin(TextLibraryPlugin))
    ' Each dialog's text is recorded before the test's handler sees it; when the handler returns
    ' False, Dismiss answers the dialog the way a user would.
    replies = Answer(Sub(f)
                       dialogs.Add(DialogText(f))
                       If Not handler(f) Then Dismiss(f)
                     End Sub)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Stops the answering timer before the plugin files are removed.
    replies.Dispose()
    For Each f As String In installed
      File.Delete(f)
    Next
  End Sub

  Private Shared Sub SetSetting(ByVal key As String, ByVal value As String)
    ' Writes under the main program's section (Product), which is where the window's preferences
    ' are read.
    Call New SettingsDB().SetSetting(Product, key, value)
  End Sub

  Private Shared Function GetSetting(ByVal key As String) As String
    ' Gives an empty string for a key that was never written, so the assertions on unset keys
    ' compare with "".
    Return New SettingsDB().GetSetting(Product, key, "")
  End Function

  <Fact>
  Public Sub CheckForiPodsShowsThePlayerAndThenThatNoneIsFound()
    ' The player is mounted before OpenMain so that the start-up scan finds it and names it in the
    ' status bar.
    Using player As New MountedPlayer("Status Pod"), main As MainForm = OpenMain()
      Assert.StartsWith("Status Pod (", main.sbpiPod.Text)
      Assert.Equal("Last sync: never", main.sbpSync.Text)
      ' Unmounts the player while the window stays open; the Using block's later Dispose then does
      ' nothing, because PreferredPlayer no longer equals this drive.
      player.Dispose()
      ' The manual check has to notice that the player is gone.
      main.mnuiPodCheck.PerformClick()
      Assert.DoesNotContain("Status Pod", main.sbpiPod.Text)
      ' On a machine where someone else's player is mounted, that one is found instead.
      If Not OtherPlayerMounted() Then
        Assert.Equal("iPod not found", main.sbpiPod.Text)
        ' With no player mounted, the not-found message is the last dialog answered and Sync All
        ' is disabled.
        Assert.StartsWith("No iPod was found", dialogs.Last)
        Assert.False(main.mnuSyncAll.Enabled)
      End If
    End Using
  End Sub

  <Fact>
  Public Sub SelectPluginsUnloadsAnUncheckedPlugin()
    ' Unchecks Text Library in the plugin chooser and confirms; every other dialog falls through
    ' to Dismiss.
    handler = Function(f)
                If Not TypeOf f Is SelectPlugin Then Return False
                Dim dialog As SelectPlugin = CType(f, SelectPlugin)
                dialog.lvwPlugins.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Text Library").Checked = False
                dialog.btnOK.PerformClick()
                Return True
              End Function
    Using main As MainForm = OpenMain()
      ' LoadedPlugins opens each group button in turn and collects the BasePlugin tags of its list
      ' items.
      Assert.Contains("Text Library", LoadedPlugins(main).Select(Function(p) p.Caption))
      main.mnuPluginSelection.PerformClick()
      Dim captions As List(Of String) = LoadedPlugins(main).Select(Function(p) p.Caption).ToList
      Assert.DoesNotContain("Text Library", captions)
      Assert.Contains("Folder/File Copy", captions)
    End Using
    ' The choice is stored in the Plugins section under the plugin class's full name, as the
    ' string False.
    Assert.Equal("False", New SettingsDB().GetSetting("Plugins", "Galsato.Mark.Springfield.Plugins.TextLibraryPlugin.TextLibrary", ""))
  End Sub

  <Fact>
  Public Sub UnregisteredCopyPastItsTrialLoadsOnlyThreePlugins()
    ' Replaces the trial flag that FirstRunInTrial set, turning this into a copy past its trial;
    ' IsRegistered stays as it was computed.
    AppMain.IsTrial = False
    ' With Music Listing and RSS added, four plugins are installed, one more than the three such a
    ' copy loads.
    installed.Add(InstallPlugin(MusicListingPlugin))
    installed.Add(InstallPlugin(RSSNewsPlugin))
    Using main As MainForm = OpenMain()
      Assert.Equal(3, LoadedPlugins(main).Count)
    End Using
    ' The limit is reported in a dialog whose text mentions it.
    Assert.Contains(dialogs, Function(t) t.Contains("loads only three plugins"))
  End Sub

  <Fact>
  Public Sub PluginSettingsListsThePluginsWithSettingsAndOkSavesThePageLastShown()
    ' RSS is installed so that the Settings dialog has a second plugin page to switch to.
    installed.Add(InstallPlugin(RSSNewsPlugin))
    Dim listed As List(Of String) = Nothing
    handler = Function(f)
                If Not TypeOf f Is Settings Then Return False
                Dim dialog As Settings = CType(f, Settings)
                ' Captured before any selection changes; Text Library must not appear in this
                ' list.
                listed = dialog.lvwPlugins.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList
                ' Folder/File Copy, then RSS, then Folder/File Copy again: this checks that
                ' switching back works and that OK saves the page shown last.
                For Each page As String In {"Folder/File Copy", "RSS News Feeds", "Folder/File Copy"}
                  dialog.lvwPlugins.Items.Cast(Of ListViewItem).First(Function(i) i.Text = page).Selected = True
                Next
                ' Sets the first CheckBox on the page now shown; the final assertion finds it
                ' stored as RemoveMissingFiles in the FolderFile section.
                Find(Of CheckBox)(dialog.pnlSettings.Controls(0)).First.Checked = True
                dialog.btnOK.PerformClick()
                Return True
              End Function
    Using main As MainForm = OpenMain()
      main.mnuPluginSettings.PerformClick()
    End Using
    Assert.Contains("Folder/File Copy", listed)
    Assert.DoesNotContain("Text Library", listed)
    Assert.Equal("True", New SettingsDB().GetSetting("FolderFile", "RemoveMissingFiles", ""))
  End Sub

  <Fact>
  Public Sub PreferencesShowTheStoredValuesAndOkSavesThemAndTheNextSync()
    ' A stored Wednesday time that the dialog has to load into its picker.
    SetSetting("SyncTimeWed", "5:30 PM")
    Dim region As Object = Nothing
    Dim wednesday As Date
    handler = Function(f)
                If Not TypeOf f Is Preferences Then Return False
                Dim dialog As Preferences = CType(f, Preferences)
                ' Values are read inside the handler because the dialog is closed once OK is
                ' clicked.
                region = dialog.cboRegion.SelectedValue
                wednesday = dialog.dtpWed.Value
                dialog.chkSyncWed.Checked = True
                dialog.chkSyncOnDock.Checked = True
                ' Turning the not-found message off is saved as the string False.
                dialog.chkDisplayiPodNotFoundMessage.Checked = False
                dialog.btnOK.PerformClick()
                Return True
              End Function
    Using main As MainForm = OpenMain()
      main.mnuPreferences.PerformClick()
      ' The status bar updates as soon as Preferences closes, without a restart.
      Assert.Equal("Dock sync on", main.sbpOnDock.Text)
      Assert.StartsWith("Next auto sync: ", main.sbpNextSync.Text)
      ' With Wednesday enabled at 5:30 PM, the next auto sync text carries that time.
      Assert.Contains("5:30 PM", main.sbpNextSync.Text)
    End Using
    Assert.Equal("en-US", region)
    ' 5:30 PM is 17:30, so the picker's hour is 17.
    Assert.Equal(17, wednesday.Hour)
    Assert.Equal("en-US", GetSetting("Culture"))
    Assert.Equal("True", GetSetting("SyncWed"))
    Assert.Equal("5:30 PM", GetSetting("SyncTimeWed"))
    Assert.Equal("False", GetSetting("DisplayiPodNotFoundMessage"))
  End Sub

  <Fact>
  Public Sub PreferencesListTheOutlookProfilesAndTheOneAlwaysUsedIsTheOneLoggedOnTo()
    ' Brings in the Outlook Notes plugin, whose tree lists the stores of the profile in use.
    installed.Add(InstallPlugin(OutlookNotePlugin))
    Dim folder As String = Microsoft.Office.Interop.Outlook.NameSpace.ProfileFolder
    ' Each profile is an XML file in this folder holding one store named after it with a Notes
    ' folder, for example Work.xml gives a Work Folders store.
    Directory.CreateDirectory(folder)
    For Each profile As String In {"Outlook", "Work"}
      File.WriteAllText(Path.Combine(folder, profile & ".xml"), $"<outlook><store name=""{profile} Folders""><folder name=""Notes"" type=""olNoteItem"" /></store></outlook>")
    Next
    Dim listed As List(Of String) = Nothing
    handler = Function(f)
                If Not TypeOf f Is Preferences Then Return False
                Dim dialog As Preferences = CType(f, Preferences)
                ' Captured inside the handler, before OK closes the dialog.
                listed = dialog.cboOutlookProfile.Items.Cast(Of String).ToList
                dialog.radProfileUse.Checked = True
                ' Selected in lower case to match the names the combo box lists.
                dialog.cboOutlookProfile.SelectedItem = "work"
                dialog.btnOK.PerformClick()
                Return True
              End Function
    ' Selects Outlook Notes and returns the texts of its tree's top-level nodes, which are the
    ' store names of the profile in use.
    Dim stores As Func(Of MainForm, IEnumerable(Of String)) = Function(main) Find(Of TreeView)(SelectPlugin(main, "My Information", "Outlook Notes")).Single.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList
    Using main As MainForm = OpenMain()
      ' The first start uses the Outlook profile, so only its store shows.
      Assert.Equal({"Outlook Folders"}, stores(main))
      main.mnuPreferences.PerformClick()
    End Using
    ' Mono's registry keeps key names in lower case.
    Assert.Equal({"outlook", "work"}, listed.OrderBy(Function(n) n))
    ' The chosen profile is saved in the lower-case form it was picked in.
    Assert.Equal("work", GetSetting("OutlookProfile"))
    ' Under the test host each assembly has its own product name (in the program they are one),
    ' so the plugin library reads these settings from its own section.
    For Each key As String In {"OutlookProfile", "OutlookProfilePrompt"}
      ' Copies each value as a string; a key that was never set is copied as an empty string.
      Call New SettingsDB().SetSetting(ProductOf(GetType(OutlookPlugin)), key, GetSetting(key))
    Next
    ' The next start opens a new Outlook session.
    GetType(OutlookPlugin).GetField("_oNS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
    ' Cleared so the last check sees only the dialogs of the second start.
    dialogs.Clear()
    Using main As MainForm = OpenMain()
      ' The second start uses the saved Work profile.
      Assert.Equal({"Work Folders"}, stores(main))
    End Using
    ' With the profile set to be used every time, the second start shows no Choose Profile dialog.
    Assert.DoesNotContain("Choose Profile", dialogs)
  End Sub

  <Fact>
  Public Sub NextAutoSyncTakesTodaysSlotAWeekLaterOnceItsTimeHasPassed()
    ' Three-letter day name, for example Wednesday gives Wed, matching keys such as SyncWed.
    Dim today As String = Date.Today.DayOfWeek.ToString.Substring(0, 3)
    SetSetting("Sync" & today, "True")
    ' Midnight has always passed once the day has begun, so today's slot is already over when the
    ' window opens.
    SetSetting("SyncTime" & today, "12:00 AM")
    Using main As MainForm = OpenMain()
      ' The slot therefore moves to the same weekday a week later; on a Monday, the text shows
      ' next Monday's date with 12:00 AM.
      Assert.Equal("Next auto sync: " & Date.Today.AddDays(7).ToShortDateString & " 12:00 AM", main.sbpNextSync.Text)
      SetSetting("Sync" & today, "False")
      ' Recomputed directly, without reopening the window, after today's day has been turned off
      ' again.
      main.DetermineNextAutoSync()
      Assert.Equal("No auto sync scheduled", main.sbpNextSync.Text)
    End Using
  End Sub

  <Fact>
  Public Sub SyncAllRunsTheIncludedPluginsAndWritesTheLastSync()
    ' RSS is installed so that one sync-capable plugin can be left out of Sync All.
    installed.Add(InstallPlugin(RSSNewsPlugin))
    Dim started As New List(Of String)
    Using player As New MountedPlayer("Sync Pod"), main As MainForm = OpenMain()
      For Each plugin As BasePlugin In LoadedPlugins(main)
        Dim caption As String = plugin.Caption
        ' Each ProgressStart records its plugin's caption, so started lists the plugins the sync
        ' ran, in order.
        AddHandler plugin.ProgressStart, Sub() started.Add(caption)
        ' Written under the plugin's Name as its section, which is where IncludeInSyncAll is read.
        If caption = "RSS News Feeds" Then Call New SettingsDB().SetSetting(plugin.Name, "IncludeInSyncAll", "False")
      Next
      ' Press goes through the toolbar's OnButtonClick, as a real click would, instead of through
      ' the menu item.
      Press(main, main.tbbSyncAll)
      ' The started list has to be exactly Folder/File Copy.
      Assert.Equal({"Folder/File Copy"}, started)
      ' The last sync is stored for each player under "LastSync " plus its name, and the status
      ' bar shows that stored value.
      Assert.Equal("Last sync: " & GetSetting("LastSync Sync Pod"), main.sbpSync.Text)
      Assert.StartsWith(Date.Now.ToShortDateString, GetSetting("LastSync Sync Pod"))
    End Using
  End Sub

  <Fact>
  Public Sub CancelDuringSyncAllStopsThePluginAndSkipsTheRest()
    installed.Add(InstallPlugin(RSSNewsPlugin))
    Dim started As New List(Of BasePlugin)
    Using player As New MountedPlayer("Cancel Pod"), main As MainForm = OpenMain()
      ' Only plugins that report CanSync are hooked.
      For Each plugin As BasePlugin In LoadedPlugins(main).Where(Function(p) p.CanSync)
        ' A local copy, so that each handler adds its own plugin.
        Dim this As BasePlugin = plugin
        AddHandler plugin.ProgressStart, Sub()
                                           started.Add(this)
                                           ' The first plugin to report progress clicks Cancel in
                                           ' the progress window; if a later plugin started too,
                                           ' started would hold more than one.
                                           If started.Count = 1 Then Application.OpenForms.OfType(Of MessageWindow).Single.btnCancel.PerformClick()
                                         End Sub
      Next
      main.mnuSyncAll.PerformClick()
      Assert.Single(started)
      ' ProgressCancelled is converted with CBool before the check.
      Assert.True(CBool(started(0).ProgressCancelled))
      ' After the cancel, the progress window is gone and the main window is enabled again.
      Assert.Empty(Application.OpenForms.OfType(Of MessageWindow))
      Assert.True(main.Enabled)
    End Using
  End Sub

  <Fact>
  Public Sub ScheduledSyncRunsSyncAllWhenItsTimeComes()
    Dim now As Date = Date.Now
    ' Drops the seconds and adds a minute, so 10:41:37 becomes 10:42:00; the slot fits the h:mm tt
    ' format and still lies ahead.
    Dim due As Date = New Date(now.Year, now.Month, now.Day, now.Hour, now.Minute, 0).AddMinutes(1)
    ' Taken from due, not today, because at 23:59:30 the slot falls at 00:00 on the next day.
    Dim day As String = due.DayOfWeek.ToString.Substring(0, 3)
    SetSetting("Sync" & day, "True")
    SetSetting("SyncTime" & day, due.ToString("h:mm tt"))
    ' The slot also asks for an eject after the sync, which the status text marks as "(then
    ' eject)".
    SetSetting("SyncEject" & day, "True")
    Using player As New MountedPlayer("Schedule Pod"), main As MainForm = OpenMain()
      Assert.Contains(due.ToString("h:mm tt") & " " & "(then eject)", main.sbpNextSync.Text)
      ' Waits up to 30 seconds past the due time for the player's LastSync setting to appear.
      Dim give As Date = due.AddSeconds(30)
      Do While GetSetting("LastSync Schedule Pod") = "" AndAlso Date.Now < give
        ' Pumps messages so the window's timer can fire while the test thread waits.
        Application.DoEvents()
        Threading.Thread.Sleep(50)
      Loop
      Assert.NotEqual("", GetSetting("LastSync Schedule Pod"))
      ' After it runs, the slot moves on to the same weekday a week later.
      Assert.Contains(due.AddDays(7).ToShortDateString, main.sbpNextSync.Text)
    End Using
  End Sub

  <Fact>
  Public Sub RemovePluginDataAsksAndThenRemovesThePluginsFiles()
    Using player As New MountedPlayer("Remove Pod"), main As MainForm = OpenMain()
      Dim plugin As BasePlugin = SelectPlugin(main, "My Information", "Folder/File Copy")
      ' The plugin keeps its files on the player in a folder named after its assembly's product
      ' name plus " Files".
      Dim folder As String = player.Drive & ProductOf(plugin.GetType) & " Files"
      Directory.CreateDirectory(folder)
      ' A file inside, so the removal has to delete a folder that is not empty.
      File.WriteAllText(Path.Combine(folder, "copied.txt"), "x")
      handler = Function(f)
                  ' Answers Yes only to the removal question; everything else goes to Dismiss.
                  If Not DialogText(f).StartsWith("Remove all") Then Return False
                  Click(f, "Yes")
                  Return True
                End Function
      main.mnuRemovePluginData.PerformClick()
      ' The question names the selected plugin's caption.
      Assert.Equal("Remove all Folder/File Copy data from the iPod?", dialogs.Last)
      Assert.False(Directory.Exists(folder))
    End Using
  End Sub

  <Fact>
  Public Sub RemoveAllDataKeepsTheFilesWhenTheUserSaysNo()
    Using player As New MountedPlayer("Keep Pod"), main As MainForm = OpenMain()
      Dim plugin As BasePlugin = SelectPlugin(main, "My Information", "Folder/File Copy")
      Dim folder As String = player.Drive & ProductOf(plugin.GetType) & " Files"
      Directory.CreateDirectory(folder)
      handler = Function(f)
                  ' Answers No this time, so nothing may be removed.
                  If Not DialogText(f).StartsWith("Remove all") Then Return False
                  Click(f, "No")
                  Return True
                End Function
      main.mnuRemoveAllData.PerformClick()
      ' Remove All names the main product in its question.
      Assert.Equal("Remove all " & Product & " data from the iPod?", dialogs.Last)
      Assert.True(Directory.Exists(folder))
    End Using
  End Sub

  <Fact>
  Public Sub EjectAndExitKeepsTheWindowWhenThePlayerCannotBeEjected()
    Using player As New MountedPlayer("Eject Pod"), main As MainForm = OpenMain()
      ' Eject is enabled while a player is mounted.
      Assert.True(main.tbbEject.Enabled)
      Press(main, main.tbbEject)
      ' After the toolbar Eject, the tray's Eject and Exit must leave the window shown and not
      ' disposed, since this player cannot be ejected.
      main.mnuNotifyEjectExit.PerformClick()
      Assert.True(main.Visible)
      Assert.False(main.IsDisposed)
    End Using
  End Sub

  <Fact>
  Public Sub ClosingWithASyncScheduledHidesToTheTrayUntilExit()
    ' Dock sync counts as a scheduled sync, so closing the window hides it to the tray instead of
    ' exiting.
    SetSetting("SyncOnDock", "True")
    Dim trayMessages As Integer = 0
    handler = Function(f)
                If Not TypeOf f Is TrayMessage Then Return False
                trayMessages += 1
                ' Ticking the box on the first notice means the second close shows none, so
                ' exactly one notice is counted.
                CType(f, TrayMessage).chkDoNotDisplay.Checked = True
                CType(f, TrayMessage).btnOK.PerformClick()
                Return True
              End Function
    Using main As MainForm = OpenMain()
      ' CloseBox sends the close command through WndProc before Close, as the window manager's
      ' close button does.
      CloseBox(main)
      Assert.False(main.Visible)
      main.mnuNotifyOpen.PerformClick()
      Assert.True(main.Visible)
      CloseBox(main)
      Assert.False(main.Visible)
      Assert.Equal(1, trayMessages)
      ' Only Exit from the tray menu really closes and disposes the window.
      main.mnuNotifyExit.PerformClick()
      Assert.True(main.IsDisposed)
    End Using
  End Sub

  <Fact>
  Public Sub TrayMenuOpensAboutAndPreferences()
    Dim preferences As Integer = 0
    ' Counts Preferences dialogs and cancels each one, so exactly one must open from the tray
    ' menu.
    handler = Function(f)
                If Not TypeOf f Is Preferences Then Return False
                preferences += 1
                CType(f, Preferences).btnCancel.PerformClick()
                Return True
              End Function
    Using main As MainForm = OpenMain()
      main.mnuNotifyAbout.PerformClick()
      ' About is not modal here, so the test finds it among the open forms and disposes it itself.
      Using about As About = Application.OpenForms.OfType(Of About).Single
        Assert.Equal("Not Registered - Trial period", about.lblRegistration.Text)
        Assert.Equal("Version 1.2.0.0", about.lblVersion.Text)
      End Using
      main.mnuNotifyPref.PerformClick()
    End Using
    Assert.Equal(1, preferences)
  End Sub

  <Fact>
  Public Sub WindowPositionAndSizeComeBackAtTheNextStart()
    ' A fixed size and place to compare against after the next start.
    Dim bounds As New Drawing.Rectangle(40, 50, 700, 450)
    Using main As MainForm = OpenMain()
      main.Bounds = bounds
      ' Leaving through Exit lets the window store its bounds before the Using block disposes it.
      main.mnuExit.PerformClick()
    End Using
    Using main As MainForm = OpenMain()
      Assert.Equal(bounds, main.Bounds)
    End Using
  End Sub

  <Fact>
  Public Sub LicenseShowsTheTrialDaysAndRefusesAWrongCode()
    Dim message As String = Nothing
    Using main As MainForm = OpenMain()
      ' Set only after OpenMain, so the License dialog shown at start still goes to Dismiss and
      ' only the one opened from the menu is filled in.
      handler = Function(f)
                  If Not TypeOf f Is License Then Return False
                  Dim dialog As License = CType(f, License)
                  message = dialog.lblMessage.Text
                  dialog.txtName.Text = "Jane Doe"
                  dialog.txtCode.Text = "1234-5678-9012-3456"
                  ' A wrong code brings up a failure message, which is recorded as a dialog before
                  ' Close is clicked.
                  dialog.btnRegister.PerformClick()
                  dialog.btnClose.PerformClick()
                  Return True
                End Function
      main.mnuLicense.PerformClick()
    End Using
    ' The trial was set up by the constructor moments before, so the time left is just under its
    ' full length.
    Assert.StartsWith("You have 14 days and 23 hours left in your trial.", message)
    Assert.StartsWith("The registration failed.", dialogs.Last)
    ' The failed attempt leaves the program unregistered.
    Assert.False(AppMain.IsRegistered)
  End Sub

  <Fact>
  Public Sub HelpContentsWithoutTheHelpFileSaysItCouldNotBeShown()
    ' The help file AppMain.Main names: Krusty.chm beside the program, which is not there.
    AppMain.AppHelp.HelpNamespace = Application.StartupPath & "\" & Product & ".chm"
    Using main As MainForm = OpenMain()
      main.mnuHelpContents.PerformClick()
    End Using
    ' The error message names the help file it could not show.
    Assert.Contains(dialogs, Function(t) t.Contains(Product & ".chm"))
  End Sub

  <Fact>
  Public Sub CheckForUpdatesNeedsARegisteredCopy()
    Using main As MainForm = OpenMain()
      main.mnuCheckForUpdates.PerformClick()
    End Using
    ' An unregistered copy in its trial is refused.
    Assert.Equal("Checking for updates needs a registered copy of " & Product & ".", dialogs.Last)
  End Sub

  <Fact>
  Public Sub iTunesNoticeKeepsItsChoicesAndDisablingDetectionReportsItCouldNot()
    handler = Function(f)
                If Not TypeOf f Is DisableiTunesSync Then Return False
                ' Both boxes are ticked and OK is clicked, so each choice is saved.
                CType(f, DisableiTunesSync).chkDoNotDisplay.Checked = True
                CType(f, DisableiTunesSync).chkDisableDetection.Checked = True
                CType(f, DisableiTunesSync).btnOK.PerformClick()
                Return True
              End Function
    Using notice As New DisableiTunesSync
      ' Shown on its own, without the main window, and it has to return OK.
      Assert.Equal(DialogResult.OK, notice.ShowDialog())
    End Using
    Assert.Equal("False", GetSetting("DisplayiTunesSyncMsg"))
    Assert.Equal("True", GetSetting("DisableiTunesiPodDetection"))
    ' Starting the window with detection turned off makes it try to disable iTunes' detection;
    ' with no iTunes registered, the attempt fails and says so.
    Using main As MainForm = OpenMain()
    End Using
    Assert.Contains(Product & " could not disable the iPod detection of iTunes.", dialogs)

    ' iTunes is found and started, but no window of its class ever opens: the start gives up.
    Dim program As String = Path.Combine(Path.GetTempPath(), "iTunes-" & Guid.NewGuid.ToString("N") & ".sh")
    ' A script that exits at once and never opens a window.
    File.WriteAllText(program, "#!/bin/sh" & vbLf)
    Process.Start("chmod", "+x " & program).WaitForExit()
    ' Registers the script as the open command of iTunes.exe, so the start finds and launches it.
    Dim command As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("applications\iTunes.exe\shell\open\command")
    command.SetValue("", """" & program & """ ""%1""")
    ' The key is removed even if the start throws, so other tests do not find an iTunes.
    Try
      Using main As MainForm = OpenMain()
      End Using
    Finally
      Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("applications\iTunes.exe")
    End Try
    ' Each of the two starts reports the failure once.
    Assert.Equal(2, dialogs.FindAll(Function(t) t = Product & " could not disable the iPod detection of iTunes.").Count)
  End Sub

End Class
