' A dialog that downloads a showtimes page for a zip code and today's date, scrapes each numbered
' theater block for its name, address and id, and lists them in lvwItems. The user checks theaters
' and closes with OK or Cancel, which set DialogResult. The caller then reads the checked rows
' through GetTheaterTable. The scrape runs in the constructor after InitializeComponent, because
' it writes into the list view. Failures are logged rather than thrown.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class TheaterList

	Dim textRes As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.MoviesYahooPlugin.AppText", _
			System.Reflection.Assembly.GetExecutingAssembly)
	Private zipCode As String

	Public Sub New(ByVal Zip As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		Me.zipCode = Zip
		' The download and parse happen here, synchronously, so the form is filled before it is
		' shown.
		GetTheaters()
	End Sub

	#Region "Private Methods"

	Private Sub GetTheaters()
		Dim objInternet As New Internet
		Dim theaterListHTML, theaterListDate As String
		Dim colorSwitch As Boolean
		Try
			' The date goes into the query as yyyyMMdd, e.g. 20240315.
			theaterListDate = DateTime.Today.ToString("yyyyMMdd")
			theaterListHTML = objInternet.WebDownloadToString("http://movies.yahoo.com/showtimes/showtimes.html?z=" & zipCode & "&date=" & theaterListDate & "&nt=2000")
			' A download result that starts with "ERROR:" is logged instead of being parsed.
			If theaterListHTML.StartsWith("ERROR:") = False Then
				If theaterListHTML.IndexOf("no showtimes are available") = -1 Then
					Dim prevIndex, nextIndex, tagEndLocation, theaterNumber As Integer
					Dim theaterName, theaterCode, theaterLocation As String
					Dim lstItem As ListViewItem
					theaterNumber = 0
					prevIndex = -1
					colorSwitch = False
					' Anchors are searched as T1, T2, and so on, and the loop ends at the first
					' number that is missing. An exception inside the inner Try logs the error and
					' moves on to the next number, because prevIndex stays above -1.
					Do
						Try
							theaterNumber += 1
							prevIndex = theaterListHTML.IndexOf("<a name=""T" & theaterNumber.ToString & """" & ">")
							If prevIndex > -1 Then
								nextIndex = theaterListHTML.IndexOf("</", prevIndex)
								' The name starts 15 characters plus the number's digit count past
								' the anchor and runs to the next "</". For T7 at index 100, it
								' starts at 116.
								theaterName = theaterListHTML.Substring(prevIndex + 15 + theaterNumber.ToString.Length, nextIndex - prevIndex - 15 - theaterNumber.ToString.Length)

								nextIndex = theaterListHTML.IndexOf("<!-- Address Row -->", nextIndex)
								nextIndex = theaterListHTML.IndexOf("class=ygfa", nextIndex)
								tagEndLocation = theaterListHTML.IndexOf("</", nextIndex)
								' The address text starts 12 characters after the start of
								' "class=ygfa". Non-breaking-space entities and line breaks are
								' stripped out of it.
								theaterLocation = theaterListHTML.Substring(nextIndex + 12, tagEndLocation - nextIndex - 12)
								theaterLocation = theaterLocation.Replace("&nbsp;", "")
								theaterLocation = theaterLocation.Replace(Chr(10), "")
								theaterLocation = theaterLocation.Replace(Chr(13), "")

								nextIndex = theaterListHTML.IndexOf("theater?id=", tagEndLocation)
								tagEndLocation = theaterListHTML.IndexOf("&", nextIndex)
								' The id is the text between "theater?id=", which is 11 characters
								' long, and the next "&".
								theaterCode = theaterListHTML.Substring(nextIndex + 11, tagEndLocation - nextIndex - 11)

								' The first column stays empty. Sub-items 1 to 3 hold the code,
								' name and location, in the order GetTheaterTable reads them back.
								lstItem = New ListViewItem("")
								lstItem.SubItems.Add(theaterCode)
								lstItem.SubItems.Add(theaterName)
								lstItem.SubItems.Add(theaterLocation)
								lstItem.UseItemStyleForSubItems = True
								' Rows alternate in color, and the first row is white.
								If colorSwitch = True Then
									lstItem.BackColor = Color.FromArgb(237, 243, 254)
								Else
									lstItem.BackColor = Color.White
								End If
								colorSwitch = Not colorSwitch
								Me.lvwItems.Items.Add(lstItem)
							End If
						Catch ex As Exception
							LogFile.WriteLog("ShowtimeYahooPlugin.TheaterList.GetTheaters", ex.Message, True, True)
						End Try
					Loop While prevIndex > -1
				Else
					MessageBox.Show(String.Format(textRes.GetString("MSG_NO_MOVIE_INFO"), zipCode), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			Else
				LogFile.WriteLog("ShowtimesYahoo.Edit.GetTheaters", theaterListHTML, True, True)
			End If
		Catch ex As Exception
			LogFile.WriteLog("ShowtimesYahoo.Edit.GetTheaters", ex.Message, True, True)
		End Try
	End Sub

	#End Region

	#Region "Public Methods"

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub btnCheckAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCheckAll.Click
		Dim flag As ListViewItem
		For Each flag In Me.lvwItems.Items
			flag.Checked = True
		Next flag
	End Sub

	Private Sub btnUncheckAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUncheckAll.Click
		Dim flag As ListViewItem
		For Each flag In Me.lvwItems.Items
			flag.Checked = False
		Next flag
	End Sub

	''' <summary>
	''' Builds a table only from checked items. If none are checked, the table has columns but no
	''' rows. The column order differs from the list view's order, so values are assigned by name.
	''' </summary>
	Function GetTheaterTable() As DataTable
		Dim dtTheaters As New DataTable("theaters")
		dtTheaters.Columns.Add("name", Type.GetType("System.String"))
		dtTheaters.Columns.Add("code", Type.GetType("System.String"))
		dtTheaters.Columns.Add("location", Type.GetType("System.String"))
		Dim flag As ListViewItem
		For Each flag In Me.lvwItems.CheckedItems
			Dim r As DataRow = dtTheaters.NewRow
			r("code") = flag.SubItems(1).Text
			r("name") = flag.SubItems(2).Text
			r("location") = flag.SubItems(3).Text
			dtTheaters.Rows.Add(r)
		Next
		Return dtTheaters
	End Function


	#End Region

	#Region "Event Methods"

	Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
		' Each resize stretches the last column to fill the list view.
		Utilities.ResizeLastListViewColumn(lvwItems)
	End Sub

	#End Region

End Class
