' A dialog that edits one entry with a code, a description, a number of days and a temperature
' scale. Each property reads or writes its control directly, trimming text on read. OK closes with
' an OK result only when description and code both have text after trimming; otherwise a localized
' message shows and the form stays open. Callers set the properties, show the dialog, then read
' them back after OK.
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports Galsato.Mark.Springfield.PluginLibrary
Imports System.Resources

Partial Public Class Edit

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

  ''' <summary>
  ''' Supplies the localized message texts shown by the OK handler, from the AppText resources
  ''' embedded in this assembly.
  ''' </summary>
  Private textRes As New ResourceManager("Galsato.Mark.Springfield.Plugins.WeatherChannelPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly())

    Public Property Code() As String
        Get
            Return Me.txtCode.Text.Trim()
        End Get
        Set(ByVal Value As String)
            Me.txtCode.Text = Value
        End Set
    End Property

    Public Property Days() As Integer
        Get
            ' The control's value is a Decimal, so it is converted on read; setting a value
            ' outside the control's Minimum and Maximum throws.
            Return Convert.ToInt32(Me.nudDays.Value)
        End Get
        Set(ByVal Value As Integer)
            Me.nudDays.Value = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return Me.txtDescription.Text.Trim()
        End Get
        Set(ByVal Value As String)
            Me.txtDescription.Text = Value
        End Set
    End Property

    Public Property TemperatureScale() As String
        Get
            ' Any state without metric checked reads as "imperial".
            If Me.radMetric.Checked Then
                Return "metric"
            Else
                Return "imperial"
            End If
        End Get
        Set(ByVal Value As String)
            ' Matching ignores case, so "Metric" selects metric; any other value, including empty,
            ' selects imperial.
            Select Case Value.ToUpper()
                Case "METRIC"
                    Me.radMetric.Checked = True
                Case "IMPERIAL"
                    Me.radImperial.Checked = True
                Case Else
                    Me.radImperial.Checked = True
            End Select
        End Set
    End Property

#Region "UI Methods"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Description is checked before code, so if both are blank only the missing-description
        ' message shows.
        If Me.txtDescription.Text.Trim().Length > 0 Then
            If Me.txtCode.Text.Trim().Length > 0 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show(textRes.GetString("MSG_NO_ZIP"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Else
            MessageBox.Show(textRes.GetString("MSG_NO_DESC"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub
#End Region

End Class
