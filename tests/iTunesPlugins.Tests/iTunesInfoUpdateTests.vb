Imports Galsato.Mark.Springfield.Plugins.iTunesInfoUpdatePlugin

Public Class iTunesInfoUpdateTests
  Inherits PluginTest

  ''' <summary>
  ''' Select All ticks every song. Without it, the update has nothing to work on.
  ''' </summary>
  Private Function OpenWithAllTicked() As iTunesInfoUpdate
    Dim plugin As iTunesInfoUpdate = Open(New iTunesInfoUpdate)
    Dialogs.Named(Of Button)(plugin, "btnSelectAll").PerformClick()
    Return plugin
  End Function

  ''' <summary>Answers the Parameters dialog: the Library playlist and the values to update.</summary>
  Private Shared Function Choose(ByVal ParamArray values() As String) As Action(Of Form)
    Return Sub(f)
             ' The update runs against the "Library" playlist, and then only the named value boxes
             ' are ticked.
             Dialogs.Named(Of ComboBox)(f, "cboPlaylist").SelectedItem = "Library"
             For Each name As String In values
               Dialogs.Named(Of CheckBox)(f, name).Checked = True
             Next
             Dialogs.Named(Of Button)(f, "btnOK").PerformClick()
           End Sub
  End Function

  <Fact>
  Public Sub UpdateCopiesRatingPlayCountAndDateToTracksOfSameNameAlbumAndArtist()
    ' Tracks 1 and 2 differ only in album, so only track 1 should receive values, while track 3
    ' keeps its own.
    WriteLibrary(Track(1, "Morning Tide", "Harbour Lights", "Salt"), Track(2, "Morning Tide", "Harbour Lights", "Salt (Live)"), Track(3, "Grid Lines", "Copper Static", "Signal"))
    Dim plugin As iTunesInfoUpdate = OpenWithAllTicked()
    ' There is one handler for each expected dialog: the parameters, the Yes confirmation and the
    ' OK on the finish message.
    Using d As New Dialogs(Choose("chkRating", "chkPlaycount", "chkLastPlayed"), Dialogs.Press("Yes"), Dialogs.Press("OK"))
      plugin.CustomButton1Clicked()
      ' The finish message must be the last dialog shown.
      Assert.Equal(AppText(GetType(iTunesInfoUpdate), "MSG_FINISHED"), d.Seen.Last)
    End Using
    Dim tracks As List(Of XElement) = Library.Elements("track").ToList
    Assert.Equal({"80", "12", "2006-03-14T08:15:00"}, {tracks(0).@rating, tracks(0).@playedcount, tracks(0).@playeddate})
    Assert.Equal({"0", "0"}, {tracks(1).@rating, tracks(1).@playedcount})
    Assert.Equal({"40", "3"}, {tracks(2).@rating, tracks(2).@playedcount})
  End Sub

  <Fact>
  Public Sub OnlyTheCheckedValuesAreUpdated()
    WriteLibrary(Track(1, "Morning Tide", "Harbour Lights", "Salt"))
    Dim plugin As iTunesInfoUpdate = OpenWithAllTicked()
    Using New Dialogs(Choose("chkPlaycount"), Dialogs.Press("Yes"), Dialogs.Press("OK"))
      plugin.CustomButton1Clicked()
    End Using
    Dim t As XElement = Library.Element("track")
    ' Only the play count is written; rating stays "0" and there is no playeddate attribute at
    ' all.
    Assert.Equal({"0", "12", Nothing}, {t.@rating, t.@playedcount, t.@playeddate})
  End Sub

  <Fact>
  Public Sub NoSongTickedGivesItsMessage()
    ' No song is ticked here, so the run must stop at its message.
    Dim plugin As iTunesInfoUpdate = Open(New iTunesInfoUpdate)
    Using d As New Dialogs(Dialogs.Press("OK"))
      plugin.CustomButton1Clicked()
      Assert.Equal({AppText(GetType(iTunesInfoUpdate), "MSG_NO_SONGS_SELECTED")}, d.Seen)
    End Using
  End Sub

  <Fact>
  Public Sub NoValueCheckedKeepsTheDialogOpenWithItsMessage()
    WriteLibrary(Track(1, "Morning Tide", "Harbour Lights", "Salt"))
    Dim before As String = File.ReadAllText(LibraryFile)
    Dim plugin As iTunesInfoUpdate = OpenWithAllTicked()
    Dim parameters As Form = Nothing
    ' The first handler keeps the Parameters form and confirms it with nothing checked.
    Using d As New Dialogs(Sub(f)
                             parameters = f
                             Choose()(f)
                           End Sub, Sub(f)
                                      ' The second handler dismisses the message and then closes
                                      ' the Parameters form, which is still open, to end the run.
                                      Dialogs.Press("OK")(f)
                                      Dialogs.Press("Close")(parameters)
                                    End Sub)
      plugin.CustomButton1Clicked()
      ' The message is the second dialog seen, after the Parameters form.
      Assert.Equal(AppText(GetType(iTunesInfoUpdate), "NO_VALUES_CHECKED"), d.Seen(1))
    End Using
    ' The library file must be unchanged, byte for byte.
    Assert.Equal(before, File.ReadAllText(LibraryFile))
  End Sub

  <Fact>
  Public Sub WithoutAniTunesLibraryTheDialogSaysSo()
    Dim plugin As iTunesInfoUpdate = OpenWithAllTicked()
    Using d As New Dialogs
      plugin.CustomButton1Clicked()
      Assert.Contains(AppText(GetType(iTunesInfoUpdate), "MSG_NO_ITUNES"), d.Seen)
    End Using
    ' The plugin must not create a library file when none exists.
    Assert.False(File.Exists(LibraryFile))
  End Sub
End Class
