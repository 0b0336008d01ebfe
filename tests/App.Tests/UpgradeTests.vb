''' <summary>The start of the program itself (AppMain.Main in a process of its own) on a user's data.</summary>
Public Class UpgradeTests

  Shared Sub New()
    Isolate()
  End Sub

  ''' <summary>
  ''' The company name is a folder level under XDG_CONFIG_HOME, where Mono keeps per-user data as
  ''' Company, Product, then version.
  ''' </summary>
  Private Shared ReadOnly Company As String = CType(Attribute.GetCustomAttribute(GetType(MainForm).Assembly, GetType(Reflection.AssemblyCompanyAttribute)), Reflection.AssemblyCompanyAttribute).Company

  ''' <summary>Starts the program on the given config folder and ends it once done is True, or after 60 s.</summary>
  Private Shared Sub RunUntil(ByVal config As String, ByVal done As Func(Of Boolean))
    ' The program runs in a process of its own, so its real start-up code acts on the folder
    ' given.
    Dim start As New ProcessStartInfo("mono", """" & GetType(MainForm).Assembly.Location & """") With {.UseShellExecute = False}
    ' The program's data goes into the test's folder, and HOME is moved inside it as well;
    ' MONO_IOMAP=all lets Mono match paths without regard to case or slash style.
    start.EnvironmentVariables("XDG_CONFIG_HOME") = config
    start.EnvironmentVariables("HOME") = Path.Combine(config, "home")
    start.EnvironmentVariables("MONO_IOMAP") = "all"
    Using program As Process = Process.Start(start)
      Try
        ' The process is polled every 200 ms for up to 60 s, and it is killed in the Finally in
        ' every case, so it has always stopped before the test asserts.
        Dim give As Date = Date.Now.AddSeconds(60)
        Do While Not done() AndAlso Date.Now < give
          Threading.Thread.Sleep(200)
        Loop
      Finally
        program.Kill()
        program.WaitForExit()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub StartMovesAnOlderVersionsDataIntoThisVersionsFolder()
    Dim config As String = Path.Combine(Root, "upgrade" & Guid.NewGuid().ToString("N"))
    Dim productFolder As String = Path.Combine(config, Company, Product)
    ' The data is placed under an older version folder next to the current one, to see what
    ' start-up carries over.
    Dim older As String = Path.Combine(productFolder, "1.1.0.10")
    Dim current As String = Path.Combine(productFolder, "1.2.0.0")
    Directory.CreateDirectory(Path.Combine(older, "Feeds"))
    File.WriteAllText(Path.Combine(older, "Notes.xml"), "<notes />")
    ' Waiting ends as soon as the older folder has been removed.
    RunUntil(config, Function() Not Directory.Exists(older))
    Assert.False(Directory.Exists(older))
    Assert.True(Directory.Exists(Path.Combine(current, "Feeds")))
    Assert.Equal("<notes />", File.ReadAllText(Path.Combine(current, "Notes.xml")))
  End Sub

  <Fact>
  Public Sub StartKeepsTheOlderFolderWhenOneOfItsFoldersCannotBeMoved()
    Dim config As String = Path.Combine(Root, "upgrade" & Guid.NewGuid().ToString("N"))
    Dim productFolder As String = Path.Combine(config, Company, Product)
    Dim older As String = Path.Combine(productFolder, "1.1.0.10")
    Dim current As String = Path.Combine(productFolder, "1.2.0.0")
    Directory.CreateDirectory(Path.Combine(older, "Feeds"))
    File.WriteAllText(Path.Combine(older, "Feeds", "History.xml"), "<history />")
    File.WriteAllText(Path.Combine(older, "Notes.xml"), "<notes />")
    ' Feeds already exists in the current folder, so the older Feeds cannot be moved there.
    Directory.CreateDirectory(Path.Combine(current, "Feeds"))
    ' Notes.xml is carried over in the same pass, just before the older folder would be deleted.
    RunUntil(config, Function() File.Exists(Path.Combine(current, "Notes.xml")))
    Threading.Thread.Sleep(1000)
    ' The older folder and its Feeds content are still in place after the run.
    Assert.Equal("<history />", File.ReadAllText(Path.Combine(older, "Feeds", "History.xml")))
  End Sub

End Class
