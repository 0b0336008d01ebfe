' Keeps a list of cinemas whose showtimes are scraped from a web page and turns those showtimes
' into text notes written under a folder on the device drive. Construction loads the cinema table
' from an XML file, or creates it with id, sync, zip, code and name columns, and builds an empty
' in-memory showtimes table. The list view mirrors the cinema table, and every add, remove or
' check change writes the file back through Save. Synchronize passes each cinema flagged for sync
' to GetMovieInfo and merges the resulting rows. It then rebuilds the notes folder, arranged by
' theatre, by movie or both according to a stored setting. The preview pane also calls
' GetMovieInfo, for the selected cinema, and filters the result to the selected date.
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.ComponentModel
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary


Public Class MoviesYahooUK

    ''' <summary>
    ''' Message texts are looked up by key in the AppText resource embedded in this assembly.
    ''' </summary>
    Private textRes As Resources.ResourceManager = New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.MoviesYahooUKPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)

    ''' <summary>
    ''' Full path of the XML file holding the cinema table, under DataPath; set once in
    ''' AfterInitialize.
    ''' </summary>
    Private dbFile As String
    ''' <summary>
    ''' Holds the saved cinemas in its first table, which is always reached by position because its
    ''' name carries the product version.
    ''' </summary>
    Private ds As DataSet
    ''' <summary>
    ''' Its single "showtimes" table acts as the schema that GetMovieInfo clones, and Synchronize
    ''' accumulates merged results in it.
    ''' </summary>
    Private showtimeDS As DataSet

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Loads or creates the data before the Load event, whose RefreshData call expects the
        ' cinema table to exist.
        AfterInitialize()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub AfterInitialize()
        ds = New DataSet

        dbFile = DataPath & "\" & "Showtimes Yahoo UK.xml"

        If File.Exists(dbFile) Then
            ' ReadSchema restores the column types that Save wrote with WriteSchema, so "sync"
            ' reads back as Boolean and "id" as Int32.
            ds.ReadXml(dbFile, XmlReadMode.ReadSchema)

            UpgradeData()
        Else
            Dim dt As DataTable

            dt = New DataTable("v" & Me.ProductVersion.Replace(".", "_"))
            dt.Columns.Add(New DataColumn("id", System.Type.GetType("System.Int32")))
            dt.Columns.Add(New DataColumn("sync", System.Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("zip", System.Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("code", System.Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("name", System.Type.GetType("System.String")))
            ds.Tables.Add(dt)
        End If

        showtimeDS = New DataSet

        Dim shtimeTable As Object = New DataTable

        ' The DataTable created above is discarded; the variable ends up referring to the table
        ' that Add creates inside showtimeDS.
        shtimeTable = showtimeDS.Tables.Add("showtimes")
        shtimeTable.Columns.Add("theaterid", System.Type.GetType("System.Int32"))
        shtimeTable.Columns.Add("date", System.Type.GetType("System.DateTime"))
        shtimeTable.Columns.Add("moviename", System.Type.GetType("System.String"))
        shtimeTable.Columns.Add("rating", System.Type.GetType("System.String"))
        shtimeTable.Columns.Add("showtimes", System.Type.GetType("System.String"))
    End Sub

    ''' <summary>
    ''' When the file came from another version, only the table name is changed to the current one
    ''' and the file is rewritten; columns and rows are left as they were.
    ''' </summary>
    Private Sub UpgradeData()
        Dim strVersion As String

        strVersion = "v" & Me.ProductVersion.Replace(".", "_")

        If ds.Tables.Item(0).TableName <> strVersion Then
            ds.Tables.Item(0).TableName = strVersion

            Save()
        End If
    End Sub

    Private Sub MoviesYahooUK_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshData()

        FillDates()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the cinema table: the first column is blank, then id, code, zip and
    ''' name sit at SubItems(1) to (4), positions that RemoveButtonClicked, ItemCheck and
    ''' DisplayPreview read back.
    ''' </summary>
    Private Sub RefreshData()
        Dim bAlternate As Boolean
        Dim dr As DataRow
        Dim lvwItem As ListViewItem

        bAlternate = False

        lvwItems.Items.Clear()

        For Each dr In ds.Tables.Item(0).Rows

            lvwItem = New ListViewItem("")
            lvwItem.SubItems.Add(dr.Item("id").ToString)
            lvwItem.SubItems.Add(dr.Item("code").ToString)
            lvwItem.SubItems.Add(dr.Item("zip").ToString)
            lvwItem.SubItems.Add(dr.Item("name").ToString)
            lvwItem.Checked = Convert.ToBoolean(dr.Item("sync"))

            ' Row colours alternate, so rows 0 and 2 are white and rows 1 and 3 light blue.
            If bAlternate Then
                lvwItem.BackColor = Color.FromArgb(237, 243, 254)
            Else
                lvwItem.BackColor = Color.White
            End If

            bAlternate = Not bAlternate

            lvwItem.UseItemStyleForSubItems = True

            lvwItems.Items.Add(lvwItem)
        Next
    End Sub

    ''' <summary>
    ''' Deletes this plugin's notes folder on the device before the base class does its own removal.
    ''' </summary>
    Public Overrides Sub RemoveDataFromiPod()
        Me.RemoveAllData()

        MyBase.RemoveDataFromiPod()
    End Sub

    ''' <summary>
    ''' Writing the schema with the data is what lets AfterInitialize restore typed columns with
    ''' ReadSchema.
    ''' </summary>
    Private Sub Save()
        ds.WriteXml(dbFile, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Asks for a search value, opens TheaterList with it while a downloading message is up, then
    ''' appends each theatre chosen there as a new row with sync set on.
    ''' </summary>
    Public Overrides Sub AddButtonClicked()
        Dim dlgSearch As New SearchParameters()
        Dim strZip As String
        Dim dlgTheater As TheaterList
        Dim dr As DataRow
        Dim dt As DataTable
        Dim drArr() As DataRow
        Dim intID As Integer
        Dim drNew As DataRow

        If dlgSearch.ShowDialog = Windows.Forms.DialogResult.OK Then
            strZip = dlgSearch.City

            OnMessageStart(textRes.GetString("MSG_DOWNLOADING"), textRes.GetString("MSG_GETTING_THEATER_INFO"), False)
            ' Lets the message paint before the TheaterList constructor runs.
            Application.DoEvents()

            dlgTheater = New TheaterList(strZip)

            OnMessageStop()

            If dlgTheater.ShowDialog = Windows.Forms.DialogResult.OK Then
                dt = dlgTheater.GetTheaterTable

                intID = 0
                ' New ids continue after the highest existing one: with a highest id of 7, two
                ' chosen theatres get 8 and 9; an empty table starts them at 1.
                drArr = ds.Tables.Item(0).Select("", "id DESC")
                If drArr.Length > 0 Then
                    intID = Convert.ToInt32(drArr(0).Item(0))
                End If

                For Each dr In dt.Rows
                    intID += 1
                    drNew = ds.Tables.Item(0).NewRow()

                    drNew.Item("id") = intID
                    drNew.Item("zip") = dr.Item("zip").ToString
                    drNew.Item("code") = dr.Item("code").ToString
                    drNew.Item("name") = dr.Item("name").ToString
                    drNew.Item("sync") = True

                    ds.Tables.Item(0).Rows.Add(drNew)

                    ' The file is saved and the list rebuilt after each added row, not once after
                    ' the loop.
                    Save()

                    RefreshData()
                Next
            End If
            dlgTheater.Dispose()
        End If
        dlgSearch.Dispose()
    End Sub

    Public Overrides Sub RemoveButtonClicked()
        Dim intID As Integer
        Dim drArr() As DataRow

        If lvwItems.SelectedItems.Count > 0 Then
            ' The id is read from the first selected item's SubItems(1), where RefreshData placed
            ' it.
            intID = Int32.Parse(lvwItems.SelectedItems(0).SubItems(1).Text)

            drArr = ds.Tables.Item(0).Select("id = " & intID.ToString)
            If drArr.Length > 0 Then
                If MessageBox.Show(String.Format(textRes.GetString("MSG_CONFIRM_REMOVE"), (drArr(0).Item("name").ToString)), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    drArr(0).Delete()
                    ' Committing the deletion takes the row out of the Rows collection before the
                    ' table is saved and the list rebuilt.
                    ds.Tables.Item(0).AcceptChanges()

                    Save()

                    RefreshData()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck is raised before the item's Checked state changes, so the new state comes from
    ''' e.NewValue rather than from the item.
    ''' </summary>
    Private Sub lvwItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwItems.ItemCheck
        Dim intID As Integer
        Dim drArr() As DataRow

        intID = Int32.Parse(lvwItems.Items(e.Index).SubItems(1).Text)
        drArr = ds.Tables.Item(0).Select("id = " & intID.ToString)
        If drArr.Length > 0 Then
            drArr(0).Item("sync") = e.NewValue
            Save()
        End If
    End Sub

    Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
        Utilities.ResizeLastListViewColumn(lvwItems)
    End Sub

    Private Sub lvwPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPreview.Resize
        Utilities.ResizeLastListViewColumn(lvwPreview)
    End Sub

    ''' <summary>
    ''' Removes the same notes folder that Synchronize rebuilds.
    ''' </summary>
    Private Sub RemoveAllData()
        Note.DeleteNoteDirectory(Me.iPodDrive, "Showtimes - UK + IRL")
    End Sub

    Public Overrides Function GetSettingsControl() As PluginSettingsControl
        Return New Settings()
    End Function

    ''' <summary>
    ''' Downloads one cinema's page and parses it by string positions into rows of theatre, date,
    ''' movie, rating and comma-joined times; on a download error or exception the error is logged
    ''' and the rows parsed so far are returned, possibly none.
    ''' </summary>
    Private Function GetMovieInfo(ByVal TheaterCode As String, ByVal Zip As String) As DataTable
        Dim internet As New Internet()
        Dim strHTML As String
        Dim strTime As String
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim intTheaterStart As Integer
        Dim intMonthStart As Integer
        Dim intMonthEnd As Integer
        Dim strMonth As String
        Dim strYear As String
        Dim dtDate As DateTime
        Dim intDayEnd As Integer
        Dim strMovie As String
        Dim strRating As String
        Dim strShowTimes As String
        Dim dr As DataRow
        Dim dtTemp As DataTable

        ' Clone copies only the columns, so each call returns a fresh table with the showtimes
        ' layout.
        dtTemp = showtimeDS.Tables.Item(0).Clone

        Try
            strHTML = internet.WebDownloadToString("http://uk.movies.yahoo.com/cinemas/index.html?cid=" & TheaterCode & "&sp=cr&zip=" & Zip)

            ' The download helper reports failure as text starting with "ERROR:" rather than by
            ' throwing.
            If strHTML.StartsWith("ERROR:") Then
                LogFile.WriteLog("MoviesYahooUKPlugin.MoviesYahooUK.GetMovieInfo", strHTML, True, True)
            Else
                If strHTML.IndexOf("There are no films showing") = -1 Then
                    intStart = 0

                    ' Each movie block starts at an "<h4>"; the loop ends once no further "<h4>"
                    ' is found, and a parse exception inside one block is logged without stopping
                    ' the loop.
                    Do
                        Try
                            intStart = strHTML.IndexOf("<h4>", intStart + 1)

                            If intStart > -1 Then
                                intEnd = strHTML.IndexOf("</a>", intStart)

                                intStart = strHTML.IndexOf("'>", intStart + 1)
                                ' The title runs from just past "'>" up to "</a>".
                                strMovie = strHTML.Substring(intStart + 2, intEnd - intStart - 2).Trim

                                ' A trailing bracket holds the rating: "Some Film (12A)" gives
                                ' movie "Some Film" and rating "12A", while "Some Film ()" or a
                                ' title with no bracket gives "Not Rated".
                                If strMovie.EndsWith(")") Then
                                    intTheaterStart = strMovie.LastIndexOf("(")
                                    strRating = strMovie.Substring(intTheaterStart + 1, strMovie.Length - intTheaterStart - 2)
                                    strMovie = strMovie.Substring(0, intTheaterStart).Trim

                                    If strRating.Length = 0 Then
                                        strRating = "Not Rated"
                                    End If
                                Else
                                    strRating = "Not Rated"
                                End If

                                ' The timetable after the title holds one "<tr>" per day; rows are
                                ' read up to that table's "</table>".
                                intTheaterStart = strHTML.IndexOf("class='timetable'", intStart)
                                intEnd = strHTML.IndexOf("</table>", intTheaterStart)

                                Do
                                    intTheaterStart = strHTML.IndexOf("<tr>", intTheaterStart + 1)

                                    If intTheaterStart > -1 AndAlso intTheaterStart < intEnd Then
                                        ' The day label is taken from after the second ">"
                                        ' following "<th" up to the next "<", and has the form
                                        ' day/month, so "25/12" gives day "25" and month "12".
                                        intMonthStart = strHTML.IndexOf("<th", intTheaterStart + 1)
                                        intMonthStart = strHTML.IndexOf(">", intMonthStart + 1)
                                        intMonthStart = strHTML.IndexOf(">", intMonthStart + 1)
                                        intMonthEnd = strHTML.IndexOf("<", intMonthStart + 1)
                                        strTime = strHTML.Substring(intMonthStart + 1, intMonthEnd - intMonthStart - 1)
                                        intMonthEnd = strTime.IndexOf("/")
                                        strMonth = strTime.Substring(intMonthEnd + 1)
                                        strTime = strTime.Substring(0, intMonthEnd)

                                        ' The page gives no year: a January date seen in December
                                        ' belongs to next year, so on 30 December "2/1" is parsed
                                        ' as 2 January of the following year.
                                        If Convert.ToInt32(strMonth) = 1 AndAlso Today.Month = 12 Then
                                            strYear = (Today.Year + 1).ToString
                                        Else
                                            strYear = Today.Year.ToString
                                        End If

                                        dtDate = DateTime.Parse(strYear & "-" & strMonth & "-" & strTime)

                                        intDayEnd = strHTML.IndexOf("</tr>", intMonthStart)
                                        strShowTimes = ""

                                        ' Every "<td>" cell before the day's "</tr>" is one
                                        ' showtime; they are joined as "12:00, 15:30, 18:45".
                                        Do
                                            intMonthStart = strHTML.IndexOf("<td>", intMonthStart + 1)

                                            If intMonthStart > -1 AndAlso intMonthStart < intDayEnd Then
                                                intMonthEnd = strHTML.IndexOf("</td>", intMonthStart + 1)
                                                If strShowTimes.Length > 0 Then
                                                    strShowTimes &= ", "
                                                End If

                                                strShowTimes &= strHTML.Substring(intMonthStart + 4, intMonthEnd - intMonthStart - 4)
                                            End If
                                        Loop While intMonthStart <> -1 AndAlso intMonthStart < intDayEnd

                                        dr = dtTemp.NewRow

                                        ' The theatre code is stored as the row's theatre id, and
                                        ' Synchronize matches it against the "code" column.
                                        dr.Item("theaterid") = TheaterCode
                                        dr.Item("date") = dtDate
                                        dr.Item("moviename") = strMovie
                                        dr.Item("rating") = strRating
                                        dr.Item("showtimes") = strShowTimes

                                        dtTemp.Rows.Add(dr)
                                    End If
                                Loop While intTheaterStart <> -1 AndAlso intTheaterStart < intEnd
                            End If
                        Catch ex As Exception
                            LogFile.WriteLog("MoviesYahooUKPlugin.MoviesYahooUK.GetMovieInfo", ex.Message, True, True)
                        End Try
                    Loop While intStart > -1 AndAlso intStart < intEnd
                Else
                    MessageBox.Show(String.Format(textRes.GetString("MSG_NO_MOVIE_INFO_CODE"), TheaterCode), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            LogFile.WriteLog("MoviesYahooUKPlugin.MoviesYahooUK.GetMovieInfo", ex.Message, True, True)
        End Try

        Return dtTemp
    End Function

    ''' <summary>
    ''' Fetches showtimes for every cinema flagged for sync, then replaces the notes folder with one
    ''' note per showtime row, inside a progress display that the Finally block always closes.
    ''' </summary>
    Public Overrides Sub Synchronize()
        Dim dbSettings As New SettingsDB()
        Dim intPos As Integer
        Dim intCount As Integer

        Try
            Dim dr As DataRow
            Dim dt As DataTable

            Dim strTheaterName As String
            Dim strTheaterZip As String
            Dim drInfoArr() As DataRow
            Dim drInfo As DataRow
            Dim strOrgType As String

            Dim strdir As String
            Dim strName As String
            Dim intDayBased As Integer
            Dim strNote As String
            Dim dtDate As DateTime
            Dim sb As StringBuilder

            ' Replacing the set with an empty clone keeps rows from an earlier sync out of this
            ' one.
            showtimeDS = showtimeDS.Clone

            ' A first pass counts the flagged cinemas to give the progress maximum; the second
            ' pass fetches them and stops fetching once the user cancels.
            For Each dr In Me.ds.Tables(0).Rows
                If Convert.ToBoolean(dr.Item("sync")) Then
                    intCount += 1
                End If
            Next

            OnProgressStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_SYNC_SHOWTIMES"), 0, intCount, intPos, True)

            For Each dr In Me.ds.Tables(0).Rows
                If Not ProgressCancelled Then
                    If Convert.ToBoolean(dr.Item("sync")) Then
                        intPos += 1
                        OnProgressUpdate(textRes.GetString("MSG_SYNC_SHOWTIMES") & vbNewLine & vbNewLine & dr.Item("name").ToString, intPos)

                        dt = GetMovieInfo(Convert.ToString(dr.Item("code")), Convert.ToString(dr.Item("zip")))
                        showtimeDS.Merge(dt)
                    End If
                End If
            Next

            ' Nothing on the device is deleted or written if the sync was cancelled.
            If Not ProgressCancelled Then
                Note.DeleteNoteDirectory(Me.iPodDrive, "Showtimes - UK + IRL")

                ' Stored organisation setting: "B" writes both layouts, "T" only by theatre, "M"
                ' only by movie; "B" is used when nothing is stored.
                strOrgType = dbSettings.GetSetting("Movies - Yahoo UK", "Orgnization", "B").ToUpper

                For Each dr In showtimeDS.Tables(0).Rows
                    ' Showtime rows are matched back to a cinema by code; a row with no matching
                    ' cinema writes no note.
                    drInfoArr = ds.Tables(0).Select("code = '" & dr.Item("theaterid").ToString & "'")

                    If drInfoArr.GetLength(0) > 0 Then
                        drInfo = drInfoArr(0)

                        strTheaterName = drInfo.Item("name").ToString
                        strTheaterZip = drInfo.Item("zip").ToString

                        ' We're going to go through this twice.
                        '
                        ' The first time, we will copy the appropriate showtime into
                        ' a directory based on the current orgnizational structure
                        '
                        ' The second time, we will copy the appropriate showtime into
                        ' a directory based on the opposite orgnizational structure
                        For intDayBased = 0 To 1

                            ' Only do the daybased one if the user selected Both
                            If strOrgType = "B" OrElse _
                                 strOrgType = "T" AndAlso intDayBased = 0 OrElse _
                                 strOrgType = "M" AndAlso intDayBased = 1 Then
                                ' Pass 0 files the note under date then theatre and names it after
                                ' the movie; pass 1 files it under date then movie and names it
                                ' after the theatre; with "B" the folders gain "By Theatre" or "By
                                ' Movie" levels.
                                If intDayBased = 0 Then
                                    If strOrgType = "B" Then
                                        strdir = "\By Theatre\"
                                    Else
                                        strdir = "\"
                                    End If

                                    dtDate = dr.Item("date")
                                    ' Slashes and backslashes in the short date become "-" so the
                                    ' date stays one folder level instead of nesting.
                                    strNote = dtDate.ToShortDateString.Replace("\", "-").Replace("/", "-") & strdir & strTheaterName
                                    strName = dr.Item("moviename").ToString
                                Else
                                    If strOrgType = "B" Then
                                        strdir = "\By Movie\"
                                    Else
                                        strdir = "\"
                                    End If

                                    dtDate = dr.Item("date")
                                    strNote = dtDate.ToShortDateString.Replace("\", "-").Replace("/", "-") & strdir & dr.Item("moviename").ToString
                                    strName = strTheaterName
                                End If

                                strNote = Utilities.MakeValidFileSystemName(strNote, True)

                                sb = New StringBuilder()
                                sb.Append("Date:     " & dtDate.ToShortDateString & vbNewLine & vbNewLine)
                                sb.Append("Theater:  " & strTheaterName & vbNewLine & vbNewLine)
                                sb.Append("Movie:    " & dr.Item("moviename").ToString & vbNewLine & vbNewLine)
                                sb.Append("Rating:   " & dr.Item("rating").ToString & vbNewLine & vbNewLine)
                                sb.Append("Showtime: " & dr.Item("showtimes").ToString & vbNewLine & vbNewLine)

                                ' All notes go under "Showtimes - UK + IRL", the folder deleted
                                ' above and in RemoveAllData.
                                Note.TransferNoteToiPod(Me.iPodDrive, strName, sb.ToString, "Showtimes - UK + IRL\" & strNote)
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            LogFile.WriteLog("MoviesYahooUKPlugin.MoviesYahooUK.Synchronize", ex.Message, True, True)
        Finally
            OnProgressStop()
        End Try
    End Sub

    ''' <summary>
    ''' Downloads the selected cinema's page again on each call and lists only the rows whose date
    ''' equals the selected date.
    ''' </summary>
    Private Sub DisplayPreview()
        Dim dtMovies As DataTable
        Dim dt As DateTime
        Dim strTheaterCode As String
        Dim strTheaterZip As String
        Dim dr As DataRow
        Dim lvwItem As ListViewItem

        Try
            If Me.ShowPreview Then
                lvwPreview.Items.Clear()

                If Not lstDates.SelectedItem Is Nothing AndAlso lvwItems.SelectedItems.Count > 0 Then
                    OnMessageStart(textRes.GetString("MSG_PREVIEW"), textRes.GetString("MSG_PREVIEW"), False)
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                    ' The date list holds short date strings, so they are converted back; parsed
                    ' page dates carry no time of day, which lets them compare equal.
                    dt = Convert.ToDateTime(lstDates.SelectedItem)
                    ' Code and zip are read from SubItems(2) and (3), the positions RefreshData
                    ' used.
                    strTheaterCode = lvwItems.SelectedItems(0).SubItems(2).Text
                    strTheaterZip = lvwItems.SelectedItems(0).SubItems(3).Text

                    dtMovies = GetMovieInfo(strTheaterCode, strTheaterZip)

                    For Each dr In dtMovies.Rows
                        If Convert.ToDateTime(dr.Item("date")) = dt Then
                            lvwItem = New ListViewItem(dr.Item("moviename").ToString)
                            lvwItem.SubItems.Add(dr.Item("rating").ToString)
                            lvwItem.SubItems.Add(dr.Item("showtimes").ToString)

                            lvwPreview.Items.Add(lvwItem)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            LogFile.WriteLog("MoviesYahooUKPlugin.MoviesYahooUK.DisplayPreview", ex.Message, True, True)
        Finally
            ' Runs on every path, so the cursor and message are reset even if the download or
            ' parsing throws.
            System.Windows.Forms.Cursor.Current = Cursors.Default

            OnMessageStop()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the date list with seven days starting today: intCount 1 gives today and 7 gives today
    ''' plus six days.
    ''' </summary>
    Private Sub FillDates()
        Dim dbSettings As New SettingsDB()
        Dim intCount As Integer

        lstDates.Items.Clear()

        For intCount = 1 To 7
            lstDates.Items.Add(DateTime.Today.AddDays(intCount - 1).ToShortDateString)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilding the date list here clears any date selection.
    ''' </summary>
    Public Overrides Sub SettingsChanged()

        FillDates()

    End Sub

    ''' <summary>
    ''' Changing either the date or the cinema re-runs the preview, which downloads the page again.
    ''' </summary>
    Private Sub lstDates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDates.SelectedIndexChanged
        DisplayPreview()
    End Sub

    Private Sub lvwItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.SelectedIndexChanged
        DisplayPreview()
    End Sub

    ''' <summary>
    ''' Hides or shows the preview controls; without the preview, the cinema list fills the whole
    ''' control.
    ''' </summary>
    Protected Overrides Sub ShowPreviewChanged()
        lvwPreview.Visible = Me.ShowPreview
        lstDates.Visible = Me.ShowPreview
        splSpitter.Visible = Me.ShowPreview

        If Me.ShowPreview Then
            lvwItems.Dock = DockStyle.Top
        Else
            lvwItems.Dock = DockStyle.Fill
        End If
    End Sub

End Class
