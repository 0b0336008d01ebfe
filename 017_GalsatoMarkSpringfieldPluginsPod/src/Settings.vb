' Loads and saves podcast settings for whether to import into iTunes and the download folder,
' stored under the "Podcast" section of SettingsDB. The constructor builds the form and then
' copies the stored values into the controls. Save writes them back, and the checkbox enables or
' disables the iTunes settings button.
Partial Public Class Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()
    End Sub

    Private Sub AfterInitialize()
        ' Load the values.
        Dim db As New Libraries.PluginLibrary.SettingsDB
        ' Save stores Checked.ToString(), which is "True" or "False", and Convert.ToBoolean parses
        ' that back.
        Me.chkImportIntoiTunes.Checked = Convert.ToBoolean(db.GetSetting("Podcast", "UseiTunes", "True"))
        Me.txtPodcastDir.Text = db.GetSetting("Podcast", "PodcastDirectory", Application.UserAppDataPath & "\Podcasts\")
    End Sub

    Private Sub btniTunes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btniTunes.Click
        Using isp As New iTunesSettings
            isp.ShowDialog()
        End Using
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        fbdBrowse.Description = "Select the podcast download location"
        fbdBrowse.SelectedPath = Me.txtPodcastDir.Text.Trim
        fbdBrowse.ShowNewFolderButton = True

        ' Any result other than Cancel keeps the chosen folder.
        If fbdBrowse.ShowDialog() <> DialogResult.Cancel Then
            Me.txtPodcastDir.Text = fbdBrowse.SelectedPath
        End If
    End Sub

    Public Overrides Sub Save()
        ' The path is trimmed so stray spaces typed in the box are not stored.
        Dim dir As String = Me.txtPodcastDir.Text.Trim
        Dim db As New Libraries.PluginLibrary.SettingsDB
        db.SetSetting("Podcast", "UseiTunes", Me.chkImportIntoiTunes.Checked.ToString())
        db.SetSetting("Podcast", "PodcastDirectory", dir)
    End Sub

    Private Sub chkImportIntoiTunes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportIntoiTunes.CheckedChanged
        ' CheckedChanged fires only when the value changes, so loading a value equal to the
        ' designer default leaves btniTunes in its designer state.
        Me.btniTunes.Enabled = Me.chkImportIntoiTunes.Checked
    End Sub
End Class
