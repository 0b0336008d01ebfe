Imports System.Reflection
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

''' <summary>
''' Plays the user: hosts a plugin on a form as the program does, and answers each modal window
''' the plugin opens (message boxes, the file and folder choosers, the plugins' own dialogs) with
''' the next queued answer, in order. A message box met while the next answer is meant for a
''' dialog is closed with OK and noted in Unexpected; any other window left with no answer is
''' closed after a few seconds and noted in Unanswered, so a test fails instead of hanging.
''' </summary>
Public Module Ui
  Private ReadOnly answers As New Queue(Of Action(Of Form))
  Private ReadOnly replies As New HashSet(Of Action(Of Form))
  Private WithEvents ticker As New Timer With {.Interval = 50}
  Private lastAnswered As Form
  Private waitingSince As Date
  ''' <summary>The text of every message box answered, in order.</summary>
  Public ReadOnly Messages As New List(Of String)
  Public ReadOnly Unanswered As New List(Of String)
  Public ReadOnly Unexpected As New List(Of String)

  ''' <summary>
  ''' Puts the plugin on a form and hands it the player the way the program does: the drive with
  ''' its trailing separator, mounted, the preview shown, then iPodChanged.
  ''' </summary>
  Public Function Host(Of T As BasePlugin)(ByVal plugin As T, ByVal drive As String) As T
    answers.Clear() : Messages.Clear() : Unanswered.Clear() : Unexpected.Clear() : lastAnswered = Nothing
    Dim f As New Form With {.Size = New Drawing.Size(800, 600)}
    plugin.Dock = DockStyle.Fill
    plugin.iPodDrive = drive
    plugin.iPodMounted = True
    plugin.ShowPreview = True
    f.Controls.Add(plugin)
    Answer()
    f.Show()
    plugin.iPodChanged()
    Application.DoEvents()
    Return plugin
  End Function

  Public Sub Answer(ByVal ParamArray steps() As Action(Of Form))
    For Each s As Action(Of Form) In steps
      answers.Enqueue(s)
    Next
    waitingSince = Date.Now
    ticker.Stop()
    ticker.Start()
  End Sub

  Public ReadOnly Property AllAnswered() As Boolean
    Get
      Return answers.Count = 0 AndAlso Unanswered.Count = 0 AndAlso Unexpected.Count = 0
    End Get
  End Property

  Private Sub ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
    Dim top As Form = Nothing
    For Each f As Form In Application.OpenForms
      If f.Modal AndAlso f.Visible Then top = f
    Next
    If top Is Nothing Then
      waitingSince = Date.Now
    ElseIf top.GetType.Name = "MessageBoxForm" AndAlso (answers.Count = 0 OrElse Not replies.Contains(answers.Peek)) Then
      Unexpected.Add(MessageText(top))
      top.DialogResult = DialogResult.OK
    ElseIf answers.Count > 0 AndAlso (top IsNot lastAnswered OrElse Date.Now - waitingSince > TimeSpan.FromSeconds(1.5)) Then
      ' The answered dialog gets the next answer too once it has stood still for a moment.
      lastAnswered = top
      waitingSince = Date.Now
      Try
        answers.Dequeue()(top)
      Catch ex As Exception
        Unanswered.Add(top.Text & ": " & ex.Message)
        top.DialogResult = DialogResult.Cancel
      End Try
    ElseIf answers.Count = 0 AndAlso Date.Now - waitingSince > TimeSpan.FromSeconds(5) Then
      Unanswered.Add(top.Text)
      top.DialogResult = DialogResult.Cancel
    End If
  End Sub

  Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
    Return CType(parent.Controls.Find(name, True)(0), T)
  End Function

  Private Function All(ByVal parent As Control) As IEnumerable(Of Control)
    Dim list As New List(Of Control)
    For Each c As Control In parent.Controls
      list.Add(c)
      list.AddRange(All(c))
    Next
    Return list
  End Function

  Private Function MessageText(ByVal f As Form) As String
    Dim field As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
    Return If(field Is Nothing, "", CStr(field.GetValue(f)))
  End Function

  ''' <summary>Clicks a button of the dialog once the answer has returned, as a user would.</summary>
  Public Function Click(ByVal name As String) As Action(Of Form)
    Return Sub(f)
             Dim button As Button = Find(Of Button)(f, name)
             f.BeginInvoke(New MethodInvoker(Sub() button.PerformClick()))
           End Sub
  End Function

  ''' <summary>Runs fill on the dialog, then clicks the named button.</summary>
  Public Function Fill(ByVal fillIn As Action(Of Form), ByVal button As String) As Action(Of Form)
    Return Sub(f)
             fillIn(f)
             Click(button)(f)
           End Sub
  End Function

  ''' <summary>Answers a message box with the given button and keeps its text in Messages.</summary>
  Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
    Dim answer As Action(Of Form) = Sub(f)
                                      Messages.Add(MessageText(f))
                                      f.DialogResult = result
                                    End Sub
    replies.Add(answer)
    Return answer
  End Function

  ''' <summary>Picks a folder in the folder chooser and clicks OK.</summary>
  Public Function ChooseFolder(ByVal folder As String) As Action(Of Form)
    Return Sub(f)
             Dim dialog As Object = f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
             CType(dialog, FolderBrowserDialog).SelectedPath = folder
             f.BeginInvoke(New MethodInvoker(Sub() CType(f.AcceptButton, Button).PerformClick()))
           End Sub
  End Function

  ''' <summary>Types the files into the file chooser's "File name" box and clicks Open.</summary>
  Public Function ChooseFiles(ByVal ParamArray files() As String) As Action(Of Form)
    Return Sub(f)
             Dim label As Control = All(f).First(Function(c) TypeOf c Is Label AndAlso c.Text = "File name:")
             Dim box As Control = All(f).OfType(Of ComboBox).OrderBy(Function(c) Math.Abs(c.Top - label.Top)).First()
             box.Text = If(files.Length = 1, files(0), """" & String.Join(""" """, files) & """")
             f.BeginInvoke(New MethodInvoker(Sub() CType(f.AcceptButton, Button).PerformClick()))
           End Sub
  End Function
End Module
