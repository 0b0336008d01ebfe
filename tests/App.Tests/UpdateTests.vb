''' <summary>
''' Check for Updates, run behind its registration check, against the web stand-in's list of
''' plugin versions, reached through the program's proxy setting.
''' </summary>
Public Class UpdateTests
  Implements IDisposable

  Private Const WeatherPlugin As String = "Galsato.Mark.Springfield.Plugins.WeatherChannelPlugin.dll"
  ''' <summary>
  ''' Each instance gets its own folder of served plugin files under Root; the "N" format gives 32
  ''' hex digits with no hyphens, so no two tests share a folder.
  ''' </summary>
  Private ReadOnly served As String = Path.Combine(Root, "served" & Guid.NewGuid().ToString("N"))
  ''' <summary>
  ''' Downloads land in this folder beside the program; the second test checks that files appear
  ''' here and then leave it at the next start.
  ''' </summary>
  Private ReadOnly updates As String = Path.Combine(Application.StartupPath, "Updates")
  Private ReadOnly server As Process
  ''' <summary>
  ''' One "name|status|usable" string per listed plugin, filled by the dialog handlers and checked
  ''' by the asserts.
  ''' </summary>
  Private ReadOnly rows As New List(Of String)

  Shared Sub New()
    Isolate()
  End Sub

  Public Sub New()
    FirstRunInTrial()
    ' Settings left by an earlier test are dropped before the proxy rows below are written.
    File.Delete(SettingsDB.SettingsFile)
    Directory.CreateDirectory(served)
    Dim rss As String = Path.Combine(RepoRoot(), "bin", "Plugins", RSSNewsPlugin)
    File.Copy(rss, Path.Combine(served, RSSNewsPlugin))
    ' The list also names a weather plugin that needs a later program; its file just has to be there.
    File.Copy(rss, Path.Combine(served, WeatherPlugin))
    ' With port 0 the server picks a free port itself and prints it; the process is stopped again
    ' in Dispose.
    server = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(RepoRoot(), "stubs", "web", "server.py") & """ --port 0 --plugins """ & served & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
    ' ReadLine blocks until the server prints its first line, and the second space-separated word
    ' of it is the port, so "serving 45123" gives "45123"; the proxy is only set once that line
    ' exists.
    Dim port As String = server.StandardOutput.ReadLine().Split(" "c)(1)
    Dim settings As New SettingsDB
    settings.SetSetting("Proxy", "ProxyUsed", "True")
    settings.SetSetting("Proxy", "ProxyAddress", "127.0.0.1")
    settings.SetSetting("Proxy", "ProxyPort", port)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' WaitForExit makes sure the server is gone before the next test starts its own, and ProxyUsed
    ' is reset so later code is not sent to a closed port.
    server.Kill()
    server.WaitForExit()
    Call New SettingsDB().SetSetting("Proxy", "ProxyUsed", "False")
  End Sub

  ''' <summary>Lists the offered plugins (name, new or update, usable), ticks them all and downloads.</summary>
  Private Sub TakeAll(ByVal f As Form)
    ' Any other form, such as a message box from the download, is handed to Dismiss.
    If Not TypeOf f Is CheckForUpdates Then
      Dismiss(f)
      Return
    End If
    Dim dialog As CheckForUpdates = CType(f, CheckForUpdates)
    For Each item As ListViewItem In dialog.lvwItems.Items
      rows.Add(item.SubItems(4).Text & "|" & item.SubItems(2).Text & "|" & item.SubItems(3).Text)
      item.Checked = True
    Next
    ' Download runs with every row ticked, and Close then ends the dialog so the test can carry
    ' on.
    dialog.btnDownload.PerformClick()
    dialog.btnClose.PerformClick()
  End Sub

  <Fact>
  Public Sub CheckVersionsOffersUpdatesAndNewPluginsAndMarksThoseNeedingALaterProgram()
    ' With the RSS plugin already installed it is offered as Update; the next test deletes it, and
    ' there it is offered as New.
    Dim installed As String = InstallPlugin(RSSNewsPlugin)
    Try
      Using replies As Timer = Answer(Sub(f)
                                        If TypeOf f Is CheckForUpdates Then
                                          rows.AddRange(CType(f, CheckForUpdates).lvwItems.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(4).Text & "|" & i.SubItems(2).Text & "|" & i.SubItems(3).Text))
                                          CType(f, CheckForUpdates).btnClose.PerformClick()
                                        Else
                                          Dismiss(f)
                                        End If
                                      End Sub), check As New CheckForUpdates
        check.CheckVersions()
      End Using
      ' Rows are sorted before the compare, so the order of the list does not matter.
      Assert.Equal({"RSS News Feeds|Update|OK", "Weather Forecasts|New|App Upgrade Required"}, rows.OrderBy(Function(r) r))
    Finally
      File.Delete(installed)
    End Try
  End Sub

  <Fact>
  Public Sub DownloadedUpdatesGoIntoPluginsAtTheNextStart()
    Dim plugin As String = Path.Combine(Application.StartupPath, "Plugins", RSSNewsPlugin)
    ' With the plugin gone from Plugins, it is offered as New.
    File.Delete(plugin)
    Try
      Using replies As Timer = Answer(AddressOf TakeAll), check As New CheckForUpdates
        check.CheckVersions()
      End Using
      Assert.Contains("RSS News Feeds|New|OK", rows)
      Assert.True(File.Exists(Path.Combine(updates, RSSNewsPlugin)))
      ' The weather plugin is ticked too but is not downloaded, since it needs a later program.
      Assert.False(File.Exists(Path.Combine(updates, WeatherPlugin)))
      ' The empty Using block opens MainForm once and closes it; that start is what moves the
      ' download from Updates into Plugins.
      Using replies As Timer = Answer(AddressOf Dismiss), main As MainForm = OpenMain()
      End Using
      Assert.True(File.Exists(plugin))
      Assert.False(File.Exists(Path.Combine(updates, RSSNewsPlugin)))
    Finally
      File.Delete(plugin)
      File.Delete(Path.Combine(updates, RSSNewsPlugin))
    End Try
  End Sub

End Class
