Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

''' <summary>A plugin class for the table to find once this assembly is copied into Plugins.</summary>
Public Class SamplePlugin
  Inherits BasePlugin
  ''' <summary>
  ''' The caption becomes the row's name, and LoadByDefault True gives the initial load flag the
  ''' test checks.
  ''' </summary>
  Public Sub New()
    Caption = "Sample Plugin"
    Category = "My Information"
    LoadByDefault = True
  End Sub
End Class

Public Class PluginTableTests

  <Fact>
  Public Sub PluginClassInPluginsFolderIsListedAndItsLoadFlagKept()
    ' Copying this test assembly into Plugins under the startup folder is what lets the table find
    ' SamplePlugin.
    Dim pluginFolder As String = Path.Combine(Application.StartupPath, "Plugins")
    Directory.CreateDirectory(pluginFolder)
    Dim thisAssembly As String = GetType(SamplePlugin).Assembly.Location
    Dim copy As String = Path.Combine(pluginFolder, Path.GetFileName(thisAssembly))
    File.Copy(thisAssembly, copy, True)
    Try
      Dim table As DataTable = New Plugin().GetPluginTable()
      ' Rows are matched on the full class name, and Single demands exactly one row.
      Dim row As DataRow = table.Select("classname = '" & GetType(SamplePlugin).FullName & "'").Single()
      Assert.Equal("Sample Plugin", row("name"))
      Assert.Equal(Plugin.PluginType.imports, CType(row("plugintype"), Plugin.PluginType))
      Assert.True(CBool(row("load")))

      ' Clearing load, saving, then reading with a new Plugin shows the flag is stored, not kept
      ' in memory.
      row("load") = False
      Call New Plugin().SavePluginTable(table)
      Dim reloaded As DataTable = New Plugin().GetPluginTable()
      Assert.False(CBool(reloaded.Select("classname = '" & GetType(SamplePlugin).FullName & "'").Single()("load")))
    Finally
      ' Finally puts the setting back to "True" and deletes the copy, so later runs start from the
      ' default.
      Call New SettingsDB().SetSetting("Plugins", GetType(SamplePlugin).FullName, "True")
      File.Delete(copy)
    End Try
  End Sub

End Class
