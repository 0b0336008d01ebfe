' Loads four Outlook Task options from the settings store into checkboxes when the form is built,
' and Save writes each checkbox state back under the same section and keys, so load and save must
' stay in step.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()
    End Sub

    Private Sub AfterInitialize()
        Dim settings As New SettingsDB

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Boolean.Parse throws on text other than True or False; the Catch logs it, and the
            ' checkboxes on later lines then stay unloaded.
            chkIncludeCompletedTasks.Checked = Boolean.Parse(settings.GetSetting("Outlook Task", "IncludeCompletedTasks", "false"))
            chkSingleFiles.Checked = Boolean.Parse(settings.GetSetting("Outlook Task", "SingleTaskFiles", "false"))
            chkFailMessage.Checked = Boolean.Parse(settings.GetSetting("Outlook Task", "TasksFailMessage", "true"))
            ' Convert.ToBoolean returns False for a null string where Boolean.Parse would throw.
            chkAppendDate.Checked = System.Convert.ToBoolean(settings.GetSetting("Outlook Task", "AppendDate", "false"))
        Catch ex As Exception
            LogFile.WriteLog("OutlookTaskPlugin.Settings.Settings_Load", ex.Message, True, True)
        Finally
            ' Runs even when a read throws, so the wait cursor never sticks.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Save()
        Dim settings As New SettingsDB

        ' Boolean.ToString gives "True" or "False", which both parsers read back on load.
        settings.SetSetting("Outlook Task", "IncludeCompletedTasks", chkIncludeCompletedTasks.Checked.ToString)
        settings.SetSetting("Outlook Task", "SingleTaskFiles", chkSingleFiles.Checked.ToString)
        settings.SetSetting("Outlook Task", "TasksFailMessage", chkFailMessage.Checked.ToString)
        settings.SetSetting("Outlook Task", "AppendDate", chkAppendDate.Checked.ToString)
    End Sub

End Class
