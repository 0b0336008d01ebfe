' Podcast settings dialog. On load it reads three values from the "Podcast" section of SettingsDB
' into its controls. OK writes them back and closes only when the playlist name isn't blank, and
' Cancel closes without saving.
Option Strict On
Option Explicit On 

#Region " Imports "
Imports System.Windows.Forms
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
#End Region

Public Class iTunesSettings

#Region " Fields "
    ''' <summary>
    ''' Used only to fetch the message shown when the playlist name is blank.
    ''' </summary>
    Private textRes As New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.PodcastPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)
    Private settingsLib As New SettingsDB
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub iTunesSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtPlaylist.Text = Me.settingsLib.GetSetting("Podcast", "PlaylistName", Application.ProductName & " Podcasts")
        ' Values are stored as text, with "3" days when none is saved, so a stored value that
        ' isn't numeric makes Convert.ToDecimal throw.
        Me.nudRetention.Value = Convert.ToDecimal(Me.settingsLib.GetSetting("Podcast", "RetentionDays", "3"))
        ' Reads the "True"/"False" text that Boolean.ToString writes on save.
        Me.chkConvertToBookmarkable.Checked = Convert.ToBoolean(Me.settingsLib.GetSetting("Podcast", "MakeBookmarkable", "False"))
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A whitespace-only name counts as empty, so nothing is saved and the form stays open.
        If Me.txtPlaylist.Text.Trim.Length > 0 Then
            ' The trimmed name is stored, so "  My Pods " is saved as "My Pods".
            Me.settingsLib.SetSetting("Podcast", "PlaylistName", Me.txtPlaylist.Text.Trim)
            Me.settingsLib.SetSetting("Podcast", "RetentionDays", Me.nudRetention.Value.ToString)
            Me.settingsLib.SetSetting("Podcast", "MakeBookmarkable", Me.chkConvertToBookmarkable.Checked.ToString)
            Me.Close()
        Else
            MessageBox.Show(Me.textRes.GetString("ERR_NO_PLAYLIST_NAME"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class
