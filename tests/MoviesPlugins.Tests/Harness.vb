Imports System.Diagnostics
Imports System.Reflection
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One plugin as the program holds it: created, shown in a window, given a player folder (with a
''' trailing separator) as the mounted player. Dialogs the plugin opens are answered in turn by the
''' steps given to Run; every message box is recorded in Messages and closed.
''' </summary>
Public MustInherit Class PluginTest(Of T As {BasePlugin, New})
  Implements IDisposable

  Protected ReadOnly Plugin As T
  Protected ReadOnly Player As String = Path.Combine(Path.GetTempPath(), "movies-player-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
  Protected ReadOnly Messages As New List(Of String)
  Private ReadOnly host As New Form
  Private ReadOnly steps As New Queue(Of Func(Of Form, Boolean))
  Private ReadOnly boxes As New HashSet(Of Form)

  Protected Sub New(ByVal dataFile As String)
    File.Delete(Path.Combine(Application.UserAppDataPath, dataFile))
    Directory.CreateDirectory(Player & "iPod_Control")
    Plugin = New T
    Plugin.iPodDrive = Player
    Plugin.iPodMounted = True
    Plugin.iPodChanged()
    host.Controls.Add(Plugin)
    host.Show()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    host.Close()
    Directory.Delete(Player, True)
  End Sub

  ''' <summary>Runs a plugin call; each step answers the next dialog it handles.</summary>
  Protected Sub Run(ByVal action As Action, ByVal ParamArray answers() As Func(Of Form, Boolean))
    steps.Clear()
    For Each a In answers
      steps.Enqueue(a)
    Next
    Dim timer As New Timer With {.Interval = 50}
    AddHandler timer.Tick, AddressOf Answer
    timer.Start()
    Try
      action()
    Finally
      timer.Stop()
    End Try
    Assert.Empty(steps)
  End Sub

  Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
    Dim shown As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
    If shown Is Nothing OrElse shown.DialogResult <> DialogResult.None Then Return
    Dim text As FieldInfo = shown.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
    If text IsNot Nothing AndAlso boxes.Add(shown) Then
      Messages.Add(CStr(text.GetValue(shown)))
    End If
    If steps.Count > 0 AndAlso steps.Peek()(shown) Then
      steps.Dequeue()
    ElseIf text IsNot Nothing Then
      shown.DialogResult = DialogResult.OK
    End If
  End Sub

  ''' <summary>A step for the next dialog of type F: fills it in and presses its button.</summary>
  Protected Shared Function Dialog(Of F As Form)(ByVal fill As Action(Of F)) As Func(Of Form, Boolean)
    Return Function(shown)
             If Not TypeOf shown Is F Then Return False
             fill(CType(shown, F))
             Return True
           End Function
  End Function

  ''' <summary>A step for the next message box: answers it with the given button.</summary>
  Protected Shared Function Reply(ByVal result As DialogResult) As Func(Of Form, Boolean)
    Return Function(shown)
             If shown.GetType.Name <> "MessageBoxForm" Then Return False
             shown.DialogResult = result
             Return True
           End Function
  End Function

  Protected Shared Function Ctl(Of C As Control)(ByVal parent As Control, ByVal name As String) As C
    Return CType(parent.Controls.Find(name, True)(0), C)
  End Function

  Protected Shared Sub Click(ByVal form As Form, ByVal name As String)
    Ctl(Of Button)(form, name).PerformClick()
  End Sub

  ''' <summary>Checks the rows of a theatre list whose name column holds one of the names.</summary>
  Protected Shared Sub Pick(ByVal form As Form, ByVal ParamArray names() As String)
    For Each item As ListViewItem In Ctl(Of ListView)(form, "lvwItems").Items
      item.Checked = names.Contains(item.SubItems(2).Text)
    Next
    Click(form, "btnOK")
  End Sub

  Protected ReadOnly Property Theatres() As ListView
    Get
      Return Ctl(Of ListView)(Plugin, "lvwItems")
    End Get
  End Property

  ''' <summary>Selects a date (0 = today) and the theatre of the given row, and returns the preview rows.</summary>
  Protected Function Preview(ByVal dateIndex As Integer, ByVal row As Integer) As String()
    Ctl(Of ListBox)(Plugin, "lstDates").SelectedIndex = dateIndex
    Theatres.Items(row).Selected = True
    Return Ctl(Of ListView)(Plugin, "lvwPreview").Items.Cast(Of ListViewItem).Select(Function(i) String.Join(" | ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
  End Function

  ''' <summary>Removes the theatre of the given row, confirming the question.</summary>
  Protected Sub Remove(ByVal row As Integer)
    Theatres.Items(row).Selected = True
    Run(AddressOf Plugin.RemoveButtonClicked, Reply(DialogResult.Yes))
  End Sub

  ''' <summary>The note files the plugin wrote under Notes\folder, relative to it, and the text of each.</summary>
  Protected Function Notes(ByVal folder As String) As Dictionary(Of String, String)
    Dim root As String = Path.Combine(Player, "Notes", folder)
    Dim result As New Dictionary(Of String, String)
    If Directory.Exists(root) Then
      For Each f In Directory.GetFiles(root, "*.txt", SearchOption.AllDirectories)
        result(f.Substring(root.Length + 1)) = File.ReadAllText(f)
      Next
    End If
    Return result
  End Function

  Protected Shared ReadOnly Property Today() As String
    Get
      Return Date.Today.ToShortDateString.Replace("/", "-")
    End Get
  End Property

  ''' <summary>The plugin's text for a key, with the arguments put in.</summary>
  Protected Function Text(ByVal key As String, ByVal ParamArray args() As Object) As String
    Dim res As New Resources.ResourceManager(GetType(T).Namespace & ".AppText", GetType(T).Assembly)
    Return String.Format(res.GetString(key), args)
  End Function

End Class
