Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class SettingsDBTests

  <Fact>
  Public Sub ValueWrittenByOneInstanceIsReadByANewOne()
    Dim writer As New SettingsDB
    ' The key contains an apostrophe, and the value includes the current ticks so each run writes
    ' something new. A second instance must read back exactly what the first wrote.
    writer.SetSetting("Test Section", "Key O'Brien", "Value " & Date.Now.Ticks)
    Dim expected As String = writer.GetSetting("Test Section", "Key O'Brien", "")
    Assert.Equal(expected, New SettingsDB().GetSetting("Test Section", "Key O'Brien", "default"))
  End Sub

  <Fact>
  Public Sub MissingKeyGivesTheDefault()
    ' A key never written returns the default passed in.
    Assert.Equal("fallback", New SettingsDB().GetSetting("Test Section", "No such key", "fallback"))
  End Sub

End Class
