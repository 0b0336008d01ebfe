Option Strict On

Imports System.Resources
Imports System.Windows.Forms
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

''' <summary>
''' Plug-in page that hosts a song browser, keeps it in step with the connected iPod and passes
''' the browser's progress messages on to the host.
''' </summary>
Public Class MusicListing
	Inherits BasePlugin

#Region "Private Variables"

	''' <summary>
	''' The base name must match the embedded AppText resource, or GetString throws when the
	''' message is looked up.
	''' </summary>
	Private textRes As New ResourceManager("Galsato.Mark.Springfield.Plugins.MusicListingPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly())

#End Region

#Region "Constructor"

	Public Sub New()

		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		AfterInitialize()

	End Sub

#End Region

#Region "Postponed Methods"

	''' <summary>
	''' Used to perform actions after the Windows Form Designer code is finished
	''' </summary>
	''' <remarks></remarks>
	Private Sub AfterInitialize()

		'Hook up the message events of the song browser
		AddHandler sbcBrowser.MessageStart, AddressOf Control_MessageStart
		AddHandler sbcBrowser.MessageUpdate, AddressOf Control_MessageUpdate
		AddHandler sbcBrowser.MessageStop, AddressOf Control_MessageStop

	End Sub

#End Region

#Region "Form Control Events"

	''' <summary>
	''' Sets the iPod information for the song browser control
	''' </summary>
	''' <param name="sender">The object sending the event</param>
	''' <param name="e">The event arguments</param>
	''' <remarks></remarks>
	Private Sub MusicListing_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		'Set the information
		sbcBrowser.iPodDrive = iPodDrive
		' The browser starts with no drive and not mounted, so both values must be copied
		' before it is told to refresh.
		sbcBrowser.iPodMounted = iPodMounted

		'Tell the song browser about the new information
		sbcBrowser.iPodChanged()

	End Sub

#End Region

#Region "iPod Change Methods"

	''' <summary>
	''' The iPod has changed, so update the control
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub iPodChanged()

		sbcBrowser.iPodDrive = iPodDrive
		sbcBrowser.iPodMounted = iPodMounted
		'Check that the control is on a form
		If Me.FindForm IsNot Nothing Then sbcBrowser.iPodChanged()

		' The base call runs even when the browser is skipped; before the page is on a form,
		' Load refreshes the browser instead.
		MyBase.iPodChanged()

	End Sub

#End Region

#Region "Message Events"

	''' <summary>
	''' Starts a message
	''' </summary>
	''' <param name="Title">The title of the message</param>
	''' <param name="Message">The message</param>
	''' <param name="DisplayCancelButton">True if a Cancel button should be displayed; false if not</param>
	''' <remarks>Re-raises the event from the song browser control from here</remarks>
	Private Overloads Sub Control_MessageStart(ByVal Title As String, ByVal Message As String, ByVal DisplayCancelButton As Boolean)

		' The host only sees messages raised by the plug-in, so browser messages are raised
		' again here.
		OnMessageStart(Title, Message, DisplayCancelButton)

	End Sub

	''' <summary>
	''' Updates a message
	''' </summary>
	''' <param name="Message">The message to show</param>
	''' <remarks>Re-raises the event from the song browser control from here</remarks>
	Private Sub Control_MessageUpdate(ByVal Message As String)

		OnMessageUpdate(Message)

	End Sub

	''' <summary>
	''' Stops a message
	''' </summary>
	''' <remarks>Re-raises the event from the song browser control from here</remarks>
	Private Sub Control_MessageStop()

		OnMessageStop()

	End Sub

#End Region

#Region "Custom Button Clicking"

	''' <summary>
	''' The first custom button was clicked
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub CustomButton1Clicked()

		Dim p As New Parameters

		'Set the songs
		p.SongTable = sbcBrowser.SelectedSongs()

		'Make sure the table has rows in it
		If p.SongTable.Rows.Count > 0 Then

			'Display the listing form
			p.ShowDialog()
			' A form shown with ShowDialog is not disposed on close, so it is released here.
			p.Dispose()

		Else

			'No songs are selected, so display a message box
			MessageBox.Show(textRes.GetString("MSG_NO_SONGS_SELECTED"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

		End If

	End Sub

#End Region

End Class
