Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.RSSNewsPlugin

<Collection("web")>
Public Class RSSNewsTests
  ''' <summary>
  ''' The feed list and its history are both deleted, so a history from another test cannot hold
  ''' back this test's notes.
  ''' </summary>
  Private ReadOnly ui As New Ui("RSS News.xml", "RSS News History.xml")
  Private ReadOnly plugin As RSSNews = ui.Host(New RSSNews)

  ''' <summary>
  ''' Fills the Edit dialog that Add or Edit opens and presses OK.
  ''' </summary>
  Private Sub Feed(ByVal action As Action, ByVal name As String, ByVal url As String, ByVal fullStory As Boolean)
    ui.Run(action, Sub(f)
                     Dim edit As Edit = CType(f, Edit)
                     edit.Description = name
                     edit.URL = url
                     edit.GetFullStory = fullStory
                     Ui.Ok(edit)
                   End Sub)
  End Sub

  Private Function Feeds() As ListView
    Return Ui.Find(Of ListView)(plugin, "lvwFeeds")
  End Function

  <Fact>
  Public Sub FeedIsAddedEditedAndRemoved()
    Feed(AddressOf plugin.AddButtonClicked, "World", "http://news.example.com/rss/world.xml", False)
    Feeds().Items(0).Selected = True
    Feed(AddressOf plugin.EditButtonClicked, "Science", "http://news.example.com/rss/science.xml", True)
    ' Skip(2) drops the first two sub-items, leaving name, address and the full-story flag shown
    ' as "True".
    Assert.Equal({"Science", "http://news.example.com/rss/science.xml", "True"}, Feeds().Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(2).Select(Function(s) s.Text))

    Feeds().Items(0).Selected = True
    ui.Run(AddressOf plugin.RemoveButtonClicked)
    Assert.Equal("Remove the news feed ""Science""?", ui.Boxes.Single())
    Assert.Empty(Feeds().Items)
  End Sub

  <Fact>
  Public Sub SuggestedFeedsAddTheCheckedOnes()
    ' The first custom button opens the list of suggested feeds, and rows 1 and 2 are ticked
    ' there.
    ui.Run(AddressOf plugin.CustomButton1Clicked, Sub(f)
                                                    Dim list As ListView = Ui.Find(Of ListView)(f, "lvwItems")
                                                    list.Items(1).Checked = True
                                                    list.Items(2).Checked = True
                                                    Ui.Ok(f)
                                                  End Sub)
    Assert.Equal({"Daily Courier: Science", "Gadget Bench"}, Feeds().Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
  End Sub

  <Fact>
  Public Sub PreviewListsTheFeedsNewItems()
    Feed(AddressOf plugin.AddButtonClicked, "Gadgets", "http://tech.example.org/feeds/latest.rss", False)
    Feeds().Items(0).Selected = True
    Dim items As ListView = Ui.Find(Of ListView)(plugin, "lvwNews")
    Assert.Equal(3, items.Items.Count)
    Assert.Equal("Hands on: a pocket music player with a week of battery", items.Items(0).SubItems(1).Text)
    ' A Date built this way has an unspecified kind, which ToLocalTime treats as UTC; the "g"
    ' pattern of the current culture then gives the expected text in any time zone.
    Assert.Equal(New Date(2026, 12, 15, 12, 0, 0).ToLocalTime.ToString("g"), items.Items(0).Text)
  End Sub

  <Fact>
  Public Sub PreviewListsTheItemsUnderACultureWithOtherDateNames()
    Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    ' German day and month names differ from English, so reading the feed's dates must not depend
    ' on the culture.
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    Try
      Feed(AddressOf plugin.AddButtonClicked, "Gadgets", "http://tech.example.org/feeds/latest.rss", False)
      ' The row is selected inside ui.Run so that any message box is answered and recorded rather
      ' than blocking.
      ui.Run(Sub() Feeds().Items(0).Selected = True)
      Assert.Equal(3, Ui.Find(Of ListView)(plugin, "lvwNews").Items.Count)
      Assert.Empty(ui.Boxes)
    Finally
      ' The Finally puts the culture back so that later tests are not run under German settings.
      Threading.Thread.CurrentThread.CurrentCulture = culture
    End Try
  End Sub

  <Fact>
  Public Sub SyncWritesNewItemsWithFullStoryAndDropsOldNews()
    Dim old As String = Path.Combine(ui.Player, "Notes", "RSS News", "Yesterday", "Old story.txt")
    Directory.CreateDirectory(Path.GetDirectoryName(old))
    File.WriteAllText(old, "old")
    ' At six days old, the note is past the five days set below, so sync deletes it.
    File.SetLastWriteTime(old, Date.Now.AddDays(-6))
    Dim settings As Settings = CType(plugin.GetSettingsControl(), Settings)
    Ui.Find(Of NumericUpDown)(settings, "nudDays").Value = 5
    settings.Save()
    Feed(AddressOf plugin.AddButtonClicked, "Courier", "http://news.example.com/rss/world.xml", True)

    ui.Run(AddressOf plugin.Synchronize)
    Assert.False(File.Exists(old))
    Dim notes As Dictionary(Of String, String) = ui.Notes("RSS News")
    Assert.Equal(3, notes.Count)
    ' Notes sit in a folder named after the feed and are named after the story title.
    Dim note As String = notes("Courier/Harbour bridge reopens after two years of repairs.txt")
    Assert.Contains("By Lena Ferris", note)
    Assert.Contains("Traffic crossed the harbour bridge again this morning", note)
    Assert.Contains("Engineers replaced all of the deck plates", note)

    ' Items already sent are not sent again.
    Directory.Delete(Path.Combine(ui.Player, "Notes", "RSS News"), True)
    ui.Run(AddressOf plugin.Synchronize)
    Assert.Empty(ui.Notes("RSS News"))

    ' At the next start, a sync with the feed unticked keeps its history, so ticking it again
    ' sends nothing.
    Dim nextStart As RSSNews = ui.Host(New RSSNews)
    Dim feedsNow As ListView = Ui.Find(Of ListView)(nextStart, "lvwFeeds")
    feedsNow.Items(0).Checked = False
    ui.Run(AddressOf nextStart.Synchronize)
    feedsNow.Items(0).Checked = True
    ui.Run(AddressOf nextStart.Synchronize)
    Assert.Empty(ui.Notes("RSS News"))
  End Sub

  <Fact>
  Public Sub RetentionOfZeroKeepsOldNews()
    Dim old As String = Path.Combine(ui.Player, "Notes", "RSS News", "Yesterday", "Old story.txt")
    Directory.CreateDirectory(Path.GetDirectoryName(old))
    File.WriteAllText(old, "old")
    ' At 30 days old the note would go at any retention above zero, so keeping it shows that 0
    ' deletes nothing.
    File.SetLastWriteTime(old, Date.Now.AddDays(-30))
    Dim settings As Settings = CType(plugin.GetSettingsControl(), Settings)
    Ui.Find(Of NumericUpDown)(settings, "nudDays").Value = 0
    settings.Save()
    ui.Run(AddressOf plugin.Synchronize)
    Assert.True(File.Exists(old))
  End Sub

  <Fact>
  Public Sub UnknownFeedGivesTheCodesMessage()
    Feed(AddressOf plugin.AddButtonClicked, "Gone", "http://news.example.com/rss/gone.xml", False)
    ' The selection runs inside ui.Run so that the error box is captured in Boxes.
    ui.Run(Sub() Feeds().Items(0).Selected = True)
    Assert.Equal("Could not read the news feed at http://news.example.com/rss/gone.xml.", ui.Boxes.Single())
    Assert.Empty(Ui.Find(Of ListView)(plugin, "lvwNews").Items)
  End Sub

End Class
