' Downloads a Yahoo UK cinema page for the city given to the constructor and scrapes it with plain
' string searches. It reads the page's zip field and the options of its cinema dropdown, and each
' option becomes a list view row. The user checks rows and closes the form with OK or Cancel. The
' caller then uses GetTheaterTable to turn the checked rows into a DataTable, with the scraped zip
' repeated on every row.
Option Strict

#Region " Imports "

Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary.Internet
Imports System.Data.SqlTypes

Imports System.Resources

#End Region

''' <summary>
''' List of theaters for the selected theater type.
''' </summary>
Public Class TheaterList

    Public Sub New(ByVal SearchCity As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        city = SearchCity

        ' This runs inside the constructor, so the list is already filled when the form is shown.
        ' The CityKey argument is never read by GetTheaters.
        GetTheaters(False)

    End Sub

    Private textRes As New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.MoviesYahooUKPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)
    Private city As String
    ''' <summary>
    ''' This stays empty unless the page contains a zip field, and GetTheaterTable copies it into
    ''' every row.
    ''' </summary>
    Private zip As String = ""

#Region " Methods "

    ''' <summary>
    ''' Each IndexOf depends on the page's markup order. Any parse exception is logged by the inner
    ''' Catch and keeps the rows already added to lvwItems.
    ''' </summary>
    Private Sub GetTheaters(ByVal CityKey As Boolean)
        ' **************************************************************************
        '   PURPOSE: Grab theaters
        ' **************************************************************************
        Dim moInternet As New Galsato.Mark.Springfield.Libraries.PluginLibrary.Internet

        Try

            ' The city is appended to the query string exactly as it was given, with no encoding.
            Dim data As String = moInternet.WebDownloadToString("http://uk.movies.yahoo.com/cinemas/index.html?zip=" & city & "&sp=dr")

            ' A result that begins with "ERROR:" is treated as a failed download, and that text
            ' itself is logged in the outer Else branch.
            If Not data.StartsWith("ERROR:") Then
                ' Check for no results
                If (data.IndexOf("No cinemas were found") = -1) Then
                    Dim bHighlight As Boolean = False

                    Try
                        Dim varStartIndex As Integer
                        Dim varEndIndex As Integer

                        ' Get the zip code
                        varStartIndex = data.IndexOf("name=""zip""")
                        If (varStartIndex > -1) Then
                            ' From name="zip", the code moves to the value attribute and takes the
                            ' text between the next two quotes. For example, name="zip"
                            ' value="LS1" puts the first quote at start and the second at end, and
                            ' Substring(start+1, end-start-1) gives "LS1".
                            varStartIndex = data.IndexOf("value", varStartIndex + 1)
                            varStartIndex = data.IndexOf("""", varStartIndex + 1)
                            varEndIndex = data.IndexOf("""", varStartIndex + 1)
                            zip = data.Substring(varStartIndex + 1, varEndIndex - varStartIndex - 1)

                            ' Grab the theaters
                            varStartIndex = data.IndexOf("name=""cid""")
                            If (varStartIndex > -1) Then
                                ' The search starts at the option whose value is "*". Because each
                                ' search below begins one character past the current position,
                                ' that option itself is never listed.
                                varStartIndex = data.IndexOf("value=""*""", varStartIndex)
                                If (varStartIndex > -1) Then
                                    ' The closing select tag bounds the loop, so options from any
                                    ' later dropdown on the page are not read.
                                    Dim varTheaterPullDownEnd As Integer = data.IndexOf("</select>", varStartIndex)
                                    If (varTheaterPullDownEnd > -1) Then
                                        Do
                                            varStartIndex = data.IndexOf("<option value=", varStartIndex + 1)
                                            ' The bound is checked here before parsing and checked
                                            ' again in the Loop While condition, so a match past
                                            ' the closing select tag both adds nothing and ends
                                            ' the loop.
                                            If varStartIndex <> -1 AndAlso varStartIndex < varTheaterPullDownEnd Then

                                                varStartIndex = data.IndexOf("""", varStartIndex + 1)
                                                varEndIndex = data.IndexOf("""", varStartIndex + 1)
                                                Dim sTheater As String = data.Substring(varStartIndex + 1, varEndIndex - varStartIndex - 1)

                                                ' The theater name is the text between the tag's
                                                ' closing ">" and "</option>", taken as it appears
                                                ' in the page.
                                                varStartIndex = data.IndexOf(">", varEndIndex)
                                                varEndIndex = data.IndexOf("</option>", varStartIndex + 1)
                                                Dim sTheaterName As String = data.Substring(varStartIndex + 1, varEndIndex - varStartIndex - 1)

                                                ' The first column is left blank. SubItems 1 and 2
                                                ' hold the code and the name, and GetTheaterTable
                                                ' reads them by those indices.
                                                Dim lvItem As New System.Windows.Forms.ListViewItem("")
                                                lvItem.SubItems.Add(sTheater)
                                                lvItem.SubItems.Add(sTheaterName)
                                                lvItem.UseItemStyleForSubItems = True

                                                ' Rows alternate between light blue and white,
                                                ' starting with white.
                                                If bHighlight Then
                                                    lvItem.BackColor = Color.FromArgb(237, 243, 254)
                                                Else
                                                    lvItem.BackColor = Color.White
                                                End If
                                                bHighlight = Not bHighlight

                                                lvwItems.Items.Add(lvItem)

                                            End If

                                        Loop While varStartIndex <> -1 AndAlso varStartIndex < varTheaterPullDownEnd
                                    End If
                                End If
                            End If
                        End If

                    Catch exError As Exception
                        LogFile.WriteLog("ShowtimeYahooUKPlugin.TheaterList.GetTheaters", exError.Message, True, True)

                    End Try
                Else
                    ' The city is passed as the format argument to the MSG_NO_MOVIE_INFO resource
                    ' string.
                    MessageBox.Show(String.Format(CStr(textRes.GetString("MSG_NO_MOVIE_INFO")), city), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                LogFile.WriteLog("ShowtimesYahooUK.TheaterList.GetTheaters", data, True, True)
            End If

        Catch exError As Exception
            LogFile.WriteLog("ShowtimesYahooUK.TheaterList.GetTheaters", exError.Message, True, True)
        End Try


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' DialogResult is set before Close so that a caller using ShowDialog receives Cancel.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The caller is expected to read GetTheaterTable only after the form returns OK.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        Dim Item As ListViewItem
        For Each Item In lvwItems.Items
            Item.Checked = True
        Next Item
    End Sub

    Private Sub btnUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUncheckAll.Click
        Dim Item As ListViewItem
        For Each Item In lvwItems.Items
            Item.Checked = False
        Next Item
    End Sub

    ''' <summary>
    ''' Returns a table with the zip, code and name columns even when nothing is checked, in which
    ''' case it has zero rows. Rows follow the order of lvwItems.CheckedItems.
    ''' </summary>
    Public Function GetTheaterTable() As DataTable
        ' **************************************************************************
        '   PURPOSE: Create datatable prop of items to sync
        ' **************************************************************************
        Dim tblTheaters As New DataTable("theaters")
        Dim lvItem As ListViewItem

        ' Create columns
        tblTheaters.Columns.Add("zip", Type.GetType("System.String"))
        tblTheaters.Columns.Add("code", Type.GetType("System.String"))
        tblTheaters.Columns.Add("name", Type.GetType("System.String"))

        ' Create rows based on selected and put into table
        Dim row As DataRow
        For Each lvItem In lvwItems.CheckedItems
            row = tblTheaters.NewRow
            ' Every row gets the same zip, the one scraped for the whole city search, or an empty
            ' string if none was found.
            row("zip") = Me.zip
            ' Index 1 holds the code and index 2 the name, matching the order of the SubItems.Add
            ' calls in GetTheaters.
            row("code") = lvItem.SubItems(1).Text
            row("name") = lvItem.SubItems(2).Text
            tblTheaters.Rows.Add(row)
        Next

        Return tblTheaters

    End Function

    Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
        ' The shared helper is called on every resize of the list view.
        Utilities.ResizeLastListViewColumn(lvwItems)
    End Sub
#End Region

End Class
