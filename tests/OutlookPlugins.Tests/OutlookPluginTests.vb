Imports Galsato.Mark.Springfield.CustomControls
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The Outlook plugins as the program runs them: on a form, with a player folder (trailing
''' separator, Notes/ Calendars/ Contacts/ iPod_Control/) and the Outlook stand-in's default profile.
''' </summary>
Public Class OutlookPluginTests
  Implements IDisposable

  ''' <summary>
  ''' The process id in the folder name keeps concurrent test processes from sharing config, data or
  ''' player folders.
  ''' </summary>
  Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "OutlookPluginsTests_" & Process.GetCurrentProcess.Id)
  ''' <summary>
  ''' Drive ends in a separator, so folder names are joined by plain concatenation, as in Drive
  ''' &amp; "Notes".
  ''' </summary>
  Private ReadOnly Drive As String
  Private ReadOnly Host As New Form

  ''' <summary>
  ''' The shared constructor runs once, before any test. It sets the XDG variables so that config
  ''' and data lookups following that convention land under Root, then writes the Outlook profile.
  ''' </summary>
  Shared Sub New()
    Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "cfg"))
    Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Root, "data"))
    ' Every date is relative to today, so the fixture fits whenever the tests run. Mail is from
    ' yesterday and 100 days ago, and appointments fall two days back and tomorrow.
    Dim day As Date = Date.Today
    Dim profile As String = Path.Combine(Outlook.NameSpace.ProfileFolder, "Outlook.xml")
    Directory.CreateDirectory(Path.GetDirectoryName(profile))
    ' "Standup" recurs daily for two occurrences from tomorrow 9:00, lasting 0.25 h (15 minutes).
    ' "Old meeting" is in the past, "Holidays" is empty, and "Done thing" is complete. The :s
    ' format writes sortable ISO date-times.
    File.WriteAllText(profile,
      "<outlook><store name=""Personal Folders"">" &
      "<folder name=""Inbox"" type=""olMailItem"">" &
      $"<mail subject=""Hello"" received=""{day.AddDays(-1):s}"">Hi there</mail>" &
      $"<mail subject=""Ancient"" received=""{day.AddDays(-100):s}"">Long ago</mail></folder>" &
      "<folder name=""Holidays"" type=""olAppointmentItem"" />" &
      "<folder name=""Calendar"" type=""olAppointmentItem"">" &
      $"<appointment subject=""Dentist"" location=""High St"" start=""{day.AddDays(1).AddHours(10):s}"" end=""{day.AddDays(1).AddHours(11):s}"" reminder=""15"">Bring forms</appointment>" &
      $"<appointment subject=""Standup"" start=""{day.AddDays(1).AddHours(9):s}"" end=""{day.AddDays(1).AddHours(9.25):s}"" recurEveryDays=""1"" recurCount=""2"" />" &
      $"<appointment subject=""Old meeting"" start=""{day.AddDays(-2).AddHours(9):s}"" end=""{day.AddDays(-2).AddHours(10):s}"" /></folder>" &
      "<folder name=""Tasks"" type=""olTaskItem"">" &
      $"<task subject=""Buy milk"" due=""{day.AddDays(2):s}"" status=""olTaskInProgress"" importance=""olImportanceHigh"">Semi-skimmed{vbLf}Two pints</task>" &
      "<task subject=""Done thing"" status=""olTaskComplete"" /></folder>" &
      "<folder name=""Notes"" type=""olNoteItem"">" &
      $"<note subject=""Shopping list"" modified=""{day:s}"">eggs</note></folder>" &
      "<folder name=""Ideas"" type=""olNoteItem"">" &
      $"<note subject=""Garden"" modified=""{day:s}"">plant beans</note></folder>" &
      "</store></outlook>")
  End Sub

  Public Sub New()
    ' Every file in the user data folder is deleted before each test, so settings saved by one
    ' test do not carry into the next.
    For Each f As String In Directory.GetFiles(Application.UserAppDataPath)
      File.Delete(f)
    Next
    ' The ticks give each test a player folder of its own, and the trailing separator matches the
    ' Drive & folder joins used throughout.
    Drive = Path.Combine(Root, "player" & Date.Now.Ticks) & Path.DirectorySeparatorChar
    ' Notes and Calendars are where sync output is read back, and the task test deletes Calendars
    ' to check it is recreated.
    For Each d As String In {"Notes", "Calendars", "Contacts", "iPod_Control"}
      Directory.CreateDirectory(Drive & d)
    Next
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The host form is disposed before the player folder is deleted.
    Host.Dispose()
    Directory.Delete(Drive, True)
  End Sub

  ''' <summary>Shows the plugin on a form with the player mounted, as the program adds it.</summary>
  Private Function Open(Of T As BasePlugin)(ByVal plugin As T) As T
    ' The drive and the mounted flag are set before iPodChanged, so the plugin finds a mounted
    ' player when it reacts. The host is cleared first so the Single lookups in Check and Grid see
    ' only this plugin.
    plugin.iPodDrive = Drive
    plugin.iPodMounted = True
    plugin.Dock = DockStyle.Fill
    Host.Controls.Clear()
    Host.Controls.Add(plugin)
    Host.Show()
    plugin.iPodChanged()
    Return plugin
  End Function

  ''' <summary>Ticks a folder of the store in the plugin's tree, as the user does.</summary>
  Private Function Check(ByVal plugin As BasePlugin, ByVal folder As String, Optional ByVal checked As Boolean = True) As TreeNode
    ' Single fails unless there is exactly one folder control holding exactly one tree, and
    ' exactly one node with each name.
    Dim tree As TreeView = plugin.Controls.OfType(Of OutlookFolderControl).Single.Controls.OfType(Of TreeView).Single
    Dim store As TreeNode = tree.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Personal Folders")
    store.Expand()
    Dim node As TreeNode = store.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = folder)
    ' With checked False the node is only found and returned, so its current state can be read.
    If checked Then node.Checked = True
    Return node
  End Function

  Private Function Grid(ByVal plugin As BasePlugin) As DataView
    ' The preview rows are read from the grid's DataView, for example r("subject").
    Return CType(plugin.Controls.OfType(Of DataGridEx).Single.DataSource, DataView)
  End Function

  Private Sub SetOption(ByVal plugin As BasePlugin, ByVal name As String, ByVal value As Object)
    Dim settings As PluginSettingsControl = plugin.GetSettingsControl
    Dim c As Control = settings.Controls.Find(name, True).Single
    ' Check boxes take the value as a Boolean. Any other control is treated as a NumericUpDown and
    ' takes it as a Decimal. Save then stores the page.
    If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = CBool(value) Else CType(c, NumericUpDown).Value = CDec(value)
    settings.Save()
  End Sub

  Private Function ReadAll(ByVal folder As String) As String
    ' All files under the folder are read recursively and joined, so assertions do not depend on
    ' file names or subfolders.
    Return String.Concat(Directory.GetFiles(Drive & folder, "*", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)))
  End Function

  <Fact>
  Public Sub ChosenFoldersAreKeptAcrossRuns()
    Check(Open(New OutlookCalendarPlugin.OutlookCalendar), "Calendar")
    ' A second, new instance shows Calendar ticked without being ticked itself, so the choice
    ' outlives the first instance.
    Assert.True(Check(Open(New OutlookCalendarPlugin.OutlookCalendar), "Calendar", False).Checked)
  End Sub

  <Fact>
  Public Sub CalendarPreviewListsAppointmentsInRange()
    Dim plugin = Open(New OutlookCalendarPlugin.OutlookCalendar)
    Check(plugin, "Calendar")
    ' In range are Standup tomorrow at 9:00, Dentist tomorrow at 10:00 with its location in
    ' brackets, and Standup the next day at 9:00. Old meeting is past and left out.
    Assert.Equal({"Standup", "Dentist (High St)", "Standup"}, Grid(plugin).Cast(Of DataRowView).Select(Function(r) r("subject").ToString))
  End Sub

  <Fact>
  Public Sub CalendarSyncWritesOneIcsFile()
    Dim plugin = Open(New OutlookCalendarPlugin.OutlookCalendar)
    Check(plugin, "Calendar")
    plugin.Synchronize()
    ' Exactly one Calendar_*.ics file is expected.
    Dim ics As String = File.ReadAllText(Directory.GetFiles(Drive & "Calendars", "Calendar_*.ics").Single)
    ' Splitting on the marker gives one more piece than there are events, hence the -1. The 3
    ' events are Dentist and both Standups.
    Assert.Equal(3, ics.Split({"BEGIN:VEVENT"}, StringSplitOptions.None).Length - 1)
    ' Each of the two Standup occurrences has a UID of its own, so calendars show both.
    Assert.Equal(3, ics.Split({vbCrLf}, StringSplitOptions.None).Where(Function(l) l.StartsWith("UID:")).Distinct.Count)
    Assert.Contains("SUMMARY:Dentist (High St)", ics)
    ' reminder="15" becomes a trigger fifteen minutes before the start.
    Assert.Contains("TRIGGER:-PT15M", ics)
    Assert.EndsWith("END:VCALENDAR", ics.Trim)
  End Sub

  <Fact>
  Public Sub CalendarSettingsGiveOneFilePerItemWithPastAndWithoutRecurrences()
    Dim plugin = Open(New OutlookCalendarPlugin.OutlookCalendar)
    SetOption(plugin, "chkSingleFiles", True)
    SetOption(plugin, "chkIncludePastAppointments", True)
    SetOption(plugin, "chkIncludeRecurringAppointments", False)
    Check(plugin, "Calendar")
    plugin.Synchronize()
    ' With single files, the .ics files sit under the one subfolder of Calendars, in
    ' Calendars/Personal Folders/Calendar. The count is 3: Dentist, Standup once since recurrences
    ' are off, and Old meeting since the past is included.
    Dim files As String() = Directory.GetFiles(Directory.GetDirectories(Drive & "Calendars").Single & "/Calendars/Personal Folders/Calendar", "*.ics")
    Assert.Equal(3, files.Length)
    Assert.Contains("SUMMARY:Old meeting", ReadAll("Calendars"))
  End Sub

  <Fact>
  Public Sub CalendarRemoveDataDeletesItsFiles()
    Dim plugin = Open(New OutlookCalendarPlugin.OutlookCalendar)
    Check(plugin, "Calendar")
    plugin.Synchronize()
    plugin.RemoveDataFromiPod()
    ' Removal must clear files in subfolders too, hence the recursive search.
    Assert.Empty(Directory.GetFiles(Drive & "Calendars", "*", SearchOption.AllDirectories))
  End Sub

  <Fact>
  Public Sub CalendarSyncWithNothingInRangeWritesNoFile()
    Dim plugin = Open(New OutlookCalendarPlugin.OutlookCalendar)
    ' Holidays has nothing in range, so the sync writes no file at all rather than an empty
    ' calendar.
    Check(plugin, "Holidays")
    plugin.Synchronize()
    Assert.Empty(Directory.GetFiles(Drive & "Calendars", "*", SearchOption.AllDirectories))
  End Sub

  <Fact>
  Public Sub TaskSyncMakesTheCalendarsFolderWhenMissing()
    ' Calendars is removed first; the sync has to create it before writing Tasks_*.ics.
    Directory.Delete(Drive & "Calendars")
    Dim plugin = Open(New OutlookTaskPlugin.OutlookTask)
    Check(plugin, "Tasks")
    plugin.Synchronize()
    Assert.Single(Directory.GetFiles(Drive & "Calendars", "Tasks_*.ics"))
  End Sub

  <Fact>
  Public Sub TaskSyncWritesOpenTasks()
    Dim plugin = Open(New OutlookTaskPlugin.OutlookTask)
    Check(plugin, "Tasks")
    ' Only Buy milk is listed, because Done thing is complete and completed tasks are off by
    ' default here.
    Assert.Equal({"Buy milk"}, Grid(plugin).Cast(Of DataRowView).Select(Function(r) r("subject").ToString))
    plugin.Synchronize()
    Dim ics As String = File.ReadAllText(Directory.GetFiles(Drive & "Calendars", "Tasks_*.ics").Single)
    Assert.Contains("SUMMARY:Buy milk", ics)
    ' High importance comes out as PRIORITY:1. The body's line break is written as the two
    ' characters \n, iCalendar's escape, and the line ends in CRLF.
    Assert.Contains("PRIORITY:1", ics)
    Assert.Contains("DESCRIPTION:Semi-skimmed\nTwo pints" & vbCrLf, ics)
    Assert.DoesNotContain("Done thing", ics)
  End Sub

  <Fact>
  Public Sub TaskSettingsGiveDatedFilePerTaskWithCompleted()
    Dim plugin = Open(New OutlookTaskPlugin.OutlookTask)
    SetOption(plugin, "chkSingleFiles", True)
    SetOption(plugin, "chkIncludeCompletedTasks", True)
    SetOption(plugin, "chkAppendDate", True)
    Check(plugin, "Tasks")
    plugin.Synchronize()
    ' The count is 2 because completed tasks are included, so Done thing gets a file as well.
    Assert.Equal(2, Directory.GetFiles(Directory.GetDirectories(Drive & "Calendars").Single & "/Tasks/Personal Folders/Tasks", "*.ics").Length)
    Dim tasks As String = ReadAll("Calendars")
    ' With chkAppendDate the summary is prefixed with the due date as yyMMdd and an underscore.
    ' Buy milk is due two days from today.
    Assert.Contains("SUMMARY:" & Date.Today.AddDays(2).ToString("yyMMdd") & "_Buy milk", tasks)
    Assert.Contains("SUMMARY:Done thing", tasks)
    plugin.RemoveDataFromiPod()
    Assert.Empty(Directory.GetFiles(Drive & "Calendars", "*", SearchOption.AllDirectories))
  End Sub

  <Fact>
  Public Sub NoteSyncWritesNotesOnceAndRemoveDeletesThem()
    Dim plugin = Open(New OutlookNotePlugin.OutlookNote)
    Check(plugin, "Notes")
    ' The Notes folder holds one note, Shopping list.
    Assert.Equal(1, Grid(plugin).Count)
    plugin.Synchronize()
    Assert.Contains("<TITLE>Shopping list</TITLE>" & Environment.NewLine & "eggs", ReadAll("Notes/Notes"))
    ' A fresh instance previews 0 notes after the sync, so notes already on the player are not
    ' listed again.
    Assert.Equal(0, Grid(Open(New OutlookNotePlugin.OutlookNote)).Count)
    ' A ticked folder that can no longer be opened leaves the notes it gave on the player.
    plugin = Open(New OutlookNotePlugin.OutlookNote)
    Check(plugin, "Ideas")
    Call New SettingsDB().SetSetting("Outlook Notes", "NotesFailMessage", "false")
    Dim profile As String = Path.Combine(Outlook.NameSpace.ProfileFolder, "Outlook.xml")
    Dim saved As String = File.ReadAllText(profile)
    ' The profile is changed only for this sync and restored in Finally, so later tests read the
    ' original profile.
    File.WriteAllText(profile, saved.Replace("<folder name=""Notes""", "<folder id=""moved"" name=""Notes"""))
    Try
      plugin.Synchronize()
    Finally
      File.WriteAllText(profile, saved)
    End Try
    ' Both the earlier Notes note and the new Ideas note end up under Notes/Notes.
    Assert.Contains("eggs", ReadAll("Notes/Notes"))
    Assert.Contains("plant beans", ReadAll("Notes/Notes"))
    plugin.RemoveDataFromiPod()
    ' RemoveDataFromiPod deletes the Notes/Notes folder itself, not only its files.
    Assert.False(Directory.Exists(Drive & "Notes/Notes"))
  End Sub

  <Fact>
  Public Sub MailSyncWritesRecentMailAsDatedNotes()
    Dim plugin = Open(New OutlookMailPlugin.OutlookMail)
    ' 30 past days take in yesterday's Hello and leave out Ancient, from 100 days ago.
    SetOption(plugin, "nudPastDays", 30)
    SetOption(plugin, "chkAppendDate", True)
    Check(plugin, "Inbox")
    Assert.Equal({"Hello"}, Grid(plugin).Cast(Of DataRowView).Select(Function(r) r("subject").ToString))
    plugin.Synchronize()
    Dim notes As String = ReadAll("Notes/Mail")
    ' The title is prefixed with the received date as yyMMdd, and the body follows on the next
    ' line.
    Assert.Contains("<TITLE>" & Date.Today.AddDays(-1).ToString("yyMMdd") & "_Hello</TITLE>" & Environment.NewLine & "Hi there", notes)
    Assert.DoesNotContain("Ancient", notes)
    plugin.RemoveDataFromiPod()
    Assert.False(Directory.Exists(Drive & "Notes/Mail"))
  End Sub

End Class
