' Dialog for editing one entry. Its description, source path and sub-folder flag are read straight
' from the controls, with the text values trimmed. DestinationFolder, IsFile and iPodDrive are
' plain stored values that the caller sets before showing the form. The Advanced button hands
' iPodDrive and DestinationFolder to the Advanced dialog and takes the destination back only when
' that dialog returns OK. OK and Cancel just set DialogResult and close, so the caller reads the
' properties after ShowDialog.
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class Edit

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property Description() As String
        Get
            Return txtName.Text.Trim
        End Get
        Set(ByVal Value As String)
            txtName.Text = Value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return txtPath.Text.Trim
        End Get
        Set(ByVal Value As String)
            txtPath.Text = Value
        End Set
    End Property

    Public Property IncludeSubFolders() As Boolean
        Get
            Return chkSubFolders.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkSubFolders.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' Not bound to any control here. Only the Advanced dialog changes it, so it keeps its value
    ''' unless the user confirms a change there.
    ''' </summary>
    Dim _DestinationFolder As String
    Public Property DestinationFolder() As String
        Get
            Return _DestinationFolder
        End Get
        Set(ByVal Value As String)
            _DestinationFolder = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored and returned only; nothing in this form reads it.
    ''' </summary>
    Dim _IsFile As Boolean
    Public Property IsFile() As Boolean
        Get
            Return _IsFile
        End Get
        Set(ByVal Value As Boolean)
            _IsFile = Value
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

    Private Sub btnAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvanced.Click
        Dim objAdvanced As New Advanced

        objAdvanced.iPodDrive = iPodDrive
        objAdvanced.DestinationFolder = DestinationFolder
        ' Cancelling the Advanced dialog keeps the previous destination.
        If objAdvanced.ShowDialog = Windows.Forms.DialogResult.OK Then
            DestinationFolder = objAdvanced.DestinationFolder
        End If
        objAdvanced.Dispose()
    End Sub
End Class
