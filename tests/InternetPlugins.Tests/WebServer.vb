Imports System.Diagnostics
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

''' <summary>
''' Starts the web stand-in (stubs/web/server.py) on a free port of 127.0.0.1 and points the
''' program's proxy setting at it, as Preferences does; stops it when the tests are done.
''' </summary>
Public Class WebServer
  Implements IDisposable

  Private ReadOnly server As Process
  Public ReadOnly Port As Integer
  ''' <summary>This run's folder: its settings and plugin data (cfg) and its players.</summary>
  Public Shared ReadOnly RunFolder As String = Path.Combine(Path.GetTempPath(), "webtests", Guid.NewGuid().ToString("N"))

  Public Sub New()
    ' Settings and plugin data of this run in a folder of their own (Mono reads this each time).
    Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(RunFolder, "cfg"))
    Dim root As String = AppDomain.CurrentDomain.BaseDirectory
    Do Until File.Exists(Path.Combine(root, "stubs", "web", "server.py"))
      root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
    Loop
    Dim info As New ProcessStartInfo("python3", """" & Path.Combine(root, "stubs", "web", "server.py") & """ --port 0 --plugins """ & Path.Combine(root, "bin", "Plugins") & """")
    info.UseShellExecute = False
    info.RedirectStandardOutput = True
    server = Process.Start(info)
    Port = Integer.Parse(server.StandardOutput.ReadLine().Split(" "c)(1))
    Dim settings As New SettingsDB
    settings.SetSetting("Proxy", "ProxyUsed", "True")
    settings.SetSetting("Proxy", "ProxyAddress", "127.0.0.1")
    settings.SetSetting("Proxy", "ProxyPort", Port.ToString)
    Internet.SetupProxy()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    If Not server.HasExited Then server.Kill()
    Directory.Delete(RunFolder, True)
  End Sub
End Class

<CollectionDefinition("web")>
Public Class WebCollection
  Implements ICollectionFixture(Of WebServer)
End Class
