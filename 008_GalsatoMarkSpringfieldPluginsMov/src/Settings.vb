' Loads two plugin settings from SettingsDB into the form's controls when it is constructed, and
' writes them back in Save. Both settings are stored under the "Movies - Tribute" section.
Option Strict On
Option Explicit On 

Imports System
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.Resources


Public Class Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()
    End Sub

    Private Sub AfterInitialize()
        Dim db As New SettingsDB
        Dim c As String

        nudDays.Value = Convert.ToDecimal(db.GetSetting("Movies - Tribute", "Days", "7"))

        ' The stored letter is upper-cased before matching, so "m" also selects by movie. Any
        ' value other than M or T, including the default B, selects both.
        c = db.GetSetting("Movies - Tribute", "Orgnization", "B").ToUpper
        If c = "M" Then
            radByMovie.Checked = True
        ElseIf c = "T" Then
            radByTheater.Checked = True
        Else
            radBoth.Checked = True
        End If
    End Sub

    Public Overrides Sub Save()
        Dim db As New SettingsDB

        db.SetSetting("Movies - Tribute", "Days", nudDays.Value.ToString)

        Dim c As String
        ' The radio buttons map back to the same letters that AfterInitialize reads.
        If radByMovie.Checked Then
            c = "M"
        ElseIf radByTheater.Checked Then
            c = "T"
        Else
            c = "B"
        End If

        db.SetSetting("Movies - Tribute", "Orgnization", c)
    End Sub

End Class
