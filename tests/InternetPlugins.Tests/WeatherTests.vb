Imports Galsato.Mark.Springfield.Plugins.WeatherChannelPlugin

<Collection("web")>
Public Class WeatherTests
  ''' <summary>
  ''' Ui deletes this data file first, so no location from an earlier test is loaded.
  ''' </summary>
  Private ReadOnly ui As New Ui("Weather Channel.xml")
  Private ReadOnly plugin As WeatherChannel = ui.Host(New WeatherChannel)

  ''' <summary>
  ''' Fills the Edit dialog with code, number of days and scale, then presses OK.
  ''' </summary>
  Private Sub Location(ByVal action As Action, ByVal code As String, ByVal days As Integer, ByVal scale As String)
    ui.Run(action, Sub(f)
                     Dim edit As Edit = CType(f, Edit)
                     edit.Description = "Home"
                     edit.Code = code
                     edit.Days = days
                     edit.TemperatureScale = scale
                     Ui.Ok(edit)
                   End Sub)
  End Sub

  Private Function Locations() As ListView
    Return Ui.Find(Of ListView)(plugin, "lvwItems")
  End Function

  ''' <summary>
  ''' The first location is selected inside ui.Run, so any message box is answered, and the preview
  ''' list is returned.
  ''' </summary>
  Private Function Preview() As ListView
    ui.Run(Sub() Locations().Items(0).Selected = True)
    Return Ui.Find(Of ListView)(plugin, "lvwPreview")
  End Function

  <Fact>
  Public Sub LocationIsPreviewedSyncedEditedAndRemoved()
    Location(AddressOf plugin.AddButtonClicked, "62701", 3, "imperial")
    Dim days As ListView = Preview()
    Assert.Equal(3, days.Items.Count)
    ' The forecast starts from the date at the location (Springfield, IL: UTC-6 in the stand-in's data).
    Assert.Equal(Date.UtcNow.AddHours(-6).Date.AddDays(1).ToString("dddd"), days.Items(1).Text)
    ' Chr(176) is the degree sign.
    Assert.EndsWith(Chr(176) & "F", days.Items(1).SubItems(1).Text)

    ui.Run(AddressOf plugin.Synchronize)
    Dim note As String = ui.Notes("Weather Channel")("Home.txt")
    Assert.Contains("<TITLE>Home</TITLE>" & Environment.NewLine & "Springfield, IL" & Environment.NewLine, note)
    ' In the note, the degree sign is written as the HTML entity &deg;.
    Assert.Matches("Temperature: -?\d+&deg;F", note)
    ' Each removed "Night:" shortens the text by 6 characters, so 3 nights give 18 ÷ 6 = 3.
    Assert.Equal(3, (note.Length - note.Replace("Night:", "").Length) \ 6)

    ' The edit switches to another code with 2 days in metric, which the asserts below check as 2
    ' rows and °C.
    Location(AddressOf plugin.EditButtonClicked, "CAXX0504", 2, "metric")
    days = Preview()
    Assert.Equal(2, days.Items.Count)
    Assert.EndsWith(Chr(176) & "C", days.Items(1).SubItems(2).Text)

    ui.Run(AddressOf plugin.RemoveButtonClicked)
    Assert.Equal("Remove the location ""Home""?", ui.Boxes.Single())
    Assert.Empty(Locations().Items)
  End Sub

  <Fact>
  Public Sub UnknownLocationGivesTheCodesMessageAndNoNote()
    ' "00000" is a code the service does not know, so sync shows its message and writes no note.
    Location(AddressOf plugin.AddButtonClicked, "00000", 2, "imperial")
    ui.Run(AddressOf plugin.Synchronize)
    Assert.Equal("The weather service does not know this location. Please check the zip code or location id.", ui.Boxes.Single())
    Assert.Empty(ui.Notes("Weather Channel"))
  End Sub

End Class
