' Loads and saves the Outlook Calendar plugin's options through SettingsDB, all under the "Outlook
' Calendar" section. The constructor fills the controls from stored values after
' InitializeComponent, with a default given for each key. Save writes each control's value back as
' text under the same keys, so the key names in both methods must stay matched.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class Settings
    Inherits PluginSettingsControl

#Region "Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()

    End Sub

#End Region

    Private Sub AfterInitialize()
        Dim oDB As New SettingsDB

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Boolean.Parse accepts the "True"/"False" text that Save writes; a value that fails
            ' to parse jumps to the Catch, so the controls after it keep their designer values.
            Me.chkIncludePastAppointments.Checked = Boolean.Parse(oDB.GetSetting("Outlook Calendar", "IncludePastAppointments", "false"))
            Me.chkIncludeRecurringAppointments.Checked = Boolean.Parse(oDB.GetSetting("Outlook Calendar", "IncludeRecurringAppointments", "true"))
            Me.chkFailMessage.Checked = Boolean.Parse(oDB.GetSetting("Outlook Calendar", "FailMessage", "true"))
            Me.chkSingleFiles.Checked = Boolean.Parse(oDB.GetSetting("Outlook Calendar", "SingleCalendarFiles", "false"))
            ' A stored number outside the NumericUpDown's Minimum to Maximum range throws and is
            ' logged the same way.
            Me.nudFutureDays.Value = Convert.ToDecimal(oDB.GetSetting("Outlook Calendar", "IncludeFutureDays", "3"))
            Me.nudPastDays.Value = Convert.ToDecimal(oDB.GetSetting("Outlook Calendar", "IncludePastDays", "3"))
        Catch excep As Exception
            LogFile.WriteLog("OutlookCalendarPlugin.Settings.Settings_Load", excep.Message, True, True)
        Finally
            ' Runs even after a failed load, so the wait cursor is never left showing.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Save()
        Dim oDB As New SettingsDB

        oDB.SetSetting("Outlook Calendar", "IncludePastAppointments", Me.chkIncludePastAppointments.Checked.ToString)
        oDB.SetSetting("Outlook Calendar", "IncludeRecurringAppointments", Me.chkIncludeRecurringAppointments.Checked.ToString)
        oDB.SetSetting("Outlook Calendar", "FailMessage", Me.chkFailMessage.Checked.ToString)
        oDB.SetSetting("Outlook Calendar", "SingleCalendarFiles", Me.chkSingleFiles.Checked.ToString)
        oDB.SetSetting("Outlook Calendar", "IncludeFutureDays", Me.nudFutureDays.Value.ToString)
        oDB.SetSetting("Outlook Calendar", "IncludePastDays", Me.nudPastDays.Value.ToString)
    End Sub

    Private Sub chkIncludePastAppointments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludePastAppointments.CheckedChanged
        ' The past-days count is editable only while past appointments are included; setting
        ' Checked during load raises this when the value changes.
        Me.nudPastDays.Enabled = Me.chkIncludePastAppointments.Checked
    End Sub
End Class
