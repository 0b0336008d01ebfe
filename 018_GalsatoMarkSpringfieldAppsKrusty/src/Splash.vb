Imports System.Reflection
Imports System.Resources

Public Class Splash
    ''' <summary>
    ''' Reads the named strings from the AppText resource in this assembly, so every key used below
    ''' must exist there.
    ''' </summary>
    Dim textRes As New ResourceManager("Galsato.Mark.Springfield.Apps.Krusty.AppText", Assembly.GetExecutingAssembly)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        AfterInitialize()

    End Sub

    Private Sub AfterInitialize()

        Me.Text = String.Format(textRes.GetString("SPL_CAPTION"), Application.ProductName)

        lblProductName.Text = Application.ProductName
        lblVersion.Text = String.Format(textRes.GetString("SPL_VERSION"), Application.ProductVersion)

        Dim attrib As AssemblyCopyrightAttribute = Attribute.GetCustomAttribute(Assembly.GetExecutingAssembly, GetType(AssemblyCopyrightAttribute))
        lblCopyright.Text = String.Format(textRes.GetString("SPL_COPYRIGHT"), attrib.Copyright.ToString())

        ' The order sets precedence: registered beats trial, trial beats beta, and anything else
        ' counts as unregistered.
        If AppMain.IsRegistered Then
            lblRegistration.Text = ""
        ElseIf AppMain.IsTrial Then
            lblRegistration.Text = textRes.GetString("SPL_TRIAL")
        ElseIf AppMain.IsBeta Then
            lblRegistration.Text = textRes.GetString("SPL_BETA")
        Else
            lblRegistration.Text = textRes.GetString("SPL_NOT_REG")
        End If
    End Sub

    Public Property Message() As String
        Get
            Return lblMessage.Text
        End Get
        Set(ByVal Value As String)
            lblMessage.Text = Value
            ' Forces an immediate repaint, so the new text shows even while the calling thread is
            ' busy and not pumping messages.
            lblMessage.Refresh()
            Me.Refresh()
        End Set
    End Property

End Class
