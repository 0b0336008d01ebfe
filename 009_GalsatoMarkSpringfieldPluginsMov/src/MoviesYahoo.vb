' Keeps a list of movie theaters in an XML file, previews their showtimes and writes them to the
' iPod as notes. AfterInitialize loads or creates the theater table in ds and builds an empty
' showtimes schema in showtimeDS. RefreshData mirrors ds into lvwItems, and the add, remove and
' check handlers change ds, then call Save and usually RefreshData. GetMovieInfo downloads and
' parses one page per day into a clone of the showtimes schema. DisplayPreview uses it for one
' theater and one date; Synchronize uses it for every checked theater, merges the results and
' writes one note per movie, theater and date.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.Resources
Imports System.Reflection

Public Class MoviesYahoo
    Inherits InternetPlugin

    ''' <summary>
    ''' Looks up the user-facing message strings by key, such as MSG_DOWNLOADING and
    ''' MSG_CONFIRM_REMOVE, from the plugin's embedded AppText resources.
    ''' </summary>
    Private textRes As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.MoviesYahooPlugin.AppText", Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Full path of the XML store under DataPath. Save writes it, and AfterInitialize reads it back
    ''' with its schema.
    ''' </summary>
    Private dbFile As String
    ''' <summary>
    ''' Holds the theater store. Every method reaches it as Tables(0), so the single theater table
    ''' must stay first.
    ''' </summary>
    Private ds As DataSet
    ''' <summary>
    ''' Starts with only the empty showtimes table schema. GetMovieInfo clones it for each result,
    ''' and Synchronize clones it again before merging fresh results into it.
    ''' </summary>
    Private showtimeDS As DataSet

    ''' <summary>
    ''' Runs the designer setup first so that the list controls exist, then loads the data they show
    ''' before the Load event fires.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AfterInitialize()
    End Sub

    'Initialization code: Creates the dataset on initial installation.  Also checks for an 
    'upgrade and manipulates the dataset as needed.
    Private Sub AfterInitialize()
        ' On first run, builds the theater table; otherwise the saved one is read with its schema.
        Dim tblTheaters As DataTable

        ds = New DataSet
        ' The file name is fixed and joined to DataPath with a backslash, so the same store is
        ' found on each start.
        dbFile = DataPath & "\Showtimes Yahoo.xml"

        If System.IO.File.Exists(dbFile) Then
            ds.ReadXml(dbFile, XmlReadMode.ReadSchema)

            ' A store saved by an earlier version can carry an older table name; UpgradeData
            ' renames it to the current one.
            UpgradeData()
        Else
            tblTheaters = New DataTable("v" & Me.ProductVersion.Replace(".", "_"))

            tblTheaters.Columns.Add(New DataColumn("id", System.Type.GetType("System.Int32")))
            ' Marks whether the theater takes part in Synchronize. It is shown as the list item's
            ' check box.
            tblTheaters.Columns.Add(New DataColumn("sync", System.Type.GetType("System.Boolean")))
            ' The theater code is the id that GetMovieInfo puts in the showtimes URL, so it must
            ' be stored exactly as TheaterList returned it.
            tblTheaters.Columns.Add(New DataColumn("code", System.Type.GetType("System.String")))
            tblTheaters.Columns.Add(New DataColumn("name", System.Type.GetType("System.String")))
            tblTheaters.Columns.Add(New DataColumn("location", System.Type.GetType("System.String")))
            tblTheaters.Columns.Add(New DataColumn("zipcode", System.Type.GetType("System.String")))
            tblTheaters.Columns.Add(New DataColumn("zipcodedescription", System.Type.GetType("System.String")))

            ds.Tables.Add(tblTheaters)
        End If

        ' The showtimes schema exists only in memory and is rebuilt on each start; it is never
        ' saved to dbFile.
        showtimeDS = New DataSet

        Dim dt As Object = New DataTable
        ' The table comes from Tables.Add, which names it "showtimes"; Synchronize's Merge relies
        ' on matching that name.
        dt = showtimeDS.Tables.Add("showtimes")
        ' Filled by GetMovieInfo with the theater code it was called with. Synchronize later
        ' matches this value against the theaters' code column.
        dt.Columns.Add("theaterid", System.Type.GetType("System.Int32"))
        dt.Columns.Add("date", System.Type.GetType("System.DateTime"))
        dt.Columns.Add("moviename", System.Type.GetType("System.String"))
        dt.Columns.Add("rating", System.Type.GetType("System.String"))
        dt.Columns.Add("runtime", System.Type.GetType("System.String"))
        dt.Columns.Add("showtimes", System.Type.GetType("System.String"))

    End Sub

    'Loads when the plugin is instantiated by the plugin manager.  Loads the datset to fill the listview.
    Private Sub MoviesYahoo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The theater list is filled before the dates, so a date selection that triggers
        ' DisplayPreview can find the selected theater.
        RefreshData()
        FillDates()

    End Sub

    'Updates the core data structure if needed.  Keeps tables in the data set synched up with the 
    'version number of the plugin
    Private Sub UpgradeData()
        Dim strTableName As String

        ' Builds the name the same way AfterInitialize does, so a fresh store and an upgraded one
        ' end up with the same table name.
        strTableName = "v" & Me.ProductVersion.Replace(".", "_")
        If ds.Tables(0).TableName <> strTableName Then
            ' Only the table name changes; the existing rows and columns are kept, and the renamed
            ' store is written back at once.
            ds.Tables(0).TableName = strTableName

            Save()
        End If
    End Sub

    'Shows all the recognized theaters in the backing data store
    Private Sub RefreshData()
        'Force listview items to repaint with alternating colors
        Dim blnAlternate As Boolean = False

        ' The list is rebuilt from scratch each time, so it always mirrors ds after any change.
        lvwItems.Items.Clear()

        Dim lviItem As ListViewItem
        For Each row As DataRow In ds.Tables(0).Rows

            ' The item's own text is left empty so the first column shows only the check box. This
            ' shifts the data columns: SubItems(1) is the id and SubItems(2) is the code, which
            ' the remove, check and preview handlers read by position.
            lviItem = New ListViewItem("")

            lviItem.SubItems.Add(row("id").ToString)
            lviItem.SubItems.Add(row("code").ToString)
            lviItem.SubItems.Add(row("name").ToString)
            lviItem.SubItems.Add(row("location").ToString)
            lviItem.SubItems.Add(row("zipcodedescription").ToString)
            lviItem.SubItems.Add(row("zipcode").ToString)

            ' Reflects the stored sync flag as the check mark. Toggling it afterwards goes through
            ' lvwItems_ItemCheck.
            lviItem.Checked = Convert.ToBoolean(row("sync"))

            If blnAlternate Then
                ' Every other row gets a light blue background; blnAlternate flips after each row,
                ' so rows alternate starting with white.
                lviItem.BackColor = Color.FromArgb(237, 243, 254)
            Else
                lviItem.BackColor = Color.White
            End If
            blnAlternate = Not blnAlternate

            ' Makes the subitems share the item's back color, so the whole row is striped.
            lviItem.UseItemStyleForSubItems = True

            lvwItems.Items.Add(lviItem)
        Next

    End Sub

    'Called when the user wants to remove the plugin from the ipod.
    Public Overrides Sub RemoveDataFromiPod()
        'Remove all the items from the iPOD that we're added.
        RemoveAllData()

        'Call the default method to remove the settings from the iPod
        MyBase.RemoveDataFromiPod()
    End Sub

    'Saves the data store to disk
    Private Sub Save()

        ' Writes the schema along with the data so that AfterInitialize's ReadSchema restores the
        ' column types and the table name.
        ds.WriteXml(dbFile, XmlWriteMode.WriteSchema)

    End Sub

#Region "Event Handlers"
    'Adds a theater that's found by their website to the list of theaters in the backing data store.
    Public Overrides Sub AddButtonClicked()
        ' Two dialogs run in turn: SearchParameters collects a zip code and description, then
        ' TheaterList shows theaters for that zip code, and the user picks from them.
        Dim dlgSearch As New SearchParameters

        If dlgSearch.ShowDialog() = DialogResult.OK Then

            Dim strZipDescription As String = dlgSearch.Description
            Dim strZipCode As String = dlgSearch.ZipCode

            Me.OnMessageStart(textRes.GetString("MSG_DOWNLOADING"), textRes.GetString("MSG_GETTING_THEATER_INFO"), False)
            ' Lets the progress message paint before the TheaterList constructor runs, since the
            ' theater lookup happens while the dialog is being built.
            Application.DoEvents()
            Dim dlgList As New TheaterList(strZipCode)
            Me.OnMessageStop()

            If dlgList.ShowDialog() = DialogResult.OK Then
                Dim intID As Integer
                Dim drValue As DataRow

                Dim dt As DataTable = dlgList.GetTheaterTable()

                intID = 0
                ' Sorting by id descending puts the highest id first. New rows continue from it;
                ' for example, stored ids 1, 2 and 5 give the new theaters ids 6, 7 and so on. An
                ' empty table starts at 1.
                Dim drFolders() As DataRow = ds.Tables(0).Select("", "id DESC")
                If drFolders.Length > 0 Then
                    intID = Convert.ToInt32(drFolders(0).Item(0))

                End If

                For Each row As DataRow In dt.Rows
                    ' The id is incremented before use, so each chosen theater gets a distinct id
                    ' above every existing one.
                    intID += 1

                    drValue = ds.Tables(0).NewRow
                    drValue.Item("id") = intID
                    drValue.Item("code") = row("code").ToString()
                    drValue.Item("name") = row("name").ToString()
                    drValue.Item("location") = row("location").ToString()
                    drValue.Item("zipcode") = strZipCode
                    drValue.Item("zipcodedescription") = strZipDescription
                    ' Newly added theaters are checked for sync by default.
                    drValue.Item("sync") = True

                    ds.Tables(0).Rows.Add(drValue)

                    ' Saves and refreshes after each added row, so the file and the list are
                    ' updated row by row.
                    Save()
                    RefreshData()
                Next

            End If
            ' Both dialogs are disposed whether or not the user confirmed.
            dlgList.Dispose()

        End If
        dlgSearch.Dispose()

    End Sub

    'Removes a theater from the plugin data store.
    Public Overrides Sub RemoveButtonClicked()
        Dim intItemID As Integer

        If lvwItems.SelectedItems.Count > 0 Then
            ' Reads the id from the first selected row only, because SubItems(1) holds the id; any
            ' other selected rows are ignored.
            intItemID = Integer.Parse(lvwItems.SelectedItems.Item(0).SubItems(1).Text)

            Dim drValues() As DataRow = ds.Tables(0).Select("id = " & intItemID.ToString)

            If drValues.Length > 0 Then
                If MessageBox.Show(String.Format(textRes.GetString("MSG_CONFIRM_REMOVE"), drValues(0).Item("name").ToString), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Delete only marks the row; AcceptChanges then drops it from Rows. Without
                    ' that, RefreshData would iterate a row in the Deleted state, and reading its
                    ' values throws.
                    drValues(0).Delete()
                    ds.Tables(0).AcceptChanges()
                    Save()

                    RefreshData()
                End If
            End If
        End If

    End Sub

    'Toggles the theaters to be synchronized
    Private Sub lvwItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwItems.ItemCheck
        Dim intItemID As Integer
        ' e.Index is the row being toggled, which need not be the selected one; its id is read
        ' from SubItems(1).
        intItemID = Integer.Parse(lvwItems.Items.Item(e.Index).SubItems(1).Text)

        Dim drValues() As DataRow = ds.Tables(0).Select("id = " & intItemID.ToString)

        If drValues.Length > 0 Then
            ' e.NewValue is the state the check box is moving to, so the store gets the value the
            ' user is setting.
            drValues(0).Item("sync") = e.NewValue
            Save()
        End If
    End Sub

    'Resizes the details listview control when the plugin is resized
    Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
        ' Stretches the last column to fill the remaining width after a resize.
        Utilities.ResizeLastListViewColumn(lvwItems)
    End Sub

    'Resizes the details listview control when the plugin is resized
    Private Sub lvwPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPreview.Resize
        Utilities.ResizeLastListViewColumn(Me.lvwPreview)
    End Sub
#End Region

#Region " iPod Functions "
    'Removes the data that has been added by the plugin from the ipod.
    Private Sub RemoveAllData()
        'Makes sure the previous directory structure is cleaned up.
        Note.DeleteNoteDirectory(Me.iPodDrive, "Showtimes - Yahoo")
    End Sub
#End Region

#Region " Data Retrieval "
    'Shows a settings dialog for the plugin
    Public Overrides Function GetSettingsControl() As PluginSettingsControl
        ' Returns a new Settings control on each call; whoever shows it owns it.
        Dim setCtl As New Settings

        Return setCtl
    End Function

    'Brings back movie times in a table
    Private Function GetMovieInfo(ByVal TheaterCode As String, ByVal StartDate As Date, ByVal Days As Integer) As DataTable
        Dim dtNew As DataTable
        Dim redInternet As New Internet

        ' Clone copies only the columns, so each call returns a new, independent table.
        dtNew = showtimeDS.Tables(0).Clone

        Try
            For i As Integer = 0 To Days - 1
                Dim sDay As Date = StartDate.AddDays(i)
                ' The date goes into the query as yyyyMMdd. Day i is StartDate plus i days; for
                ' example, Days = 7 covers StartDate through six days later.
                Dim strResult As String = redInternet.WebDownloadToString("http://movies.yahoo.com/showtimes/theater?id=" & TheaterCode & "&date=" & sDay.ToString("yyyyMMdd"))

                ' A result starting with "ERROR:" is logged rather than parsed.
                If Not strResult.StartsWith("ERROR:") Then
                    If strResult.IndexOf("Unknown theater ID") = -1 Then
                        If strResult.IndexOf("we have no showtime information") = -1 Then
                            Dim intStart As Integer
                            Dim intEnd As Integer

                            ' Parsing is confined to the region between "Showtimes Rows" and
                            ' "/Print Showtimes Rows". Each movie in it begins at a "class=ygfa"
                            ' marker.
                            intStart = strResult.IndexOf("Showtimes Rows", 0)

                            If intStart > -1 Then
                                Dim intPos As Integer
                                Dim intRatingNext As Integer
                                Dim intPosNext As Integer
                                intEnd = strResult.IndexOf("/Print Showtimes Rows", intStart)
                                Dim blnNotRated As Boolean = False

                                Do
                                    Try
                                        intStart = strResult.IndexOf("class=ygfa", intStart + 1)
                                        If intStart > -1 AndAlso intStart < intEnd Then
                                            intRatingNext = strResult.IndexOf("class=ygfa", intStart + 1)
                                            ' For the last movie there is no next marker, so a
                                            ' very large sentinel stands in for it. Every "within
                                            ' this movie" comparison against intRatingNext then
                                            ' passes.
                                            If intRatingNext = -1 Then intRatingNext = 99999999

                                            Dim strMovieName As String
                                            Dim strRating As String
                                            Dim strRunTime As String
                                            Dim strShowTimes As String
                                            Dim intTemp As Integer

                                            intPos = strResult.IndexOf(">", intStart)
                                            intPos = strResult.IndexOf("<b>", intPos)
                                            intPosNext = strResult.IndexOf("</b>", intPos)
                                            ' The movie name is the text inside the first
                                            ' <b>...</b> after the marker; adding 3 skips the
                                            ' "<b>" tag. Line breaks are removed and the result
                                            ' trimmed.
                                            strMovieName = strResult.Substring(intPos + 3, intPosNext - intPos - 3).Replace(Chr(13), "").Replace(Chr(10), "").Trim

                                            intTemp = strResult.IndexOf("</t")

                                            intPos = strResult.IndexOf("Not Rated", intPosNext)
                                            ' "Not Rated" counts only if it appears before the
                                            ' next movie's marker, so a later movie's label is not
                                            ' taken for this one.
                                            blnNotRated = Not (intPos = -1 OrElse intPos >= intRatingNext)

                                            If Not blnNotRated Then
                                                ' Otherwise it searches for "Rated". This match also
                                                ' sets intPos for the check below, so a movie with
                                                ' no rating text before the next marker adds no row.
                                                intPos = strResult.IndexOf("Rated", intPosNext)
                                            End If


                                            If intPos <> -1 AndAlso intPos < intRatingNext Then
                                                ' The rating ends at a comma inside this movie's
                                                ' block; if there is none, it ends at the next <br>.
                                                intPosNext = strResult.IndexOf(",", intPos)

                                                If intPosNext = -1 OrElse intPosNext > intRatingNext Then
                                                    intPosNext = strResult.IndexOf("<br>", intPos)
                                                End If
                                                ' The rating is the text between "Rated" (5
                                                ' characters) and the comma, or the line break when
                                                ' no comma follows. For example, "Rated
                                                ' PG-13, 1 hr 30 min" gives "PG-13"; "Not Rated, ..." stays "Not Rated".
                                                strRating = If(blnNotRated, "Not Rated", strResult.Substring(intPos + 5, intPosNext - intPos - 5).Replace(Chr(13), "").Replace(Chr(10), "").Trim)

                                                intTemp = strResult.IndexOf("<br>", intPosNext)


                                                intPos = strResult.IndexOf(";", intPosNext)
                                                ' The run time is the text after a semicolon up to
                                                ' the next <br>. If the nearest semicolon lies past
                                                ' that <br> or in the next movie, the run time is
                                                ' left empty and parsing continues from the rating's
                                                ' end.
                                                If intPos > intRatingNext OrElse intPos > intTemp Then
                                                    intPos = intPosNext
                                                    intPosNext = strResult.IndexOf("<br>", intPos)
                                                    strRunTime = ""
                                                Else
                                                    intPosNext = strResult.IndexOf("<br>", intPos)
                                                    strRunTime = strResult.Substring(intPos + 1, intPosNext - intPos - 1).Replace(Chr(13), "").Replace(Chr(10), "").Trim
                                                End If

                                                intPos = strResult.IndexOf("</span>", intPosNext)
                                                intPosNext = strResult.IndexOf("<t", intPos + 7)
                                                ' The showtimes are the text after the next
                                                ' "</span>" (7 characters) up to the following tag
                                                ' starting with "<t".
                                                strShowTimes = strResult.Substring(intPos + 7, intPosNext - intPos - 7).Replace(Chr(13), "").Replace(Chr(10), "").Trim


                                                ' remove HTML tags
                                                Do
                                                    ' Strips each tag by cutting from "<" through the
                                                    ' next ">" until none are left; for example, "7:00
                                                    ' <a>9:30</a>" becomes "7:00 9:30".
                                                    intPos = strShowTimes.IndexOf("<")
                                                    If intPos > -1 Then
                                                        intPosNext = strShowTimes.IndexOf(">", intPos)
                                                        If intPos > 0 Then
                                                            strShowTimes = strShowTimes.Substring(0, intPos) & strShowTimes.Substring(intPosNext + 1)
                                                        Else
                                                            strShowTimes = strShowTimes.Substring(intPosNext + 1)
                                                        End If
                                                    End If
                                                Loop Until intPos = -1


                                                Dim drNewMovie As DataRow
                                                drNewMovie = dtNew.NewRow

                                                ' The theater code passed in is stored, not the
                                                ' numeric id from ds.
                                                drNewMovie("theaterid") = TheaterCode
                                                drNewMovie("date") = sDay
                                                drNewMovie("moviename") = strMovieName
                                                drNewMovie("rating") = strRating
                                                drNewMovie("runtime") = strRunTime
                                                drNewMovie("showtimes") = strShowTimes
                                                dtNew.Rows.Add(drNewMovie)
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' A failure on one movie is logged, and the loop moves on
                                        ' to the next marker, because intStart has already
                                        ' advanced.
                                        LogFile.WriteLog("MoviesYahooPlugin.MoviesYahoo.GetMovieInfo", ex.Message, True, True)

                                    End Try
                                Loop Until intStart = -1 OrElse intStart >= intEnd
                            End If
                        End If
                    Else
                        ' A code that the site reports as unknown is shown to the user once for
                        ' each day requested.
                        MessageBox.Show(String.Format(textRes.GetString("MSG_NO_MOVIE_INFO_CODE"), TheaterCode), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    LogFile.WriteLog("MoviesYahooPlugin.MoviesYahoo.GetMovieInfo", strResult, True, True)
                End If
            Next
        Catch ex As Exception
            LogFile.WriteLog("MoviesYahooPlugin.MoviesYahoo.GetMovieInfo", ex.Message, True, True)

        End Try

        Return dtNew

    End Function
#End Region

#Region " Synchronization "
    'Synchronizes the articles in the plugin backing store with the ipod
    Public Overrides Sub Synchronize()
        Dim setConn As New SettingsDB
        Dim intDays As Integer, intProcessCounter As Integer, intTotalCount As Integer

        ' The number of days comes from the shared "Days" setting, defaulting to 7. FillDates
        ' reads the same setting.
        intDays = Convert.ToInt32(setConn.GetSetting("Movies - Yahoo", "Days", "7"))

        intProcessCounter = 0
        intTotalCount = 0

        Try
            ' Replacing showtimeDS with its own clone drops the rows merged by the previous sync
            ' but keeps the schema.
            showtimeDS = showtimeDS.Clone
            Dim dtValues As DataTable

            ' A first pass counts the checked theaters so the progress bar's maximum matches the
            ' number of theaters that will be fetched.
            For Each drFeed As DataRow In ds.Tables(0).Rows
                If Convert.ToBoolean(drFeed.Item("sync")) Then
                    intTotalCount += 1
                End If
            Next

            Me.OnProgressStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_SYNC_SHOWTIMES"), 0, intTotalCount, intProcessCounter, True)

            For Each drFeed As DataRow In ds.Tables(0).Rows
                ' Once the user cancels, the remaining theaters are skipped.
                If Not Me.ProgressCancelled Then

                    If Convert.ToBoolean(drFeed.Item("sync")) Then
                        intProcessCounter += 1
                        Me.OnProgressUpdate(textRes.GetString("MSG_SYNC_SHOWTIMES") & ControlChars.NewLine & ControlChars.NewLine & drFeed.Item("name").ToString, intProcessCounter)

                        dtValues = GetMovieInfo(Convert.ToString(drFeed.Item("code")), Date.Today, intDays)
                        ' Merge adds the rows to the table with the same name, "showtimes", so
                        ' results from all theaters collect in showtimeDS.Tables(0).
                        showtimeDS.Merge(dtValues)

                    End If
                End If
            Next

            ' On cancel, nothing on the iPod is touched, so the notes from the last complete sync
            ' stay in place.
            If Not Me.ProgressCancelled Then
                'Remove the old note files
                'Makes sure the previous directory structure is cleaned up.
                Note.DeleteNoteDirectory(Me.iPodDrive, "Showtimes - Yahoo")

                ' The key "Orgnization" is read as it stands. B (the default) writes both views, T
                ' only the by-theater view, and M only the by-movie view.
                Dim strOrganization As String = setConn.GetSetting("Movies - Yahoo", "Orgnization", "B").ToUpper

                For Each dtValue As DataRow In showtimeDS.Tables(0).Rows
                    Dim drTheater() As DataRow

                    ' Finds the theater by its code, because GetMovieInfo stored the code in
                    ' theaterid. A row whose code matches no stored theater is skipped.
                    drTheater = ds.Tables(0).Select("code = '" & dtValue.Item("theaterid").ToString & "'")

                    If drTheater.GetLength(0) > 0 Then
                        Dim strFileName As String
                        Dim strFolderName As String
                        Dim strMovieName As String
                        Dim strTheaterName As String = drTheater(0).Item("name").ToString
                        Dim strLocation As String = drTheater(0).Item("location").ToString
                        Dim strZipCode As String = drTheater(0).Item("zipcode").ToString
                        Dim strZipDescription As String = drTheater(0).Item("zipcodedescription").ToString

                        ' Pass 0 builds the by-theater note and pass 1 the by-movie note. The
                        ' condition keeps only the passes that the organization setting asks for.
                        For i As Integer = 0 To 1

                            If strOrganization = "B" OrElse (strOrganization = "T" AndAlso i = 0) OrElse (strOrganization = "M" AndAlso i = 1) Then
                                Dim strSubFolder As String

                                If i = 0 Then
                                    If strOrganization = "B" Then
                                        ' With both views enabled, each view gets its own
                                        ' subfolder under the date folder; with a single view, the
                                        ' theater or movie folder sits directly under the date.
                                        strSubFolder = "\By Theatre\"
                                    Else
                                        strSubFolder = "\"
                                    End If

                                    ' The short date has its slashes and backslashes changed to
                                    ' hyphens so it forms a single folder name, not nested
                                    ' folders.
                                    strFileName = CDate(dtValue.Item("date")).ToShortDateString.Replace("\", "-").Replace("/", "-") & strSubFolder & strTheaterName
                                    ' Inside a theater folder, each note is titled by the movie.
                                    strMovieName = dtValue.Item("moviename").ToString


                                Else
                                    If strOrganization = "B" Then
                                        strSubFolder = "\By Movie\"
                                    Else
                                        strSubFolder = "\"
                                    End If

                                    strFileName = CDate(dtValue.Item("date")).ToShortDateString.Replace("\", "-").Replace("/", "-") & strSubFolder & dtValue.Item("moviename").ToString
                                    ' Inside a movie folder, each note is titled by the theater,
                                    ' so each folder lists the other side of the pairing.
                                    strMovieName = strTheaterName

                                End If

                                ' Cleans up the assembled path so it forms a valid file system
                                ' name.
                                strFileName = Utilities.MakeValidFileSystemName(strFileName, True)

                                Dim strNote As New Text.StringBuilder

                                ' Each field is followed by a blank line, which sets the spacing
                                ' of the note on the iPod.
                                strNote.Append("Date:     " & CDate(dtValue.Item("date")).ToShortDateString & ControlChars.NewLine & ControlChars.NewLine)
                                strNote.Append("Theater:  " & strTheaterName & ControlChars.NewLine & ControlChars.NewLine)
                                strNote.Append("Location: " & strLocation & ControlChars.NewLine & ControlChars.NewLine)
                                strNote.Append("Movie:    " & dtValue.Item("moviename").ToString & ControlChars.NewLine & ControlChars.NewLine)
                                strNote.Append("Rating:   " & dtValue.Item("rating").ToString & ControlChars.NewLine & ControlChars.NewLine)
                                strNote.Append("Run Time: " & dtValue.Item("runtime").ToString & ControlChars.NewLine & ControlChars.NewLine)
                                strNote.Append("Showtime: " & dtValue.Item("showtimes").ToString & ControlChars.NewLine & ControlChars.NewLine)

                                ' Every note goes under the "Showtimes - Yahoo" folder, the same
                                ' folder cleared above and by RemoveAllData.
                                Note.TransferNoteToiPod(Me.iPodDrive, strMovieName, strNote.ToString, "Showtimes - Yahoo\" & strFileName)

                            End If
                        Next

                    End If
                Next
            End If

        Catch ex As Exception
            LogFile.WriteLog("MoviesYahooPlugin.MoviesYahoo.Synchronize", ex.Message, True, True)
        Finally
            ' Runs even after an error or a cancel, so the progress display always closes.
            Me.OnProgressStop()
        End Try

    End Sub

    'Displays the preview movie times
    Private Sub DisplayPreview()
        Dim dtResult As DataTable
        Dim dtDate As Date
        Dim strID As String

        Try
            ' Nothing is fetched while the preview pane is hidden.
            If Me.ShowPreview Then
                lvwPreview.Items.Clear()

                ' A preview needs both a date and a theater; otherwise the list stays cleared.
                If Not lstDates.SelectedItem Is Nothing AndAlso lvwItems.SelectedItems.Count > 0 Then
                    Me.OnMessageStart(textRes.GetString("MSG_PREVIEW"), textRes.GetString("MSG_PREVIEW"), False)

                    Cursor.Current = Cursors.WaitCursor

                    dtDate = Convert.ToDateTime(lstDates.SelectedItem)
                    ' SubItems(2) is the theater code, which GetMovieInfo needs for the URL; the
                    ' id in SubItems(1) is not used here.
                    strID = lvwItems.SelectedItems.Item(0).SubItems(2).Text

                    ' Fetches just the one selected day.
                    dtResult = GetMovieInfo(strID, dtDate, 1)

                    Dim lviItem As ListViewItem

                    For Each dr As DataRow In dtResult.Rows
                        lviItem = New ListViewItem(dr.Item("moviename").ToString)

                        lviItem.SubItems.Add(dr.Item("rating").ToString)
                        lviItem.SubItems.Add(dr.Item("showtimes").ToString)

                        lvwPreview.Items.Add(lviItem)
                    Next

                End If

            End If

        Catch ex As Exception
            LogFile.WriteLog("MoviesYahooPlugin.MoviesYahoo.DisplayPreview", ex.Message, True, True)
        Finally
            ' Restores the cursor and closes the message even if the download or parsing throws.
            Cursor.Current = Cursors.Default
            Me.OnMessageStop()
        End Try
    End Sub

    'Fills the dates combo box
    Private Sub FillDates()
        Dim setConn As New SettingsDB
        Dim intDays As Integer

        intDays = Convert.ToInt32(setConn.GetSetting("Movies - Yahoo", "Days", "7"))

        lstDates.Items.Clear()

        ' Lists Days dates starting today; for example, Days = 7 gives today through six days from
        ' now, the same range Synchronize fetches.
        For i As Integer = 1 To intDays
            lstDates.Items.Add(Date.Today.AddDays(i - 1).ToShortDateString)
        Next
    End Sub

    'If someone changes the settings for the movie times plugin, then they have to update the entries in 
    'the combobox
    Public Overrides Sub SettingsChanged()
        ' Rebuilds the date list, since the Days setting may have changed the number of entries.
        FillDates()
    End Sub

    'Shows the preview for the currently selected theater.
    Private Sub lstDates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDates.SelectedIndexChanged
        ' Both a new date and a new theater selection reload the preview, so it follows whichever
        ' changes.
        DisplayPreview()
    End Sub

    ''' <summary>
    ''' Selecting a different theater reloads the preview for the date that is already selected.
    ''' </summary>
    Private Sub lvwItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.SelectedIndexChanged
        DisplayPreview()
    End Sub

    'Hides or shows the preview controls, and expands the details control to the correct dock location
    Protected Overrides Sub ShowPreviewChanged()
        lvwPreview.Visible = Me.ShowPreview
        lstDates.Visible = Me.ShowPreview
        splSpitter.Visible = Me.ShowPreview

        If Me.ShowPreview Then
            ' When the preview is shown, the theater list docks to the top to leave room for the
            ' preview controls below it; when hidden, it fills the plugin.
            lvwItems.Dock = DockStyle.Top
        Else
            lvwItems.Dock = DockStyle.Fill
        End If
    End Sub
#End Region

End Class
