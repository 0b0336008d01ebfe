Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.HoroscopePlugin

<Collection("web")>
Public Class HoroscopeTests
  Private ReadOnly ui As New Ui("Horoscope.xml")
  Private ReadOnly plugin As Horoscope

  ''' <summary>
  ''' Days is written before Host, so the plugin starts with two days.
  ''' </summary>
  Public Sub New(ByVal web As WebServer)
    Call New SettingsDB().SetSetting("Horoscope", "Days", "2")
    plugin = ui.Host(New Horoscope)
  End Sub

  Private Function Signs() As ListView
    Return Ui.Find(Of ListView)(plugin, "lvwSigns")
  End Function

  <Fact>
  Public Sub PreviewShowsTheSignsForecastForTheChosenDay()
    ' Index 1 is the second date, which the assert below expects to be tomorrow.
    Ui.Find(Of ListBox)(plugin, "lstDates").SelectedIndex = 1
    Signs().Items(4).Selected = True
    Dim forecast As String = Ui.Find(Of TextBox)(plugin, "txtForecast").Text
    Assert.StartsWith(Date.Today.AddDays(1).ToString("dddd, MMMM d") & " (fire, ruled by the Sun):", forecast)
    Assert.Contains(", Leo.", forecast)
  End Sub

  <Fact>
  Public Sub SyncWritesEachCheckedSignForTheSetDays()
    Dim settings As Settings = CType(plugin.GetSettingsControl(), Settings)
    ' SettingsChanged makes the plugin take up the saved three days.
    Ui.Find(Of NumericUpDown)(settings, "nudDays").Value = 3
    settings.Save()
    plugin.SettingsChanged()
    Signs().Items(0).Checked = True
    Signs().Items(11).Checked = True

    ui.Run(AddressOf plugin.Synchronize)
    Dim notes As Dictionary(Of String, String) = ui.Notes("Horoscopes")
    ' 2 checked signs × 3 days = 6 notes.
    Assert.Equal(6, notes.Count)
    ' Notes are keyed by day folder and sign, and the slashes of the short date become dashes in
    ' the folder name.
    Dim day3 As String = Date.Today.AddDays(2).ToShortDateString.Replace("/", "-")
    Assert.Contains(Date.Today.AddDays(2).ToString("dddd, MMMM d") & " (water, ruled by Neptune):", notes(day3 & "/Pisces.txt"))

    ' A preview afterwards leaves the synced notes on the player.
    Signs().Items(0).Selected = True
    Assert.Equal(6, ui.Notes("Horoscopes").Count)
  End Sub

End Class
