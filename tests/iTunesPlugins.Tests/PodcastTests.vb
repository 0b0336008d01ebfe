Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.PodcastPlugin

''' <summary>
''' Podcasts with a file:// feed of three items (two MP3 enclosures, one without audio), the
''' downloads in a fresh podcast folder and the iTunes playlist "Test Podcasts".
''' </summary>
Public Class PodcastTests
  Inherits PluginTest

  ''' <summary>
  ''' The tick count makes the folder name new for every test instance, so Downloads starts empty
  ''' and files from earlier runs never count.
  ''' </summary>
  Private ReadOnly PodcastDir As String = Path.Combine(Root, "pods" & Date.Now.Ticks)

  ''' <summary>
  ''' The settings are written before any test opens a Podcast, so each plugin downloads into
  ''' PodcastDir and fills the "Test Podcasts" playlist.
  ''' </summary>
  Public Sub New()
    Dim settings As New SettingsDB
    settings.SetSetting("Podcast", "PodcastDirectory", PodcastDir)
    settings.SetSetting("Podcast", "PlaylistName", "Test Podcasts")
  End Sub

  ''' <summary>An MP3 file with an ID3v2.3 title, artist and album when a title is given.</summary>
  Private Shared Function Mp3(ByVal name As String, Optional ByVal title As String = Nothing) As String
    Dim bytes As New List(Of Byte)
    If title IsNot Nothing Then
      For Each frame As String() In {({"TIT2", title}), ({"TPE1", "Show Host"}), ({"TALB", "Test Show"})}
        bytes.AddRange(Text.Encoding.ASCII.GetBytes(frame(0)))
        ' Each frame gets four size bytes with only the lowest one set, then two flag bytes, then
        ' a zero byte before the text; that byte is the +1 in the size. A title over 254
        ' characters overflows CByte.
        bytes.AddRange({0, 0, 0, CByte(frame(1).Length + 1), 0, 0, 0})
        bytes.AddRange(Text.Encoding.ASCII.GetBytes(frame(1)))
      Next
      ' The header's last byte holds the size of all frames. For "Episode One Audio" the frames
      ' are 28 + 20 + 20 = 68 bytes, so the size must stay under 256.
      bytes.InsertRange(0, {&H49, &H44, &H33, 3, 0, 0, 0, 0, 0, CByte(bytes.Count)})
    End If
    ' The 2048 bytes of &HFF follow any tag. Untitled files are only these bytes, which matches
    ' ep2's length="2048" in the feed.
    bytes.AddRange(Enumerable.Repeat(CByte(&HFF), 2048))
    Dim file As String = Path.Combine(Root, "media", name)
    Directory.CreateDirectory(Path.GetDirectoryName(file))
    IO.File.WriteAllBytes(file, bytes.ToArray)
    Return New Uri(file).AbsoluteUri
  End Function

  ''' <summary>
  ''' The first item is dated two days back and the second one day back, in "r" (RFC 1123) form. The
  ''' third item has no enclosure, so it should give a note but no download.
  ''' </summary>
  Private Shared Function ShowFeed(Optional ByVal name As String = "feed.xml") As String
    Dim feed As XElement =
      <rss version="2.0"><channel><title>Test Show</title><description>About the show</description>
        <item><title>Episode One</title><author>Show Host</author><description>The first one</description>
          <pubDate><%= Date.UtcNow.AddDays(-2).ToString("r") %></pubDate>
          <enclosure url=<%= Mp3("ep1.mp3", "Episode One Audio") %> length="2078" type="audio/mpeg"/></item>
        <item><title>Episode Two</title><pubDate><%= Date.UtcNow.AddDays(-1).ToString("r") %></pubDate>
          <enclosure url=<%= Mp3("ep2.mp3") %> length="2048" type="audio/mpeg"/></item>
        <item><title>Show Notes Only</title><description>No audio this week</description></item>
      </channel></rss>
    ' The name parameter lets a second feed file, such as other.xml, sit beside the first.
    Dim file As String = Path.Combine(Root, name)
    feed.Save(file)
    Return New Uri(file).AbsoluteUri
  End Function

  ''' <summary>Adds a feed through the Add button and its Edit dialog.</summary>
  Private Shared Sub AddFeed(ByVal plugin As Podcast, ByVal description As String, ByVal url As String)
    ' The handler is registered before the click, so it fills in and confirms the Edit dialog that
    ' AddButtonClicked opens.
    Using New Dialogs(FillEdit(description, url))
      plugin.AddButtonClicked()
    End Using
  End Sub

  ''' <summary>
  ''' The same handler answers the Edit dialog for both Add and Edit.
  ''' </summary>
  Private Shared Function FillEdit(ByVal description As String, ByVal url As String) As Action(Of Form)
    Return Sub(f)
             Dialogs.Named(Of TextBox)(f, "txtDescription").Text = description
             Dialogs.Named(Of TextBox)(f, "txtURL").Text = url
             Dialogs.Press("OK")(f)
           End Sub
  End Function

  Private Function OpenWithShow() As Podcast
    Dim plugin As Podcast = Open(New Podcast)
    AddFeed(plugin, "Test Show", ShowFeed())
    Return plugin
  End Function

  Private Shared Sub Sync(ByVal plugin As Podcast)
    Using d As New Dialogs
      plugin.Synchronize()
      ' Seen must be empty, so a sync that shows any dialog fails the test.
      Assert.Empty(d.Seen)
    End Using
  End Sub

  Private Shared Function Feeds() As IEnumerable(Of String)
    Dim ds As New DataSet
    ds.ReadXml(Path.Combine(Application.UserAppDataPath, "Podcast.xml"))
    ' Rows from the first table are joined as "description url", so one comparison checks both
    ' columns of each saved feed.
    Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("description").ToString & " " & r("url").ToString)
  End Function

  Private Function Downloads() As IEnumerable(Of String)
    ' The folder exists only once something has been downloaded, so a missing folder means no
    ' downloads.
    If Not Directory.Exists(PodcastDir) Then Return {}
    ' Names are sorted so the comparisons do not depend on the order of the file system.
    Return Directory.GetFiles(PodcastDir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f)
  End Function

  Private Function Notes() As IEnumerable(Of String)
    ' The Drive prefix is stripped, giving paths such as Notes\Podcasts\Test Show\Episode One.txt.
    Return Directory.GetFiles(Drive & "Notes", "*.txt", SearchOption.AllDirectories).Select(Function(f) f.Substring(Drive.Length)).OrderBy(Function(f) f)
  End Function

  <Fact>
  Public Sub FeedsAreAddedEditedAndRemoved()
    Dim plugin As Podcast = Open(New Podcast)
    Dim url As String = ShowFeed(), other As String = ShowFeed("other.xml")
    AddFeed(plugin, "Test Show", url)
    Assert.Equal({"Test Show " & url}, Feeds)
    Dim list As ListView = Dialogs.Named(Of ListView)(plugin, "lvwItems")
    ' Edit and Remove act on the selected row, so the row is selected first.
    list.Items(0).Selected = True
    Using New Dialogs(FillEdit("Renamed Show", other))
      plugin.EditButtonClicked()
    End Using
    Assert.Equal({"Renamed Show " & other}, Feeds)
    ' The row is selected again before Remove, rather than relying on the selection surviving the
    ' edit.
    list.Items(0).Selected = True
    ' Yes answers the confirmation that Remove asks for.
    Using New Dialogs(Dialogs.Press("Yes"))
      plugin.RemoveButtonClicked()
    End Using
    Assert.Empty(Feeds)
  End Sub

  <Fact>
  Public Sub PreviewListsTheEpisodesNotYetSynchronized()
    Dim plugin As Podcast = OpenWithShow()
    Dim preview As ListView = Dialogs.Named(Of ListView)(plugin, "lvwPreview")
    Dialogs.Named(Of ListView)(plugin, "lvwItems").Items(0).Selected = True
    ' Column 1 holds the item title, and the item without audio is listed too.
    Assert.Equal({"Episode One", "Episode Two", "Show Notes Only"}, preview.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
  End Sub

  <Fact>
  Public Sub SyncDownloadsNewEpisodesIntoTheiTunesPlaylistAndWritesNotesOnce()
    WriteLibrary()
    Dim plugin As Podcast = OpenWithShow()
    Sync(plugin)
    ' After a second sync there must still be one file per enclosure and one note per item, so
    ' nothing is fetched or written twice.
    Sync(plugin)
    Assert.Equal({"ep1.mp3", "ep2.mp3"}, Downloads)
    Dim tracks As List(Of XElement) = Library.Elements("track").ToList
    ' ep1 takes its name from its tag rather than from the item title. The untagged ep2 falls back
    ' to its file name.
    Assert.Equal({"Episode One Audio", "ep2"}, tracks.Select(Function(t) t.@name))
    Assert.Equal({"Show Host", "Test Show"}, {tracks(0).@artist, tracks(0).@album})
    ' The playlist must hold exactly the library's tracks, in the same order.
    Assert.Equal(tracks.Select(Function(t) t.@id), PlaylistItems("Test Podcasts"))
    Dim folder As String = Path.Combine("Notes", "Podcasts", "Test Show")
    Assert.Equal({"Episode One.txt", "Episode Two.txt", "Show Notes Only.txt"}.Select(Function(n) Path.Combine(folder, n)), Notes)
    Dim note As String = File.ReadAllText(Path.Combine(Drive & folder, "Episode One.txt"))
    Assert.Contains("By: Show Host", note)
    Assert.Contains("<A HREF=""ipod:music?playlist=Test Podcasts&song=Episode One Audio"">Listen</A>", note)
  End Sub

  <Fact>
  Public Sub RetentionDeletesEpisodesOlderThanItsDaysAndZeroKeepsThem()
    WriteLibrary()
    Sync(OpenWithShow())
    Dim history As String = Path.Combine(Application.UserAppDataPath, "Podcast History.xml")
    Dim ds As New DataSet
    ds.ReadXml(history, XmlReadMode.ReadSchema)
    For Each row As DataRow In ds.Tables(0).Rows
      ' Every download is dated back five days, so a retention of 0 keeps them and a retention of
      ' 3 deletes them, since 5 > 3.
      row("downloaddate") = Date.Today.AddDays(-5)
    Next
    ds.WriteXml(history, XmlWriteMode.WriteSchema)
    Dim settings As New SettingsDB
    settings.SetSetting("Podcast", "RetentionDays", "0")
    ' Each retention setting is tested with a newly opened plugin, so the setting is read afresh.
    Sync(Open(New Podcast))
    Assert.Equal(2, Downloads.Count)
    settings.SetSetting("Podcast", "RetentionDays", "3")
    Sync(Open(New Podcast))
    Assert.Empty(Downloads)
    ' Deleted episodes must also leave the playlist.
    Assert.Empty(PlaylistItems("Test Podcasts"))
  End Sub

  <Fact>
  Public Sub BookmarkableEpisodesAreAddedAsM4bFiles()
    WriteLibrary()
    Call New SettingsDB().SetSetting("Podcast", "MakeBookmarkable", "True")
    Sync(OpenWithShow())
    ' With MakeBookmarkable set, the downloads are stored as .m4b files instead of .mp3.
    Assert.Equal({"ep1.m4b", "ep2.m4b"}, Downloads)
    Dim inPlaylist As IEnumerable(Of String) = PlaylistItems("Test Podcasts")
    Dim locations = Library.Elements("track").Where(Function(t) inPlaylist.Contains(t.@id)).Select(Function(t) Path.GetFileName(t.@location))
    Assert.Equal({"ep1.m4b", "ep2.m4b"}, locations)
    ' The library's encoder attribute reads "AAC" after the bookmarkable conversion.
    Assert.Equal("AAC", Library.@encoder)
  End Sub

  <Fact>
  Public Sub RemoveDataDeletesNotesDownloadsAndPlaylistTracks()
    WriteLibrary()
    Dim plugin As Podcast = OpenWithShow()
    Sync(plugin)
    ' This runs after a sync, so there are notes, files and tracks to remove.
    plugin.RemoveDataFromiPod()
    Assert.Empty(Notes)
    Assert.Empty(Downloads)
    Assert.Empty(PlaylistItems("Test Podcasts"))
    Assert.Empty(Library.Elements("track"))
  End Sub

  <Fact>
  Public Sub WithoutiTunesEpisodesAreDownloadedOnlyWhenTheUserAgrees()
    ' WriteLibrary is not called, so no iTunes library exists here.
    Dim plugin As Podcast = OpenWithShow()
    Using d As New Dialogs(Dialogs.Press("No"))
      plugin.Synchronize()
      ' The message text is formatted with CrLf, and it is the only dialog shown.
      Assert.Equal({String.Format(AppText(GetType(Podcast), "MSG_NO_ITUNES"), ControlChars.CrLf)}, d.Seen)
    End Using
    ' Answering No downloads nothing.
    Assert.Empty(Downloads)
    Using New Dialogs(Dialogs.Press("Yes"))
      plugin.Synchronize()
    End Using
    Assert.Equal({"ep1.mp3", "ep2.mp3"}, Downloads)
    ' Answering Yes downloads the files but writes no notes and creates no library file.
    Assert.Empty(Notes)
    Assert.False(File.Exists(LibraryFile))
  End Sub

  <Fact>
  Public Sub SettingsAndiTunesSettingsAreSaved()
    Dim control As PluginSettingsControl = Open(New Podcast).GetSettingsControl
    ' These values live in a second dialog that the btniTunes button opens from the settings
    ' control.
    Using New Dialogs(Sub(f)
                        Dialogs.Named(Of TextBox)(f, "txtPlaylist").Text = "My Casts"
                        Dialogs.Named(Of NumericUpDown)(f, "nudRetention").Value = 7
                        Dialogs.Named(Of CheckBox)(f, "chkConvertToBookmarkable").Checked = True
                        Dialogs.Press("OK")(f)
                      End Sub)
      Dialogs.Named(Of Button)(control, "btniTunes").PerformClick()
    End Using
    Dialogs.Named(Of CheckBox)(control, "chkImportIntoiTunes").Checked = False
    ' The padded path must be saved trimmed, as "/tmp/casts".
    Dialogs.Named(Of TextBox)(control, "txtPodcastDir").Text = " /tmp/casts "
    control.Save()
    Dim settings As New SettingsDB
    Assert.Equal({"My Casts", "7", "True", "False", "/tmp/casts"},
                 {"PlaylistName", "RetentionDays", "MakeBookmarkable", "UseiTunes", "PodcastDirectory"}.Select(Function(k) settings.GetSetting("Podcast", k, Nothing)))
  End Sub
End Class
