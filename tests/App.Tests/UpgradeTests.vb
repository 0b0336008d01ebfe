''' <summary>The start of the program itself (AppMain.Main in a process of its own) on a user's data.</summary>
Public Class UpgradeTests

  Shared Sub New()
    Isolate()
  End Sub

  <Fact>
  Public Sub StartMovesAnOlderVersionsDataIntoThisVersionsFolder()
    Dim config As String = Path.Combine(Root, "upgrade" & Guid.NewGuid().ToString("N"))
    Dim company As String = CType(Attribute.GetCustomAttribute(GetType(MainForm).Assembly, GetType(Reflection.AssemblyCompanyAttribute)), Reflection.AssemblyCompanyAttribute).Company
    Dim productFolder As String = Path.Combine(config, company, Product)
    Dim older As String = Path.Combine(productFolder, "1.1.0.10")
    Dim current As String = Path.Combine(productFolder, "1.2.0.0")
    Directory.CreateDirectory(Path.Combine(older, "Feeds"))
    File.WriteAllText(Path.Combine(older, "Notes.xml"), "<notes />")
    Dim start As New ProcessStartInfo("mono", """" & GetType(MainForm).Assembly.Location & """") With {.UseShellExecute = False}
    start.EnvironmentVariables("XDG_CONFIG_HOME") = config
    start.EnvironmentVariables("HOME") = Path.Combine(config, "home")
    start.EnvironmentVariables("MONO_IOMAP") = "all"
    Using program As Process = Process.Start(start)
      Try
        Dim give As Date = Date.Now.AddSeconds(60)
        Do While Directory.Exists(older) AndAlso Date.Now < give
          Threading.Thread.Sleep(200)
        Loop
      Finally
        program.Kill()
        program.WaitForExit()
      End Try
    End Using
    Assert.False(Directory.Exists(older))
    Assert.True(Directory.Exists(Path.Combine(current, "Feeds")))
    Assert.Equal("<notes />", File.ReadAllText(Path.Combine(current, "Notes.xml")))
  End Sub

End Class
