''' <summary>The start as AppMain.Main runs it inside the trial: the License dialog, then the main window.</summary>
Public Class StartTests

  Shared Sub New()
    Isolate()
  End Sub

  Public Sub New()
    ' Each test begins as a first run inside the trial.
    FirstRunInTrial()
  End Sub

  <Fact>
  Public Sub StartShowsTheLicenseThenLoadsThePluginsFolderIntoGroups()
    ' Three plugins, so that the main window shows at least two groups.
    Dim installed As String() = {InstallPlugin(FolderFilePlugin), InstallPlugin(TextLibraryPlugin), InstallPlugin(RSSNewsPlugin)}
    Dim dialogs As New List(Of Form)
    Try
      ' Every dialog is kept in order and dismissed; the timer starts before the MainForm
      ' constructor shows License, so the first dialog recorded is the License.
      Using replies As Timer = Answer(Sub(f)
                                        dialogs.Add(f)
                                        Dismiss(f)
                                      End Sub), main As New MainForm
        main.Show()
        Dim groups As List(Of String) = main.pnlPlugins.Controls.OfType(Of Button).Select(Function(b) b.Text).ToList
        Assert.Contains("My Information", groups)
        Assert.Contains("iPod Information", groups)
        ' No group gets more than one button.
        Assert.Equal(groups.Count, groups.Distinct.Count)
        ' Whichever group is open, the buttons stay in the order their groups were first seen.
        Dim buttons As List(Of Button) = main.pnlPlugins.Controls.OfType(Of Button).OrderBy(Function(b) b.TabIndex).ToList
        For Each group As Button In buttons
          group.PerformClick()
          Assert.Equal(buttons, buttons.OrderBy(Function(b) b.Top))
        Next
        ' Each plugin has to be found in the group its caption belongs to.
        Assert.Equal("Folder/File Copy", SelectPlugin(main, "My Information", "Folder/File Copy").Caption)
        Assert.Equal("Text Library", SelectPlugin(main, "iPod Information", "Text Library").Caption)
      End Using
      Assert.IsType(Of License)(dialogs.First)
    Finally
      ' The plugin files are deleted even when an assertion fails.
      For Each f As String In installed
        File.Delete(f)
      Next
    End Try
  End Sub

  <Fact>
  Public Sub PluginProgressShowsInTheMessageWindowAndItsCancelReachesThePlugin()
    Dim installed As String = InstallPlugin(FolderFilePlugin)
    Try
      ' A player has to be mounted for the plugin's sync to run.
      Using player As New MountedPlayer("Progress Pod"), replies As Timer = Answer(AddressOf Dismiss), main As New MainForm
        main.Show()
        Dim plugin As BasePlugin = SelectPlugin(main, "My Information", "Folder/File Copy")
        Dim shown As String = Nothing
        AddHandler plugin.ProgressStart, Sub(title As String, message As String, min As Integer, max As Integer, value As Integer, cancel As Boolean)
                                           Dim window As MessageWindow = Application.OpenForms.OfType(Of MessageWindow).Single
                                           ' shown is set only when the window's title, message,
                                           ' overall maximum and cancel-button flag all match what
                                           ' ProgressStart passed.
                                           If window.Title = title AndAlso window.Message = message AndAlso window.OverallProgressMax = max AndAlso window.DisplayCancelButton = cancel Then shown = title
                                           ' Cancel is clicked either way, so the sync always
                                           ' stops at its first progress report.
                                           window.btnCancel.PerformClick()
                                         End Sub
        Assert.True(main.mnuSyncPlugin.Enabled)
        main.mnuSyncPlugin.PerformClick()
        Assert.NotNull(shown)
        ' The window's cancel reaches the plugin as ProgressCancelled.
        Assert.True(CBool(plugin.ProgressCancelled))
        Assert.Empty(Application.OpenForms.OfType(Of MessageWindow))
      End Using
    Finally
      File.Delete(installed)
    End Try
  End Sub

End Class
