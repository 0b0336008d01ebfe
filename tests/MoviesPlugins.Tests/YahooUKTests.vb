Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.MoviesYahooUKPlugin

''' <summary>
''' This class shares the "web" xUnit collection, so it never runs alongside the US Yahoo tests.
''' </summary>
<Collection("web")>
Public Class YahooUKTests
  Inherits PluginTest(Of MoviesYahooUK)

  Public Sub New()
    MyBase.New("Showtimes Yahoo UK.xml")
  End Sub

  ''' <summary>
  ''' Search returns the search-dialog answer as a value, so a test can pair it with either a pick
  ''' or a cancel of the cinema list.
  ''' </summary>
  Private Shared Function Search(ByVal place As String) As Func(Of Form, Boolean)
    Return Dialog(Of SearchParameters)(Sub(d)
                                         Ctl(Of TextBox)(d, "txtCity").Text = place
                                         Click(d, "btnOK")
                                       End Sub)
  End Function

  Private Sub Add(ByVal place As String, ByVal ParamArray names() As String)
    Run(AddressOf Plugin.AddButtonClicked, Search(place), Dialog(Of TheaterList)(Sub(d) Pick(d, names)))
  End Sub

  <Fact>
  Public Sub SearchByPostcodeAddsThePickedCinemas()
    ' The lower-case "ls1 4pl" is expected back as "LS1 4PL" in the row.
    Add("ls1 4pl", "Kirkgate Cinema")
    Dim row As ListViewItem = Theatres.Items.Cast(Of ListViewItem).Single()
    ' This row differs from the US one: after the first two subitems come id, postcode and name,
    ' so the name is at index 4.
    Assert.Equal({"202", "LS1 4PL", "Kirkgate Cinema"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(2).Select(Function(s) s.Text))
    Assert.True(row.Checked)
  End Sub

  <Fact>
  Public Sub UnknownPlaceGivesNoCinemasMessage()
    Run(AddressOf Plugin.AddButtonClicked, Search("Narnia"), Dialog(Of TheaterList)(Sub(d) Click(d, "btnCancel")))
    Assert.Equal({Text("MSG_NO_MOVIE_INFO", "Narnia")}, Messages)
    Assert.Empty(Theatres.Items)
  End Sub

  <Fact>
  Public Sub PreviewShowsTheDaysFilms()
    Add("Leeds", "Regent Picturehouse")
    ' Times here are 24-hour, where the US plugin shows am/pm.
    Assert.Equal({"The Lantern Keepers | PG | 12:10, 14:50, 17:30", "Midnight on Route Nine | 15 | 20:40"}, Preview(1, 0))
  End Sub

  <Fact>
  Public Sub SyncWritesAWeekOfNotesByCinemaAndByMovie()
    Add("Leeds", "Regent Picturehouse")
    ' No Days setting is written, so the plugin's default applies. 28 notes are 14 per layout, and
    ' "B" writes both layouts.
    Call New SettingsDB().SetSetting("Movies - Yahoo UK", "Orgnization", "B")
    Plugin.Synchronize()
    Dim written = Notes("Showtimes - UK + IRL")
    Assert.Equal(28, written.Count)
    Dim note As String = written(Path.Combine(Today, "By Theatre", "Regent Picturehouse", "Midnight on Route Nine.txt"))
    Assert.Contains("<TITLE>Midnight on Route Nine</TITLE>", note)
    Assert.Contains("Rating:   15", note)
    Assert.Contains("Showtime: 20:40", note)
    Assert.Contains("<TITLE>Regent Picturehouse</TITLE>", written(Path.Combine(Today, "By Movie", "Midnight on Route Nine", "Regent Picturehouse.txt")))
  End Sub

  <Fact>
  Public Sub SyncByCinemaOnlyWritesCinemaFolders()
    Add("Leeds", "Regent Picturehouse")
    Call New SettingsDB().SetSetting("Movies - Yahoo UK", "Orgnization", "T")
    Plugin.Synchronize()
    Dim written = Notes("Showtimes - UK + IRL")
    Assert.Equal(14, written.Count)
    ' Splitting a key on the separator gives the day folder at index 0 and the cinema at index 1.
    ' With "T" every note lies in this cinema's folder.
    Assert.All(written.Keys, Sub(k) Assert.Equal("Regent Picturehouse", k.Split(Path.DirectorySeparatorChar)(1)))
  End Sub

  <Fact>
  Public Sub RemoveDropsTheCinema()
    Add("Leeds", "Regent Picturehouse", "Kirkgate Cinema")
    Remove(0)
    Assert.Equal({Text("MSG_CONFIRM_REMOVE", "Regent Picturehouse")}, Messages)
    ' SubItems(4) is the name column in this plugin's row layout.
    Assert.Equal({"Kirkgate Cinema"}, Theatres.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(4).Text))
  End Sub

  <Fact>
  Public Sub SettingsSetOrganisation()
    Dim page As PluginSettingsControl = Plugin.GetSettingsControl()
    Ctl(Of RadioButton)(page, "radByMovie").Checked = True
    page.Save()
    ' The stored value is read straight back, so no SettingsChanged call is needed.
    Assert.Equal("M", New SettingsDB().GetSetting("Movies - Yahoo UK", "Orgnization", ""))
  End Sub

End Class
