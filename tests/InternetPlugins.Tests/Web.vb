Imports System.Diagnostics
Imports System.Reflection
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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
