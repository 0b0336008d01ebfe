' Dialog form for entering or editing a feed's description, URL and full-story flag. Callers set
' the three properties, show the form, and read the properties back when it returns OK; each
' property reads or writes its control directly. OK closes the dialog only when both description
' and URL contain non-blank text. Otherwise it shows a localized message and moves focus to the
' empty field, checking the description first.
Imports System
Imports System.Windows
Imports System.Windows.Forms
Public Class Edit

	''' <summary>
	''' Supplies the localized MSG_NO_URL and MSG_NO_DESC texts that the OK handler shows.
	''' </summary>
	Private textRes As System.Resources.ResourceManager = New System.Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.RSSNewsPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Public Property Description() As String
		Get
			Description = txtDescription.Text
		End Get
		Set(ByVal Value As String)
			txtDescription.Text = Value
		End Set
	End Property

	Public Property URL() As String
		Get
			URL = txtURL.Text
		End Get
		Set(ByVal Value As String)
			txtURL.Text = Value
		End Set
	End Property

	Public Property GetFullStory() As Boolean
		Get
			GetFullStory = chkFullStory.Checked
		End Get
		Set(ByVal Value As Boolean)
			chkFullStory.Checked = Value
		End Set
	End Property

	Dim _GetFullStory As Boolean


	#Region " Word Exclude Box "

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		DialogResult = DialogResult.Cancel
		Close()
	End Sub 'btnCancel_Click


	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' Trimmed lengths make a field of only spaces count as empty, so "  " blocks OK just like
		' "".
		If txtDescription.Text.Trim.Length > 0 Then
			If txtURL.Text.Trim.Length > 0 Then
				DialogResult = DialogResult.OK
				Close()
			Else
				MessageBox.Show(textRes.GetString("MSG_NO_URL"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
				txtURL.Focus()
			End If
		Else
			MessageBox.Show(textRes.GetString("MSG_NO_DESC"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
			txtDescription.Focus()
		End If
	End Sub 'btnOK_Click

	#End Region 'Word Exclude Box
End Class 'Edit
