Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.FolderFilePlugin

Public Class FolderFileTests
  Private ReadOnly player As New Player
  ''' <summary>
  ''' docs is the folder PcFolder gives for "Docs"; the constructor fills it with a.txt and
  ''' sub/b.txt.
  ''' </summary>
  Private ReadOnly docs As String = player.PcFolder("Docs")
  Private ReadOnly plugin As FolderFile
  ' With no entry assembly (the test host), Application.ProductName is that of the calling plugin.
  Private ReadOnly product As String = CType(Attribute.GetCustomAttribute(GetType(FolderFile).Assembly, GetType(Reflection.AssemblyProductAttribute)), Reflection.AssemblyProductAttribute).Product
  ''' <summary>
  ''' Drive is joined without a separator, so it is expected to end in one: Drive "/p/" and product
  ''' "X" give "/p/X Files/Docs".
  ''' </summary>
  Private ReadOnly copied As String = player.Drive & product & " Files" & Path.DirectorySeparatorChar & "Docs"

  Public Sub New()
    File.WriteAllText(Path.Combine(docs, "a.txt"), "first")
    Directory.CreateDirectory(Path.Combine(docs, "sub"))
    File.WriteAllText(Path.Combine(docs, "sub", "b.txt"), "second")
    ' The files are written before Host, so they already exist when the plugin first sees the
    ' player.
    plugin = Host(New FolderFile, player.Drive)
  End Sub

  Private Function Items() As ListView.ListViewItemCollection
    Return Find(Of ListView)(plugin, "lvwItems").Items
  End Function

  ''' <summary>
  ''' Queues the folder choice, adds the folder through the first custom button, and selects row 0
  ''' so that Edit, Remove and the preview act on it.
  ''' </summary>
  Private Sub AddDocs()
    Answer(ChooseFolder(docs))
    plugin.CustomButton1Clicked()
    Items()(0).Selected = True
  End Sub

  <Fact>
  Public Sub AddFolderButtonAddsTheChosenFolder()
    AddDocs()
    Dim item As ListViewItem = Items()(0)
    Assert.True(AllAnswered)
    Assert.Equal({"Docs", docs, "False", "True", "iPod\" & product & " Files"},
                 {item.SubItems(2).Text, item.SubItems(3).Text, item.SubItems(4).Text, item.SubItems(5).Text, item.SubItems(6).Text})
    Assert.True(item.Checked)
  End Sub

  <Fact>
  Public Sub AddFilesThroughTheChooserAsksBeforeAddingSeveral()
    ' Answers are queued in the order the dialogs appear: press Add Files, pick the two files,
    ' then answer Yes to the question about adding several.
    Answer(Click("btnAddFiles"), ChooseFiles(Path.Combine(docs, "a.txt"), Path.Combine(docs, "sub", "b.txt")), Reply(DialogResult.Yes))
    plugin.AddButtonClicked()
    Assert.True(AllAnswered)
    Assert.Equal("Add these 2 items to the list?", Messages(0))
    Assert.Equal({"a.txt", "b.txt"}, Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
    Assert.Equal("True", Items()(0).SubItems(4).Text)
  End Sub

  <Fact>
  Public Sub EditRenamesAndAdvancedSetsTheDestination()
    AddDocs()
    Dim music As String = Path.Combine(player.Root, "Music")
    Directory.CreateDirectory(music)
    ' The name is typed and Advanced pressed, then Browse, the Music folder, OK on the inner
    ' dialog and OK on the edit dialog, in that order.
    Answer(Fill(Sub(f) Find(Of TextBox)(f, "txtName").Text = "Papers", "btnAdvanced"), Click("btnBrowse"), ChooseFolder(music), Click("btnOK"), Click("btnOK"))
    plugin.EditButtonClicked()
    Assert.True(AllAnswered)
    Assert.Equal({"Papers", "iPod\Music"}, {Items()(0).SubItems(2).Text, Items()(0).SubItems(6).Text})

    plugin.Synchronize()
    ' The folder's content, sub folder included, goes to the new destination.
    Assert.True(File.Exists(Path.Combine(music, "sub", "b.txt")))
  End Sub

  <Fact>
  Public Sub RemoveAsksAndDropsTheEntry()
    AddDocs()
    Answer(Reply(DialogResult.Yes))
    plugin.RemoveButtonClicked()
    Assert.Equal({"Remove the entry ""Docs""?"}, Messages)
    Assert.Equal(0, Items.Count)
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub PreviewListsTheFilesASyncWouldCopy()
    AddDocs()
    Dim preview = Find(Of ListView)(plugin, "lvwPreview").Items.Cast(Of ListViewItem)
    ' Source paths are sorted, since the preview's order is not fixed.
    Assert.Equal({Path.Combine(docs, "a.txt"), Path.Combine(docs, "sub", "b.txt")}, preview.Select(Function(i) i.Text).OrderBy(Function(s) s))
    Assert.Contains(Path.Combine(copied, "sub", "b.txt"), preview.Select(Function(i) i.SubItems(1).Text))
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub SyncCopiesNewAndChangedFiles()
    AddDocs()
    plugin.Synchronize()
    Assert.Equal("second", File.ReadAllText(Path.Combine(copied, "sub", "b.txt")))
    ' Once everything has been copied, the preview has nothing left to list.
    Assert.Equal(0, Find(Of ListView)(plugin, "lvwPreview").Items.Count)

    File.WriteAllText(Path.Combine(docs, "a.txt"), "changed")
    ' The time is set a minute ahead so the changed file is clearly newer than the copy made by
    ' the first sync.
    File.SetLastWriteTime(Path.Combine(docs, "a.txt"), Date.Now.AddMinutes(1))
    plugin.Synchronize()
    Assert.Equal("changed", File.ReadAllText(Path.Combine(copied, "a.txt")))
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub SyncKeepsOneProgressWindowOverTheCheckedEntries()
    AddDocs()
    Answer(ChooseFolder(player.PcFolder("Pics")))
    plugin.CustomButton1Clicked()
    Dim events As New List(Of String)
    ' Only the max value of each progress start is recorded; two checked entries must give one
    ' start with max 2 and one stop.
    AddHandler plugin.ProgressStart, Sub(title, message, min, max, value, cancel) events.Add("start " & max)
    AddHandler plugin.ProgressStop, Sub() events.Add("stop")
    plugin.Synchronize()
    Assert.Equal({"start 2", "stop"}, events)
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub RemoveMissingFilesSettingDeletesWhatIsNoLongerOnThePC()
    AddDocs()
    plugin.Synchronize()
    Dim settings As PluginSettingsControl = plugin.GetSettingsControl()
    Find(Of CheckBox)(settings, "chkRemoveMissing").Checked = True
    settings.Save()

    ' A cancelled sync leaves the player's files as they are.
    plugin.ProgressCancelled = True
    plugin.Synchronize()
    Assert.True(File.Exists(Path.Combine(copied, "sub", "b.txt")))
    plugin.ProgressCancelled = False

    ' b.txt is the only file in sub, so removing it should take the whole sub folder off the
    ' player.
    File.Delete(Path.Combine(docs, "sub", "b.txt"))
    plugin.Synchronize()
    Assert.True(File.Exists(Path.Combine(copied, "a.txt")))
    Assert.False(Directory.Exists(Path.Combine(copied, "sub")))
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub RemoveDataDeletesTheCopiedFiles()
    AddDocs()
    plugin.Synchronize()
    plugin.RemoveDataFromiPod()
    ' Only the plugin's own folder is removed, and the player's iPod_Control folder stays.
    Assert.False(Directory.Exists(player.Drive & product & " Files"))
    Assert.True(Directory.Exists(player.Drive & "iPod_Control"))
    Assert.True(AllAnswered)
  End Sub

End Class
