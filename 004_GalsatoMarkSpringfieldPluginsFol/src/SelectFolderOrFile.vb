''' <summary>
''' Asks the user whether to add files or folders: each add button records the choice in AddFolders
''' and closes with OK, while Cancel closes without changing it, so callers should read AddFolders
''' only after an OK result.
''' </summary>
Public Class SelectFolderOrFile

    Private _AddFolders As Boolean = False : ReadOnly Property AddFolders() As Boolean
        Get
            Return _AddFolders
        End Get
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFiles.Click
        ' Set explicitly so that a reused form, shown again after an earlier folder choice,
        ' reports files.
        _AddFolders = False
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnAddFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFolders.Click
        _AddFolders = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
