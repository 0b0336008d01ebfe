' Reads the RSS news retention-day count from the settings store into the numeric control when the
' form is constructed. Save writes that control's value back under the same section and key.
Imports Galsato.Mark.Springfield.Libraries
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Public Class Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.AfterInitialize()

    End Sub

#Region " Initialization "

    Private Sub AfterInitialize()

        Dim settingsDB As New SettingsDB

        Try

            Cursor.Current = Cursors.WaitCursor

            ' "5" is passed as the default value. A stored value that will not convert, or that
            ' the control rejects as out of range, throws, is logged, and leaves the control as
            ' designed.
            Me.nudDays.Value = Convert.ToDecimal(settingsDB.GetSetting("RSS News", "RetentionDays", "5"))

        Catch ex As Exception
            LogFile.WriteLog("OutlookMailPlugin.Settings.Settings_Load", ex.Message, True, True)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

#End Region

#Region " Implementation "

    Public Overrides Sub Save()

        Dim settingsDB As New SettingsDB

        settingsDB.SetSetting("RSS News", "RetentionDays", Me.nudDays.Value.ToString)

    End Sub

#End Region

End Class
