Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.DirectionsYahooUSPlugin

''' <summary>
''' Tests in the "web" collection share the WebServer fixture, which starts the web server and sets
''' the proxy before any of them runs.
''' </summary>
<Collection("web")>
Public Class DirectionsTests
  ''' <summary>
  ''' Ui deletes this data file first, so routes saved by an earlier test are not loaded.
  ''' </summary>
  Private ReadOnly ui As New Ui("Directions_USA_CAN.xml")
  ''' <summary>
  ''' Field initializers run in order, so ui exists before Host is called.
  ''' </summary>
  Private ReadOnly plugin As DirectionsYahooUS = ui.Host(New DirectionsYahooUS)

  ''' <summary>
  ''' Runs Add or Edit and fills the Parameters dialog once it shows; Ui.Ok cancels a dialog that
  ''' refuses the input, so the unknown-place test ends instead of waiting.
  ''' </summary>
  Private Sub Route(ByVal action As Action, ByVal fromCSZ As String, ByVal toAddress As String, ByVal toCSZ As String)
    ui.Run(action, Sub(f)
                     Dim p As Parameters = CType(f, Parameters)
                     p.Description = "To work"
                     p.FromAddress = "1 Main St"
                     p.FromCSZ = fromCSZ
                     p.ToAddress = toAddress
                     p.ToCSZ = toCSZ
                     Ui.Ok(p)
                   End Sub)
  End Sub

  Private Function Routes() As ListView
    Return Ui.Find(Of ListView)(plugin, "lvwItems")
  End Function

  <Fact>
  Public Sub AddedRouteIsPreviewedAndSyncedAsANote()
    Route(AddressOf plugin.AddButtonClicked, "Springfield, IL", "2 Oak Ave", "Chicago IL")
    ' Selecting the row is what fills the preview box.
    Routes().Items(0).Selected = True
    Dim preview As String = Ui.Find(Of TextBox)(plugin, "txtPreview").Text
    Assert.Contains("Starting from: 1 Main St, Springfield, IL", preview)
    Assert.Contains("Take I-55 toward Chicago", preview)

    ui.Run(AddressOf plugin.Synchronize)
    ' The note is named after the description, "To work".
    Dim note As String = ui.Notes("Directions - US + Canada")("To work.txt")
    Assert.Contains("Arriving at: 2 Oak Ave, Chicago, IL", note)
    Assert.Matches("Distance: \d+\.\d mi", note)
    Assert.Contains("Arrive at 2 Oak Ave, Chicago, IL", note)
  End Sub

  <Fact>
  Public Sub EditedRouteIsFetchedAgainAndRemovedRouteIsGone()
    Route(AddressOf plugin.AddButtonClicked, "62701", "2 Oak Ave", "Chicago, IL")
    Routes().Items(0).Selected = True
    ' Edit acts on the route selected just above.
    Route(AddressOf plugin.EditButtonClicked, "62701", "10 Market St", "St. Louis, MO")
    Routes().Items(0).Selected = True
    Assert.Contains("Arriving at: 10 Market St, St. Louis, MO", Ui.Find(Of TextBox)(plugin, "txtPreview").Text)

    ui.Run(AddressOf plugin.RemoveButtonClicked)
    ' Ui.Run answers the confirmation Yes and records its text.
    Assert.Equal("Remove the directions ""To work""?", ui.Boxes.Single())
    Assert.Empty(Routes().Items)
  End Sub

  <Fact>
  Public Sub UnknownPlaceShowsTheSitesMessageAndAddsNothing()
    Route(AddressOf plugin.AddButtonClicked, "Nowhere, ZZ", "2 Oak Ave", "Chicago, IL")
    Assert.Equal("We could not find the starting location: Nowhere, ZZ" & vbNewLine & "Please check the city, state or zip code and the country." & vbLf, ui.Boxes.Single())
    Assert.Empty(Routes().Items)
  End Sub

  <Fact>
  Public Sub CountrySettingChoosesTheDialogsCountry()
    ' The country is stored through SettingsDB and read back with "USA" as the default.
    Dim settings As Settings = CType(plugin.GetSettingsControl(), Settings)
    Ui.Find(Of RadioButton)(settings, "radCanada").Checked = True
    settings.Save()
    Assert.Equal("Canada", New SettingsDB().GetSetting("Directions - Yahoo - US", "Country", "USA"))
    Using dialog As New Parameters
      Assert.True(Ui.Find(Of RadioButton)(dialog, "radFromCAN").Checked)
      Assert.True(Ui.Find(Of RadioButton)(dialog, "radToCanada").Checked)
    End Using
    ' USA is set back so that dialogs in later tests open on the USA choices.
    Ui.Find(Of RadioButton)(settings, "radUSA").Checked = True
    settings.Save()
  End Sub

End Class
