' Loads and stores one choice, the "Orgnization" value in the "Movies - Yahoo UK" section, by
' mapping the letters M, T and B to three radio buttons. The constructor reads the value after the
' designer has built the controls. Save writes back the letter of whichever button is checked.
Option Strict
Option Explicit
#Region " Imports "

Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
#End Region

''' <summary>
''' Handles advanced settings UI for plugin
''' </summary>
Public Class Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.AfterInitialize()


    End Sub

#Region " Load / Save "

    Private Sub AfterInitialize()
        Dim moDB As New SettingsDB
        Dim strSetting As String

        Try
            Cursor.Current = Cursors.WaitCursor

            ' The stored value is upper-cased, so a stored "m" or "t" still selects its button.
            ' Any other value, including the default "B", falls through to radBoth.
            strSetting = moDB.GetSetting("Movies - Yahoo UK", "Orgnization", "B").ToUpper()

            If (strSetting = "M") Then
                Me.radByMovie.Checked = True
            ElseIf (strSetting = "T") Then
                Me.radByTheater.Checked = True
            Else
                Me.radBoth.Checked = True
            End If

        Catch exError As Exception
            LogFile.WriteLog("MoviesYahooUKPlugin.Settings.Settings_Load", exError.Message, True, True)

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub

    Public Overrides Sub Save()
        Dim moDB As New SettingsDB
        Dim strOrg As String

        If Me.radByMovie.Checked Then
            strOrg = "M"

        ElseIf Me.radByTheater.Checked Then
            strOrg = "T"

        Else
            strOrg = "B"
        End If

        moDB.SetSetting("Movies - Yahoo UK", "Orgnization", strOrg)

    End Sub

#End Region

End Class
