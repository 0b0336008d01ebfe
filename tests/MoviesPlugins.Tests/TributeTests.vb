Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.MoviesTributePlugin

''' <summary>
''' Tests in the same named xUnit collection run one at a time with respect to each other.
''' </summary>
<Collection("web")>
Public Class TributeTests
  Inherits PluginTest(Of MoviesTribute)

  Public Sub New()
    ' The base class deletes this data file from the app data folder, so each test starts with no
    ' saved theatres.
    MyBase.New("Showtimes Tribute.xml")
  End Sub

  Private Shared Function Search(ByVal province As String, ByVal city As String) As Func(Of Form, Boolean)
    ' Province and city are set by SelectedValue, so the arguments are the codes bound to the
    ' lists, not their shown text.
    Return Dialog(Of SearchParameters)(Sub(d)
                                         Ctl(Of ComboBox)(d, "cboProvince").SelectedValue = province
                                         Ctl(Of ComboBox)(d, "cboCity").SelectedValue = city
                                         Click(d, "btnOK")
                                       End Sub)
  End Function

  Private Sub Add(ByVal province As String, ByVal city As String, ByVal ParamArray names() As String)
    ' Two steps, in order: the search dialog, then the theatre list, where only the named theatres
    ' are checked.
    Run(AddressOf Plugin.AddButtonClicked, Search(province, city), Dialog(Of TheaterList)(Sub(d) Pick(d, names)))
  End Sub

  <Fact>
  Public Sub SearchByProvinceAndCityAddsThePickedTheatres()
    Add("ON", "31", "Lakeshore Cineplex")
    Dim row As ListViewItem = Theatres.Items.Cast(Of ListViewItem).Single()
    ' From sub-item 2 on, the row holds the id, name, province and city.
    Assert.Equal({"3102", "Lakeshore Cineplex", "ON", "31"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(2).Select(Function(s) s.Text))
    Assert.True(row.Checked)
  End Sub

  <Fact>
  Public Sub CityWithoutTheatresGivesNoTheatresMessage()
    ' The list is cancelled. The expected message is looked up in the plugin's own resources, so
    ' the test follows the plugin's wording.
    Run(AddressOf Plugin.AddButtonClicked, Search("YUKON", "71"), Dialog(Of TheaterList)(Sub(d) Click(d, "btnCancel")))
    Assert.Equal({Text("ERR_NO_THEATERS_FOUND")}, Messages)
    Assert.Empty(Theatres.Items)
  End Sub

  <Fact>
  Public Sub PreviewShowsTheDaysFilms()
    Add("ON", "32", "O'Leary's Picture Palace")
    ' Each preview row is its sub-items joined with " | ": title, rating and times.
    Assert.Equal({"The Orchard Thieves | PG | 2:00pm 7:00pm"}, Preview(0, 0))
  End Sub

  <Fact>
  Public Sub SyncWritesNotesByTheatreAndByMovie()
    Add("ON", "31", "Queen Street Picture House")
    Dim db As New SettingsDB
    db.SetSetting("Movies - Tribute", "Days", "2")
    ' Settings are written straight to the database before Synchronize, which is expected to read
    ' them.
    db.SetSetting("Movies - Tribute", "Orgnization", "B")
    Plugin.Synchronize()
    Dim written = Notes("Showtimes - Tribute")
    ' Two days of notes, in both the By Theatre and By Movie trees, give eight files.
    Assert.Equal(8, written.Count)
    ' Keys are paths relative to the notes folder, starting with today's date with its slashes
    ' turned to dashes.
    Dim note As String = written(Path.Combine(Today, "By Theatre", "Queen Street Picture House", "Harbour Lights.txt"))
    Assert.Contains("<TITLE>Harbour Lights</TITLE>", note)
    Assert.Contains("Province: ON", note)
    Assert.Contains("Rating:   14A", note)
    Assert.Contains("Showtime: 12:30pm 3:15pm 8:00pm", note)
    Assert.Contains("<TITLE>Queen Street Picture House</TITLE>", written(Path.Combine(Today, "By Movie", "Harbour Lights", "Queen Street Picture House.txt")))
  End Sub

  <Fact>
  Public Sub SyncByTheatreOnlyWritesTheatreFolders()
    Add("ON", "31", "Queen Street Picture House")
    Dim db As New SettingsDB
    db.SetSetting("Movies - Tribute", "Days", "1")
    db.SetSetting("Movies - Tribute", "Orgnization", "T")
    Plugin.Synchronize()
    ' With "T", the theatre folder sits directly under the date, with no By Theatre level. The
    ' keys are sorted for a stable comparison.
    Assert.Equal({Path.Combine(Today, "Queen Street Picture House", "Glacier Song.txt"),
                  Path.Combine(Today, "Queen Street Picture House", "Harbour Lights.txt")}, Notes("Showtimes - Tribute").Keys.OrderBy(Function(k) k))
  End Sub

  <Fact>
  Public Sub RemoveDropsTheTheatre()
    Add("ON", "31", "Queen Street Picture House", "Lakeshore Cineplex")
    Remove(1)
    ' The harness records each message box's text before the Yes reply answers it.
    Assert.Equal({Text("MSG_CONFIRM_REMOVE", "Lakeshore Cineplex")}, Messages)
    Assert.Equal({"Queen Street Picture House"}, Theatres.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text))
  End Sub

  <Fact>
  Public Sub SettingsSetDaysAndOrganisation()
    Dim page As PluginSettingsControl = Plugin.GetSettingsControl()
    Ctl(Of NumericUpDown)(page, "nudDays").Value = 5
    Ctl(Of RadioButton)(page, "radByMovie").Checked = True
    page.Save()
    ' SettingsChanged after Save is what makes the plugin rebuild its date list to the new day
    ' count.
    Plugin.SettingsChanged()
    Dim db As New SettingsDB
    Assert.Equal("5", db.GetSetting("Movies - Tribute", "Days", ""))
    Assert.Equal("M", db.GetSetting("Movies - Tribute", "Orgnization", ""))
    Assert.Equal(5, Ctl(Of ListBox)(Plugin, "lstDates").Items.Count)
  End Sub

End Class
