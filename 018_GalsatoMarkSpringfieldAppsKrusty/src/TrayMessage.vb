Public Class TrayMessage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sdb As New Galsato.Mark.Springfield.Libraries.PluginLibrary.SettingsDB
        ' The setting is stored inverted, so ticking the box saves "False" and turns the message
        ' off. It is keyed by product name.
        sdb.SetSetting(Application.ProductName, "DisplayTrayMessage", (Not Me.chkDoNotDisplay.Checked).ToString)

        Me.Close()
    End Sub

    Private Sub TrayMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName
    End Sub
End Class
