' Saves the user's choices about the iTunes sync message and iPod detection to the settings store,
' filed under the application's product name, then closes the dialog with an OK result; if saving
' throws, it shows the error and the dialog stays open.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class DisableiTunesSync
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim bDisplayMsg As Boolean

            ' The checkbox asks to hide the message, so the stored flag is its inverse: checked
            ' saves "False".
            bDisplayMsg = Not chkDoNotDisplay.Checked

            Dim oSettingsDB As New SettingsDB

            oSettingsDB.SetSetting(Application.ProductName, "DisplayiTunesSyncMsg", bDisplayMsg.ToString)

            oSettingsDB.SetSetting(Application.ProductName, "DisableiTunesiPodDetection", chkDisableDetection.Checked.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        ' This runs after the Try block, so the dialog closes with OK only when the settings
        ' were saved.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

End Class
