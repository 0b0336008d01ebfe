Imports Galsato.Mark.Springfield.Plugins.MusicListingPlugin

''' <summary>
''' Each test gets a new Player and a freshly hosted MusicListing, since xUnit builds a new instance
''' per test. The player holds three songs and a Favourites playlist of Paper Boats then Morning
''' Tide.
''' </summary>
Public Class MusicListingTests
  Private ReadOnly player As New Player
  ''' <summary>
  ''' Host clears Ui's queued answers and recorded messages before it shows the plugin, so each test
  ''' starts with empty Messages and no leftover steps.
  ''' </summary>
  Private ReadOnly plugin As MusicListing = Host(New MusicListing, player.Drive)
  Private ReadOnly out As String = player.PcFolder("out")

  Private Function Shown() As IEnumerable(Of String)
    ' Reads the titles in the grid's current view order, so the assertions see the effect of every
    ' filter and the order the view holds.
    Return CType(Find(Of DataGrid)(plugin, "grdSongs").DataSource, DataView).Cast(Of DataRowView).Select(Function(r) r("title").ToString)
  End Function

  Private Sub Pick(ByVal list As ListControl, ByVal text As String)
    ' Matches the display text of each row in the bound table's default view. If no row matches,
    ' First throws and the test fails at the pick.
    Dim index As Integer = Enumerable.Range(0, CType(list.DataSource, DataTable).Rows.Count).First(Function(i) list.GetItemText(CType(list.DataSource, DataTable).DefaultView(i)) = text)
    If TypeOf list Is ListBox Then
      ' ClearSelected comes first so that a multi-select list ends with only the named item
      ' chosen.
      CType(list, ListBox).ClearSelected()
      CType(list, ListBox).SetSelected(index, True)
    Else
      CType(list, ComboBox).SelectedIndex = index
    End If
  End Sub

  ''' <summary>
  ''' Builds a step for the export dialog. It checks the format radio button, points the destination
  ''' into the out folder, and checks only the named columns, or every column when none are named. A
  ''' name that matches no item leaves every box unchecked. Fill then clicks btnOK.
  ''' </summary>
  Private Function Export(ByVal format As String, ByVal file As String, ByVal ParamArray columns() As String) As Action(Of Form)
    Return Fill(Sub(f)
                  Find(Of RadioButton)(f, format).Checked = True
                  Find(Of TextBox)(f, "txtDestination").Text = Path.Combine(out, file)
                  Dim list As CheckedListBox = Find(Of CheckedListBox)(f, "clbElements")
                  For i As Integer = 0 To list.Items.Count - 1
                    list.SetItemChecked(i, columns.Length = 0 OrElse columns.Contains(list.Items(i).ToString))
                  Next
                End Sub, "btnOK")
  End Function

  ''' <summary>Clicks the song browser's cell at its centre and returns whether that song is ticked.</summary>
  Private Function ClickCell(ByVal row As Integer, ByVal column As Integer) As Boolean
    Dim grid As DataGrid = Find(Of DataGrid)(plugin, "grdSongs")
    Dim cell As Drawing.Rectangle = grid.GetCellBounds(row, column)
    ' Aims at the middle of the cell: a cell at X 100 with width 75 gives x = 100 + 75 \ 2 = 137.
    Dim e As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
    For Each handler As String In {"OnMouseDown", "OnMouseUp"}
      ' OnMouseDown and OnMouseUp are protected, so reflection calls them on the grid. This runs
      ' the same handlers a real click would, without needing window focus or real input.
      GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {e})
    Next
    ' The row index points into the bound view, so after a filter row 0 is the first song still
    ' shown.
    Return CBool(CType(grid.DataSource, DataView)(row)("selected"))
  End Function

  <Fact>
  Public Sub BrowsingFiltersByPlaylistGenreArtistAndAlbum()
    Assert.Equal({"Grid Lines", "Morning Tide", "Paper Boats"}, Shown)
    Pick(Find(Of ComboBox)(plugin, "cboPlaylist"), "Favourites")
    Assert.Equal({"Morning Tide", "Paper Boats"}, Shown)
    Pick(Find(Of ListBox)(plugin, "lstGenre"), "Jazz")
    Assert.Equal({"Paper Boats"}, Shown)
    ' Within Favourites only Folk and Jazz occur, so the all-genres item reads "All (2 Genres)".
    ' Picking it clears the Jazz filter before the artist pick.
    Pick(Find(Of ListBox)(plugin, "lstGenre"), "All (2 Genres)")
    Pick(Find(Of ListBox)(plugin, "lstArtist"), "Harbour Lights")
    Assert.Equal({"Morning Tide"}, Shown)
    Pick(Find(Of ListBox)(plugin, "lstAlbum"), "Salt")
    ' Both Favourites songs are on Salt, so the album pick leaves the artist result unchanged.
    Assert.Equal({"Morning Tide"}, Shown)
    ' No dialog may open while browsing.
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub ClickOnASelectBoxTicksAndUnticksTheSong()
    ' The first click on the first song's box of a browser just shown ticks it.
    Assert.Equal({True, False, True}, {ClickCell(0, 1), ClickCell(0, 1), ClickCell(1, 1)})
    ' A lower song highlighted, then a filter that leaves fewer songs.
    ClickCell(2, 2)
    ' Row 2 was highlighted, but Jazz leaves only one row, so the next click must work on a view
    ' that shrank under the highlight.
    Pick(Find(Of ListBox)(plugin, "lstGenre"), "Jazz")
    Assert.True(ClickCell(0, 1))
    Assert.Empty(Messages)
  End Sub

  <Fact>
  Public Sub ShiftClickBeforeAnyOtherClickHighlightsFromTheFirstSong()
    ' Control.ModifierKeys reads the key states that Mono's X11 keyboard keeps.
    Dim keyboard As Object = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    ' The table is indexed by key code, so Keys.ShiftKey selects the Shift entry.
    Dim keyStates() As Byte = CType(keyboard.GetType.GetField("key_state_table", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(keyboard), Byte())
    ' Marks Shift as held for the click below.
    keyStates(Keys.ShiftKey) = &H80
    Try
      ClickCell(1, 2)
    Finally
      ' Finally clears Shift even when the click throws, because the keyboard table is static and
      ' later tests would otherwise click with Shift held.
      keyStates(Keys.ShiftKey) = 0
    End Try
    Find(Of Button)(plugin, "btnSelectHighlighted").PerformClick()
    ' A Shift-click on row 1 with no earlier anchor highlights rows 0 and 1, and
    ' btnSelectHighlighted ticks exactly those rows.
    Assert.Equal({True, True, False}, CType(Find(Of DataGrid)(plugin, "grdSongs").DataSource, DataView).Cast(Of DataRowView).Select(Function(r) CBool(r("selected"))))
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub PlayerUnmountedAfterTheBrowserIsShownEmptiesIt()
    ' Simulates the player going away the way the host reports it: the flag changes first, then
    ' iPodChanged is called.
    plugin.iPodMounted = False
    plugin.iPodChanged()
    Assert.Null(Find(Of DataGrid)(plugin, "grdSongs").DataSource)
    Assert.False(Find(Of Button)(plugin, "btnSelectAll").Enabled)
  End Sub

  <Fact>
  Public Sub CreateListingWritesEveryFormatWithTheChosenColumns()
    Pick(Find(Of ComboBox)(plugin, "cboPlaylist"), "Favourites")
    Find(Of Button)(plugin, "btnSelectAll").PerformClick()
    ' The same Reply step is reused. Because Ui keeps it in its replies set, each use answers one
    ' message box instead of that box being counted as unexpected.
    Dim done As Action(Of Form) = Reply(DialogResult.OK)
    ' Each export is followed by its listing-created box, and the sequence relies on the export
    ' dialog returning after each one. btnCancel ends the loop.
    Answer(Export("radFormatHTMLStatic", "list.html"), done, Export("radFormatHTMLTree", "tree.html"), done,
           Export("radFormatText", "list.txt"), done, Export("radFormatCSV", "list.csv", "Artist", "Title"), done, Click("btnCancel"))
    plugin.CustomButton1Clicked()
    Assert.True(AllAnswered)
    Assert.Equal(Enumerable.Repeat("The listing has been created.", 4), Messages)
    ' In the static page, a song's cell is indented by two non-breaking spaces.
    Assert.Contains("<td class=song>&nbsp;&nbsp;Paper Boats</td>", File.ReadAllText(Path.Combine(out, "list.html")))
    Assert.Contains("expandAll()", File.ReadAllText(Path.Combine(out, "tree.html")))
    Assert.Contains("Genre: Jazz", File.ReadAllLines(Path.Combine(out, "list.txt")))
    ' The CSV holds a header row, then one quoted row per ticked song, with only the two chosen
    ' columns.
    Assert.Equal({"""Artist"",""Title""", """Harbour Lights"",""Morning Tide""", """Mira Okafor"",""Paper Boats"""}, File.ReadAllLines(Path.Combine(out, "list.csv")))
  End Sub

  <Fact>
  Public Sub ListingsWithoutGenreGiveEachArtistTheirAlbum()
    ' Harbour Lights and then Mira Okafor each have an album named Salt.
    Pick(Find(Of ComboBox)(plugin, "cboPlaylist"), "Favourites")
    Find(Of Button)(plugin, "btnSelectAll").PerformClick()
    Dim done As Action(Of Form) = Reply(DialogResult.OK)
    Answer(Export("radFormatHTMLStatic", "list.html", "Artist", "Album", "Title"), done,
           Export("radFormatText", "list.txt", "Artist", "Album", "Title"), done, Click("btnCancel"))
    plugin.CustomButton1Clicked()
    Assert.True(AllAnswered)
    ' Two album headings mean Salt appears once under each artist instead of being merged into
    ' one.
    Assert.Equal(2, Text.RegularExpressions.Regex.Matches(File.ReadAllText(Path.Combine(out, "list.html")), "<td class=album colspan=8>Salt</td>").Count)
    Assert.Equal(2, File.ReadAllLines(Path.Combine(out, "list.txt")).Count(Function(l) l = "Salt"))
  End Sub

  <Fact>
  Public Sub StyleEditorPreviewWritesTheStyledListing()
    ' The test reads ExportPreview.html from out, so the current directory is set there first.
    Environment.CurrentDirectory = out
    Find(Of Button)(plugin, "btnSelectAll").PerformClick()
    ' Preview then opens the file with the desktop's opener; where there is none, the error
    ' shows in a message box, which Ui closes.
    Answer(Click("btnStyleEditor"), Fill(Sub(f) Find(Of TextBox)(f, "txtListTitle").Text = "Songs for the Road", "btnPreview"), Click("btnOK"), Click("btnCancel"))
    plugin.CustomButton1Clicked()
    ' Only Unanswered is checked, not AllAnswered, because a message box from a missing opener
    ' lands in Unexpected.
    Assert.Empty(Unanswered)
    Dim preview As String = File.ReadAllText(Path.Combine(out, "ExportPreview.html"))
    Assert.Contains("<title>Songs for the Road</title>", preview)
    Assert.Contains("Grid Lines", preview)
  End Sub

  <Fact>
  Public Sub NoTickedSongGivesTheMessage()
    Answer(Reply(DialogResult.OK))
    plugin.CustomButton1Clicked()
    Assert.Equal({"No songs are selected. Tick the songs to list in the song browser first."}, Messages)
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub NoDestinationOrNoColumnGivesTheMessage()
    Find(Of Button)(plugin, "btnSelectAll").PerformClick()
    ' An empty destination gives the first message. The CSV export then names the column "none",
    ' which matches no item, so no column is checked and the second message appears.
    Answer(Fill(Sub(f) Find(Of TextBox)(f, "txtDestination").Text = "", "btnOK"), Reply(DialogResult.OK),
           Export("radFormatCSV", "list.csv", "none"), Reply(DialogResult.OK), Click("btnCancel"))
    plugin.CustomButton1Clicked()
    Assert.Equal({"Please enter the file to save the listing to.", "Please check at least one element to include in the listing."}, Messages)
    ' Neither attempt may write the file.
    Assert.False(File.Exists(Path.Combine(out, "list.csv")))
    Assert.True(AllAnswered)
  End Sub

End Class
