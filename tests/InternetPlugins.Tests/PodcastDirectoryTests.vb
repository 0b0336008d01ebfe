Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

<Collection("web")>
Public Class PodcastDirectoryTests
  ''' <summary>
  ''' No data files are named, so nothing is deleted before the test.
  ''' </summary>
  Private ReadOnly ui As New Ui()

  ''' <summary>The directory as the Podcasts plugin opens it: its address and start path.</summary>
  <Fact>
  Public Sub DirectoryListsCategoriesAndReturnsTheCheckedFeeds()
    Dim browser As New OPMLBrowser
    browser.Title = "Podcast directory"
    browser.OPMLUrl = "http://www.ipodder.org/discuss/reader$4.opml"
    browser.StartPath = "Podcasts\Categories"
    Dim listed As String() = Nothing
    ' The dialog handler records the top-level categories, expands the third one and ticks its
    ' first child, ticks the second category, then presses OK.
    ui.Run(Sub() browser.ShowDialog(), Sub(f)
                                         Dim tree As TreeView = Ui.Find(Of TreeView)(f, "tvwItems")
                                         listed = tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                         tree.Nodes(2).Expand()
                                         tree.Nodes(2).Nodes(0).Checked = True
                                         tree.Nodes(1).Checked = True
                                         Ui.Ok(f)
                                       End Sub)
    Assert.Equal({"Home & Garden", "Technology", "Science"}, listed)
    ' Two ticks give two links, sorted descending so the browser's order does not matter.
    Assert.Equal({"http://podcasts.example.com/feeds/star-gazing.xml", "http://podcasts.example.com/feeds/code-talk.xml"},
                 browser.SelectedLinks.Rows.Cast(Of DataRow).Select(Function(r) r("url").ToString).OrderByDescending(Function(u) u))
  End Sub

End Class
