Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.MoviesYahooPlugin

''' <summary>
''' Collection("web") places this class in the xUnit collection named "web", so its tests run one
''' after another with every other class in that collection.
''' </summary>
<Collection("web")>
Public Class YahooTests
  Inherits PluginTest(Of MoviesYahoo)

  Public Sub New()
    MyBase.New("Showtimes Yahoo.xml")
  End Sub

  ''' <summary>
  ''' Both dialog handlers are passed in the order the dialogs open. The search dialog gets the
  ''' description "Home" and the zip and is confirmed, then the theater list picks each given name.
  ''' </summary>
  Private Sub Add(ByVal zip As String, ByVal ParamArray names() As String)
    Run(AddressOf Plugin.AddButtonClicked,
        Dialog(Of SearchParameters)(Sub(d)
                                      ' The description and the zip typed here come back as the
                                      ' last two columns of the added row, as the first test
                                      ' checks.
                                      Ctl(Of TextBox)(d, "txtDescription").Text = "Home"
                                      Ctl(Of TextBox)(d, "txtZipCode").Text = zip
                                      Click(d, "btnOK")
                                    End Sub),
        Dialog(Of TheaterList)(Sub(d) Pick(d, names)))
  End Sub

  <Fact>
  Public Sub SearchByZipAddsThePickedTheaters()
    ' One pick gives exactly one row, and Single fails on zero rows or on more than one.
    Add("62704", "Capitol Twin")
    Dim row As ListViewItem = Theatres.Items.Cast(Of ListViewItem).Single()
    ' Skip(2) passes over the first two subitems. The remaining five are checked in order: id,
    ' name, address, the description from the search dialog and the searched zip, so the name sits
    ' at index 3.
    Assert.Equal({"4568", "Capitol Twin", "55 Adams St, Springfield, IL 62701", "Home", "62704"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(2).Select(Function(s) s.Text))
    ' A theater added this way is expected to come in ticked.
    Assert.True(row.Checked)
  End Sub

  <Fact>
  Public Sub UnknownZipGivesNoTheatersMessage()
    ' When the zip finds nothing, cancelling the list should leave exactly one message, built from
    ' MSG_NO_MOVIE_INFO with the zip filled in, and no rows.
    Run(AddressOf Plugin.AddButtonClicked,
        Dialog(Of SearchParameters)(Sub(d)
                                      Ctl(Of TextBox)(d, "txtZipCode").Text = "99999"
                                      Click(d, "btnOK")
                                    End Sub),
        Dialog(Of TheaterList)(Sub(d) Click(d, "btnCancel")))
    Assert.Equal({Text("MSG_NO_MOVIE_INFO", "99999")}, Messages)
    Assert.Empty(Theatres.Items)
  End Sub

  <Fact>
  Public Sub PreviewShowsTheDaysFilms()
    Add("62704", "Riverside Stadium 12")
    ' Each preview line joins the title, the rating and the day's showtimes with " | ". Three
    ' films are expected, in this order.
    Assert.Equal({"The Lantern Keepers | PG | 1:00 pm, 4:00 pm, 7:00 pm",
                  "Glacier Song | Not Rated | 5:30 pm",
                  "Midnight on Route Nine | R | 9:40 pm"}, Preview(0, 0))
  End Sub

  <Fact>
  Public Sub SyncWritesNotesByTheaterAndByMovie()
    Add("62704", "Riverside Stadium 12")
    Dim db As New SettingsDB
    ' The settings are written before Synchronize so the sync uses them. Days "2" with "B" gives
    ' notes both by theatre and by movie, so 3 films × 2 days × 2 layouts = 12 notes.
    db.SetSetting("Movies - Yahoo", "Days", "2")
    db.SetSetting("Movies - Yahoo", "Orgnization", "B")
    Plugin.Synchronize()
    Dim written = Notes("Showtimes - Yahoo")
    Assert.Equal(12, written.Count)
    ' Under "By Theatre" the key is day folder, theatre, then film file. "By Movie" swaps the last
    ' two, as checked below.
    Dim note As String = written(Path.Combine(Today, "By Theatre", "Riverside Stadium 12", "Glacier Song.txt"))
    Assert.Contains("<TITLE>Glacier Song</TITLE>", note)
    Assert.Contains("Location: 1200 River Rd, Springfield, IL 62704", note)
    Assert.Contains("Rating:   Not Rated", note)
    Assert.Contains("Run Time: 1 hr 25 min", note)
    Assert.Contains("Showtime: 5:30 pm", note)
    Assert.Contains("<TITLE>Riverside Stadium 12</TITLE>", written(Path.Combine(Today, "By Movie", "Glacier Song", "Riverside Stadium 12.txt")))
  End Sub

  <Fact>
  Public Sub SyncByMovieOnlyWritesMovieFolders()
    Add("62704", "Riverside Stadium 12")
    Dim db As New SettingsDB
    db.SetSetting("Movies - Yahoo", "Days", "1")
    db.SetSetting("Movies - Yahoo", "Orgnization", "M")
    Plugin.Synchronize()
    ' With "M" there is no "By Theatre"/"By Movie" level, and one day gives one note per film. The
    ' keys are sorted so the expected list runs alphabetically by film.
    Assert.Equal({Path.Combine(Today, "Glacier Song", "Riverside Stadium 12.txt"),
                  Path.Combine(Today, "Midnight on Route Nine", "Riverside Stadium 12.txt"),
                  Path.Combine(Today, "The Lantern Keepers", "Riverside Stadium 12.txt")}, Notes("Showtimes - Yahoo").Keys.OrderBy(Function(k) k))
  End Sub

  <Fact>
  Public Sub RemoveDropsTheTheater()
    Add("62704", "Riverside Stadium 12", "Capitol Twin")
    ' Row 0 is Riverside Stadium 12, the first name picked. Its removal is confirmed by name, and
    ' SubItems(3), the name column, shows only Capitol Twin left.
    Remove(0)
    Assert.Equal({Text("MSG_CONFIRM_REMOVE", "Riverside Stadium 12")}, Messages)
    Assert.Equal({"Capitol Twin"}, Theatres.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text))
  End Sub

  <Fact>
  Public Sub SettingsSetDaysAndOrganisation()
    Dim page As PluginSettingsControl = Plugin.GetSettingsControl()
    ' Days 3 and the theater option are saved as "3" and "T". After SettingsChanged, lstDates
    ' holds one entry per day, so 3 entries.
    Ctl(Of NumericUpDown)(page, "nudDays").Value = 3
    Ctl(Of RadioButton)(page, "radByTheater").Checked = True
    page.Save()
    Plugin.SettingsChanged()
    Dim db As New SettingsDB
    Assert.Equal("3", db.GetSetting("Movies - Yahoo", "Days", ""))
    Assert.Equal("T", db.GetSetting("Movies - Yahoo", "Orgnization", ""))
    Assert.Equal(3, Ctl(Of ListBox)(Plugin, "lstDates").Items.Count)
  End Sub

End Class
