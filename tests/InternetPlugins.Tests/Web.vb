Imports System.Diagnostics
Imports System.Reflection
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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

''' <summary>
''' A plugin as the program holds it: on a shown form, handed a fresh player folder. Run drives
''' the dialogs the plugin opens and answers its message boxes (Yes, else OK), keeping their text.
''' </summary>
Public Class Ui
  Public ReadOnly Boxes As New List(Of String)
  Public ReadOnly Player As String
  Private ReadOnly hostForm As New Form
  Private Shared lastHost As Form

  ''' <summary>Removes the plugin's own data files (they live in the shared user data folder).</summary>
  Public Sub New(ParamArray dataFiles() As String)
    If lastHost IsNot Nothing Then lastHost.Dispose()
    lastHost = hostForm
    For Each name As String In dataFiles
      File.Delete(Path.Combine(Application.UserAppDataPath, name))
    Next
    Player = iPodMaker.PlayerMaker.Make(Path.Combine(WebServer.RunFolder, Guid.NewGuid().ToString("N")), "Test Player", Nothing, Nothing)
  End Sub

  Public Function Host(Of T As BasePlugin)(ByVal plugin As T) As T
    hostForm.Size = New Drawing.Size(800, 600)
    plugin.Dock = DockStyle.Fill
    hostForm.Controls.Add(plugin)
    plugin.iPodDrive = Player
    plugin.iPodMounted = True
    plugin.iPodChanged()
    hostForm.Show()
    Application.DoEvents()
    Return plugin
  End Function

  Public Sub Run(ByVal action As Action, Optional ByVal dialog As Action(Of Form) = Nothing)
    Dim seen As New List(Of Form)
    Dim timer As New Timer With {.Interval = 50}
    AddHandler timer.Tick, Sub()
                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                               If seen.Contains(f) OrElse Not f.Visible Then Continue For
                               If f.GetType.Name = "MessageBoxForm" Then
                                 seen.Add(f)
                                 Dim kind As Type = f.GetType
                                 Boxes.Add(CStr(kind.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                 Dim buttons = CType(kind.GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), MessageBoxButtons)
                                 f.DialogResult = If(buttons = MessageBoxButtons.YesNo, DialogResult.Yes, DialogResult.OK)
                               ElseIf f.Modal AndAlso dialog IsNot Nothing AndAlso CBool(GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)) Then
                                 seen.Add(f)
                                 f.BeginInvoke(dialog, f)
                               End If
                             Next
                           End Sub
    timer.Start()
    Try
      action()
      Application.DoEvents()
    Finally
      timer.Stop()
      timer.Dispose()
    End Try
  End Sub

  ''' <summary>Clicks a dialog's button (or any control's) found by name.</summary>
  Public Shared Sub Click(ByVal f As Control, ByVal name As String)
    CType(f.Controls.Find(name, True)(0), Button).PerformClick()
  End Sub

  ''' <summary>Clicks OK; a dialog that stays open (it refused the input) is then cancelled.</summary>
  Public Shared Sub Ok(ByVal f As Form)
    Click(f, "btnOK")
    If f.Visible Then Click(f, "btnCancel")
  End Sub

  Public Shared Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
    Return CType(f.Controls.Find(name, True)(0), T)
  End Function

  ''' <summary>The text of every note under Notes\folder on the player, by file name.</summary>
  Public Function Notes(ByVal folder As String) As Dictionary(Of String, String)
    Dim dir As String = Path.Combine(Player, "Notes", folder)
    Dim found As New Dictionary(Of String, String)
    If Directory.Exists(dir) Then
      For Each f As String In Directory.GetFiles(dir, "*.txt", SearchOption.AllDirectories)
        found(f.Substring(dir.Length + 1)) = File.ReadAllText(f)
      Next
    End If
    Return found
  End Function
End Class
