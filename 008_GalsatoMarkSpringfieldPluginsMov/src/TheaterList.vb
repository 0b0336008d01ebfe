' Builds a dialog that posts a theater search for the given province and city, with today's date,
' to the tribute.ca search page. It then scrapes the theatre dropdown out of the returned HTML and
' fills the list view with one row per option. The network request runs synchronously inside the
' constructor. The user checks rows and closes with OK, after which the caller reads the checked
' theaters through GetTheaterTable as name/code rows. An HTTP 500 error shows a no-theaters
' message, and any other failure is written to the log.
Option Strict On
Option Explicit On 

Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.Data
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Resources

Public Class TheaterList

    Public Sub New(ByVal TheaterProvince As String, ByVal TheaterCity As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Both fields must be set before AfterInitialize runs, because it encodes the city and
        ' GetTheaters builds the request body from both.
        province = TheaterProvince
        city = TheaterCity
        AfterInitialize()
        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim textRes As New ResourceManager("Galsato.Mark.Springfield.Plugins.MoviesTributePlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)
    Private province As String
    Private city As String

    Private Sub AfterInitialize()
        ' Change spaces and single quotes into the
        ' escaped characters for the POST method
        city = city.Replace(" ", "+")
        ' For example, a city of St Mary's becomes St+Mary''s. The province is sent unchanged.
        city = city.Replace("'", "''")

        GetTheaters()
    End Sub

    Private Sub GetTheaters()
        Try
            Dim s_query, s_id, s_name As String
            Dim i_start, i_end, i_select, i_id, i_name As Integer

            Dim rsp_io As System.IO.Stream
            Dim req_stream As IO.Stream
            Dim req_read As IO.StreamReader
            Dim req_encoder As System.Text.Encoding
            Dim response As System.Net.WebResponse = Nothing

            Internet.SetupProxy()

            Dim request As WebRequest
            request = WebRequest.Create("http://tribute.ca/showtimes/fullSearch.asp")

            ' build the POST data
            Dim post As String
            post = "dateFlag=1"
            ' The invariant culture keeps the month/day/year order and the slash separators the
            ' same on every machine locale.
            post &= "&DateSelected=" & DateTime.Today.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            post &= "&provinceFlag=1"
            post &= "&ProvinceSelected=" & province
            ' An empty city sends cityFlag=0 and CitySelected=0, so the search covers the whole
            ' province.
            If city.Length > 0 Then
                post &= "&cityFlag=1"
                post &= "&CitySelected=" & city
            Else
                post &= "&cityFlag=0"
                post &= "&CitySelected=0"
            End If
            post &= "&theatreFlag=0"
            post &= "&TheatreSelected=0"
            post &= "&moviesFlag=0"
            post &= "&MoviesSelected="
            post &= "&Dates=" & DateTime.Today.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            post &= "&Province=" & province
            post &= "&City=" & city

            'build the POST http header
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"

            Dim bufDefault As Byte() = Nothing

            ' The body is encoded with the system default code page. ContentLength must be the
            ' byte count, which can differ from the character count for non-ASCII text.
            bufDefault = System.Text.Encoding.Default.GetBytes(post)
            request.ContentLength = bufDefault.Length

            req_stream = request.GetRequestStream()
            req_stream.Write(bufDefault, 0, bufDefault.Length)
            ' The request stream is closed before GetResponse so that the body is complete when
            ' the request is sent.
            req_stream.Close()

            ' response
            response = request.GetResponse()

            rsp_io = response.GetResponseStream()
            ' The reply is decoded as UTF-8, whatever encoding was used for the request body.
            req_encoder = System.Text.Encoding.UTF8
            req_read = New System.IO.StreamReader(rsp_io, req_encoder)
            s_query = req_read.ReadToEnd
            response.Close()

            ' Parsing is anchored on the text "Select a theatre" and the first closing select tag
            ' after it. If the anchor text is absent, i_start is -1 and IndexOf throws, which
            ' lands in the outer Catch and is logged.
            i_start = s_query.IndexOf("Select a theatre")
            i_end = s_query.IndexOf("</select>", i_start)

            Dim bAlternateColor As Boolean = False
            Do
                i_start = s_query.IndexOf("<option value", i_start + 1)
                ' An option found past i_end belongs to a later dropdown, so it ends the loop.
                If i_start > i_end Then
                    i_start = -1
                End If
                If i_start > -1 Then
                    ' A malformed option is skipped by the empty Catch, and the scan continues
                    ' with the next one.
                    Try
                        ' For <option value="42">Main St</option>, the id is the text between the
                        ' first two double quotes ("42"). The name is the text between the next >
                        ' and the following </ ("Main St").
                        i_select = s_query.IndexOf("""", i_start + 1)
                        i_id = s_query.IndexOf("""", i_select + 1)
                        s_id = s_query.Substring(i_select + 1, i_id - i_select - 1)

                        i_select = s_query.IndexOf(">", i_start)
                        i_name = s_query.IndexOf("</", i_select)
                        s_name = s_query.Substring(i_select + 1, i_name - i_select - 1)

                        ' The blank item text is SubItems(0), so the id sits at SubItems(1) and
                        ' the name at SubItems(2). GetTheaterTable relies on these positions.
                        Dim li As New ListViewItem("")
                        li.SubItems.Add(s_id)
                        li.SubItems.Add(s_name)
                        li.UseItemStyleForSubItems = True
                        If bAlternateColor Then
                            li.BackColor = System.Drawing.Color.FromArgb(CType(237, Byte), CType(243, Byte), CType(254, Byte))
                        Else
                            li.BackColor = Color.White
                        End If

                        ' The flag toggles only after a row is built, so colors alternate across
                        ' the rows that were actually added.
                        bAlternateColor = Not bAlternateColor

                        lvwItems.Items.Add(li)
                    Catch
                    End Try
                End If
            Loop Until i_start = -1
        Catch ex As Exception
            ' The error response is closed so that its connection is released.
            If TypeOf ex Is WebException AndAlso CType(ex, WebException).Response IsNot Nothing Then
                CType(ex, WebException).Response.Close()
            End If
            ' Server errors are recognized only by "(500)" appearing in the exception message, and
            ' are reported to the user as an empty result.
            If ex.Message.IndexOf("(500)") > -1 Then
                MessageBox.Show(textRes.GetString("ERR_NO_THEATERS_FOUND"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                LogFile.WriteLog("ShowtimesTribute.TheaterList.GetTheaters", ex.Message, True, True)
            End If
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult lets a caller of ShowDialog tell OK from Cancel before reading
        ' GetTheaterTable.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        Dim li As ListViewItem
        For Each li In lvwItems.Items
            li.Checked = True
        Next
    End Sub

    Private Sub btnUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUncheckAll.Click
        Dim li As ListViewItem
        For Each li In lvwItems.Items
            li.Checked = False
        Next
    End Sub

    Public Function GetTheaterTable() As DataTable
        ' Create a data table for holding the list of theaters that have been checked by
        ' the user.
        Dim dt As New DataTable("theaters")
        dt.Columns.Add("name", System.Type.GetType("System.String"))
        dt.Columns.Add("code", System.Type.GetType("System.String"))

        ' Iterate through all of the checked items in the list view control
        Dim li As ListViewItem
        ' Only checked rows are copied, so with nothing checked the table has its two columns and
        ' no rows.
        For Each li In lvwItems.CheckedItems
            ' Add each item to the data table
            Dim dr As DataRow = dt.NewRow
            dr.Item("code") = li.SubItems(1).Text
            dr.Item("name") = li.SubItems(2).Text
            dt.Rows.Add(dr)
        Next

        ' Return the data table of theaters
        Return dt
    End Function

    Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
        ' The last column is refitted on every resize of the list view.
        Utilities.ResizeLastListViewColumn(lvwItems)
    End Sub
End Class
