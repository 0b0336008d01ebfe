''' <summary>
''' Dialog for choosing a destination folder kept in the form "iPod\&lt;rest&gt;", where the leading
''' "iPod" stands for the drive held in iPodDrive. The caller sets iPodDrive and DestinationFolder,
''' shows the form, and reads DestinationFolder back after OK. Cancel and OK only set DialogResult
''' and close. Browse turns the stored text into a real path for the folder picker and turns the
''' chosen path back into the stored form.
''' </summary>
Public Class Advanced

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property DestinationFolder() As String
        Get
            Return txtDestination.Text.Trim
        End Get
        Set(ByVal Value As String)
            txtDestination.Text = Value
        End Set
    End Property

    Dim _iPodDrive As String
    Public Property iPodDrive() As String
        Get
            Return _iPodDrive
        End Get
        Set(ByVal Value As String)
            _iPodDrive = Value
        End Set
    End Property


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        txtDestination.Text = "iPod\" & Application.ProductName & " Files"
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim pos As Integer
        Dim folder As String

        'Get the starting folder
        folder = txtDestination.Text
        ' Everything after the first backslash is appended to the drive, so "iPod\Music" with
        ' drive "E:\" starts the picker at "E:\Music". Text without a backslash gives -1, so the
        ' whole text is appended.
        pos = folder.IndexOf("\")
        folder = Me.iPodDrive & folder.Substring(pos + 1)
        fbdBrowse.SelectedPath = folder
        If fbdBrowse.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Get the name the user selected
            folder = fbdBrowse.SelectedPath
            pos = folder.IndexOf("\")
            ' A path on the iPod drive is cut right after the drive's own backslash: "E:\Music\X"
            ' with drive "E:\" gives pos 2 and the text "iPod\Music\X". A chosen path with no
            ' backslash leaves the text unchanged.
            If Me.iPodDrive <> "" AndAlso folder.StartsWith(Me.iPodDrive) Then pos = Me.iPodDrive.Length - 1
            If pos > -1 Then
                txtDestination.Text = "iPod\" & folder.Substring(pos + 1)
            End If
        End If
        fbdBrowse.Dispose()
    End Sub
End Class
