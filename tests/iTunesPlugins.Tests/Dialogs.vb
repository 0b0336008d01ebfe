Imports System.Reflection

''' <summary>
''' Answers the modal dialogs and message boxes a plugin opens, in order: each answer acts on the
''' next window that shows, from a timer that runs inside that window's modal loop. The text of
''' every window seen is kept in Seen.
''' </summary>
Public Class Dialogs
  Implements IDisposable

  Private ReadOnly answers As New Queue(Of Action(Of Form))
  Private ReadOnly known As New HashSet(Of Form)
  Private WithEvents Ticker As New Timer With {.Interval = 50}
  Public ReadOnly Seen As New List(Of String)

  Public Sub New(ParamArray steps() As Action(Of Form))
    For Each s As Action(Of Form) In steps
      answers.Enqueue(s)
    Next
    For Each f As Form In Application.OpenForms
      known.Add(f)
    Next
    Ticker.Start()
  End Sub

  Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
      If f.Visible AndAlso known.Add(f) Then
        Seen.Add(Text(f))
        Dim answer As Action(Of Form) = If(answers.Count > 0, answers.Dequeue, Press("OK"))
        ' Run after this tick, so a window the answer opens gets its own ticks.
        f.BeginInvoke(New MethodInvoker(Sub() answer(f)))
      End If
    Next
  End Sub

  ''' <summary>The window's message (a message box) or its title.</summary>
  Friend Shared Function Text(ByVal f As Form) As String
    Dim field As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
    Return If(field Is Nothing, f.Text, CStr(field.GetValue(f)))
  End Function

  ''' <summary>Clicks the window's button with this caption.</summary>
  Public Shared Function Press(ByVal caption As String) As Action(Of Form)
    Return Sub(f)
             Dim button As Button = Find(Of Button)(f, Function(b) b.Text.Replace("&", "") = caption)
             If button Is Nothing Then f.Close() Else button.PerformClick()
           End Sub
  End Function

  Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal match As Func(Of T, Boolean)) As T
    For Each c As Control In parent.Controls
      Dim hit As T = TryCast(c, T)
      If hit IsNot Nothing AndAlso match(hit) Then Return hit
      hit = Find(c, match)
      If hit IsNot Nothing Then Return hit
    Next
    Return Nothing
  End Function

  Public Shared Function Named(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
    Return Find(Of T)(parent, Function(c) c.Name = name)
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    Ticker.Dispose()
  End Sub
End Class

''' <summary>
''' Closes any window left unanswered for five seconds, so a test fails instead of hanging; the
''' text of each such window is kept in Closed.
''' </summary>
Public Class Watchdog
  Implements IDisposable

  Private ReadOnly since As New Dictionary(Of Form, Date)
  Private WithEvents Ticker As New Timer With {.Interval = 500}
  Public ReadOnly Closed As New List(Of String)

  Public Sub New()
    Ticker.Start()
  End Sub

  Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
      If Not f.Visible OrElse Not f.Modal Then Continue For
      If Not since.ContainsKey(f) Then since(f) = Date.Now
      If Date.Now - since(f) > TimeSpan.FromSeconds(5) Then
        Closed.Add(Dialogs.Text(f))
        f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
        since.Remove(f)
      End If
    Next
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Ticker.Dispose()
  End Sub
End Class
