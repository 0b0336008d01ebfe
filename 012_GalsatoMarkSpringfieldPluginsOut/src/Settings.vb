' Loads three mail options from the "Outlook Mail" settings section into the form's controls at
' construction, and Save writes them back as strings.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()

    End Sub

    ''' <summary>
    ''' Runs after InitializeComponent, because the controls must exist before they get values.
    ''' </summary>
    Private Sub AfterInitialize()
        Dim oSettings As New SettingsDB
        Try
            Cursor.Current = Cursors.WaitCursor
            ' An unparsable string or a day count outside the NumericUpDown range throws, so later
            ' controls keep their designer values.
            chkFailMessage.Checked = Boolean.Parse( _
                oSettings.GetSetting("Outlook Mail", "MailFailMessage", "true"))
            nudPastDays.Value = Convert.ToDecimal(oSettings.GetSetting( _
                "Outlook Mail", "MailDays", "0"))
            chkAppendDate.Checked = Convert.ToBoolean(oSettings.GetSetting( _
                "Outlook Mail", "MailAppendDate", "false"))

        Catch ex As Exception
            LogFile.WriteLog("OutlookMailPlugin.Settings.Settings_Load", _
                ex.Message, True, True)
        Finally
            ' Runs in Finally, so the cursor resets even when loading fails.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Save()

        Dim oSettings As New SettingsDB()
        ' Booleans are stored as "True" or "False", which Boolean.Parse and Convert.ToBoolean
        ' accept on reload.
        oSettings.SetSetting("Outlook Mail", "MailFailMessage", _
            chkFailMessage.Checked.ToString())
        oSettings.SetSetting("Outlook Mail", "MailDays", _
            nudPastDays.Value.ToString())
        oSettings.SetSetting("Outlook Mail", "MailAppendDate", _
            chkAppendDate.Checked.ToString())

    End Sub
End Class
