Imports Galsato.Mark.Springfield.Libraries
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

''' <summary>
''' Description of Settings
''' </summary>
Public Class Settings
    Inherits PluginLibrary.PluginSettingsControl

    ''' <summary>
    ''' Initializes a new instance of the <see cref="Settings" /> class.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()
    End Sub

    ''' <summary>
    ''' Handles any initialization that must take place after the InitializeComponent call
    ''' </summary>
    Private Sub AfterInitialize()
        Dim sdb As SettingsDB = New SettingsDB

        Try
            Cursor.Current = Cursors.WaitCursor

            ' "3" is used when nothing is stored. Non-numeric text makes Convert throw, and a
            ' value outside 1–7 makes the NumericUpDown throw. The Catch logs either case and the
            ' designer value of 1 stays.
            nudDays.Value = Convert.ToDecimal(sdb.GetSetting("Horoscope", "Days", "3"))
        Catch ex As Exception
            PluginLibrary.LogFile.WriteLog("HoroscopePlugin.Settings.AfterInitialize", ex.Message, True, True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Save the settings
    ''' </summary>
    Public Overrides Sub Save()
        Dim sdb As SettingsDB = New SettingsDB

        ' Stored as the decimal's text, e.g. "5". Horoscope.ReadSettings reads it back with
        ' Convert.ToInt32.
        sdb.SetSetting("Horoscope", "Days", nudDays.Value.ToString)
    End Sub
End Class
