' Lists plugins with their icons and shows the selected plugin's settings control in a shared
' panel. Callers add plugins through AddPlugin before the form loads. Loading then selects the
' flagged item, which runs the selection handler. OK saves every control placed in the panel and
' closes with an OK result, while Cancel closes without saving.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class Settings
    ''' <summary>
    ''' Item selected when the form loads; it stays 0 if no plugin asked to start selected, and the
    ''' last flagged call wins.
    ''' </summary>
    Private startPluginIndex As Integer = 0

    Public Sub AddPlugin(ByVal Plugin As BasePlugin, ByVal StartSelected As Boolean)
        Dim lvwi As New ListViewItem(Plugin.Caption)
        Dim ico As New Icon(Plugin.PluginIcon, Me.imlPlugins.ImageSize)
        Me.imlPlugins.Images.Add(ico)
        ico.Dispose()
        ' The icon was just appended, so its image sits at the last index of the image list.
        lvwi.ImageIndex = Me.imlPlugins.Images.Count - 1
        lvwi.Tag = Plugin
        Dim item As ListViewItem = lvwPlugins.Items.Add(lvwi)

        If StartSelected Then
            startPluginIndex = item.Index
        End If
    End Sub

    Private Sub lvwPlugins_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwPlugins.SelectedIndexChanged
        If lvwPlugins.SelectedItems.Count > 0 Then
            Dim plugin As BasePlugin = CType(lvwPlugins.SelectedItems(0).Tag, BasePlugin)

            Me.lblPluginInfo.Text = plugin.Caption & " Settings"
            ' The old bitmap is disposed only after the label holds the new one, so the label
            ' never shows a disposed image.
            Dim oldImage As Image = Me.lblPluginInfo.Image
            Using ico As New Icon(plugin.PluginIcon, Me.lblPluginInfo.Height, Me.lblPluginInfo.Height)
                Me.lblPluginInfo.Image = ico.ToBitmap()
            End Using
            If oldImage IsNot Nothing Then oldImage.Dispose()
            Dim settingsControl As PluginSettingsControl = plugin.GetSettingsControl()
            If Not settingsControl Is Nothing Then
                ' Setting the parent adds the control to the panel's collection, which the OK
                ' handler walks; BringToFront hides controls shown earlier behind it.
                settingsControl.Parent = Me.pnlSettings
                settingsControl.BringToFront()
                settingsControl.Show()
                Me.pnlSettings.Visible = True
            Else
                Me.pnlSettings.Visible = False
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Every settings control ever shown stays in the panel, the newest at the front, so
            ' all opened panels are saved from the back to the front and the copy of a page last
            ' shown is saved last; if one Save throws, earlier saves stand and the dialog stays open.
            For i As Integer = Me.pnlSettings.Controls.Count - 1 To 0 Step -1
                CType(Me.pnlSettings.Controls(i), PluginSettingsControl).Save()
            Next
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no plugins, indexing would throw; selecting an item raises SelectedIndexChanged,
        ' which fills the panel.
        If lvwPlugins.Items.Count > 0 Then
            Me.lvwPlugins.Items(startPluginIndex).Selected = True
        End If
    End Sub
End Class
