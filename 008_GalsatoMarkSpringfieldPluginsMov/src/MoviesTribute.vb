' A Windows Forms plugin screen that keeps a list of movie theaters in an XML file and fetches
' their showtimes by scraping a web search page. Users add theaters through the search and list
' dialogs, and the checkbox on each theater marks whether to synchronize it. The theater list
' lives in the table at index 0 of ds, and every change is written back through Save. GetMovieInfo
' downloads and parses the pages for one theater over a span of days, and both the preview pane
' and Synchronize use it. Synchronize also turns the merged results into notes on the device
' drive, grouped by date under theater folders, movie folders or both.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.ComponentModel
Imports System.Web


Partial Public Class MoviesTribute

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    AfterInitialize()
  End Sub

  ''' <summary>
  ''' Looks up the user-facing message strings, such as the download, preview and confirm texts,
  ''' from the resource set embedded in this assembly.
  ''' </summary>
  Private textRes As Resources.ResourceManager = New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.MoviesTributePlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)
  ''' <summary>
  ''' Full path of the XML file holding the theater list; AfterInitialize sets it, and Save writes
  ''' to it.
  ''' </summary>
  Private dbFile As String
  ''' <summary>
  ''' The theater list. Table 0 is the only table used, so every lookup depends on this class having
  ''' created or loaded it first.
  ''' </summary>
  Private ds As DataSet
  ''' <summary>
  ''' Holds a single "showtimes" table. AfterInitialize gives it the empty column layout that
  ''' GetMovieInfo clones, and Synchronize reuses it to collect merged results.
  ''' </summary>
  Private showtimeDS As DataSet

  'This is were you can perform initialization operations that are not device specific.
  'AfterInitialize is called immediately after the constructor so you can perform
  'the same sort of operations as you would in the constructor.
  Public Sub AfterInitialize()
    ' Must run before anything reads ds. The Load handler and the overridden plugin methods all
    ' index ds.Tables(0) without checking.
    ds = New DataSet
    Dim dt As DataTable

    ' Reading the stored file with ReadSchema keeps the typed columns, so "id" stays an integer
    ' and "sync" stays a boolean.
    dbFile = DataPath & "\Showtimes Tribute.xml"
    If System.IO.File.Exists(dbFile) Then
      ds.ReadXml(dbFile, XmlReadMode.ReadSchema)
      UpgradeData()
    Else
      dt = New DataTable("v" & Me.ProductVersion.Replace(".", "_"))
      dt.Columns.Add(New DataColumn("id", Type.GetType("System.Int32")))
      dt.Columns.Add(New DataColumn("sync", Type.GetType("System.Boolean")))
      dt.Columns.Add(New DataColumn("code", Type.GetType("System.String")))
      dt.Columns.Add(New DataColumn("name", Type.GetType("System.String")))
      dt.Columns.Add(New DataColumn("province", Type.GetType("System.String")))
      dt.Columns.Add(New DataColumn("city", Type.GetType("System.String")))
      ds.Tables.Add(dt)
    End If

    ' Only the column layout matters here. GetMovieInfo clones this table's structure so that
    ' every result table has identical columns for Merge.
    showtimeDS = New DataSet
    Dim showtimeDT As Object = New DataTable

    showtimeDT = showtimeDS.Tables.Add("showtimes")
    showtimeDT.Columns.Add("theaterid", Type.GetType("System.String"))
    showtimeDT.Columns.Add("date", Type.GetType("System.DateTime"))
    showtimeDT.Columns.Add("moviename", Type.GetType("System.String"))
    showtimeDT.Columns.Add("rating", Type.GetType("System.String"))
    showtimeDT.Columns.Add("showtimes", Type.GetType("System.String"))
  End Sub

  Private Sub UpgradeData()
    ' Renames the loaded table when the stored name came from another product version, for example
    ' "v1_0_0_0" to "v1_2_0_0", then saves. A matching name means no write occurs.
    Dim TableName As String = "v" & Me.ProductVersion.Replace(".", "_")

    If ds.Tables(0).TableName <> TableName Then
      ds.Tables(0).TableName = TableName
      Save()
    End If
  End Sub

  ''' <summary>
  ''' Removes the whole showtimes notes folder from the device by calling RemoveAllData.
  ''' </summary>
  Public Overrides Sub RemoveDataFromiPod()
    RemoveAllData()
  End Sub

  Private Sub MoviesTribute_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    RefreshData()
    FillDates()
  End Sub

  ''' <summary>
  ''' Rebuilds the theater list view from table 0. The item text is blank, and subitems 1 to 5 hold
  ''' id, code, name, province and city; other handlers read these positions by index.
  ''' </summary>
  Private Sub RefreshData()
    Dim lvi As ListViewItem
    Dim bAlt As Boolean = False
    Dim dr As DataRow

    lvwItems.Items.Clear()

    For Each dr In ds.Tables(0).Rows
      lvi = New ListViewItem("")
      lvi.SubItems.Add(dr("id").ToString)
      lvi.SubItems.Add(dr("code").ToString)
      lvi.SubItems.Add(dr("name").ToString)
      lvi.SubItems.Add(dr("province").ToString)
      lvi.SubItems.Add(dr("city").ToString())
      lvi.Checked = Convert.ToBoolean(dr("sync"))
      ' Alternates a light tint and white row by row, so that rows 1, 3 and 5 are white and rows
      ' 2, 4 and 6 are tinted.
      If bAlt Then
        lvi.BackColor = Drawing.Color.FromArgb(&HED, &HF3, &HFE)
      Else
        lvi.BackColor = Drawing.Color.White
      End If
      bAlt = Not bAlt
      lvi.UseItemStyleForSubItems = True
      lvwItems.Items.Add(lvi)
    Next
  End Sub

  ''' <summary>
  ''' Writes the schema along with the data so that a later ReadXml with ReadSchema restores the
  ''' same column types.
  ''' </summary>
  Private Sub Save() ' Save info to XML file
    ds.WriteXml(dbFile, XmlWriteMode.WriteSchema)
  End Sub


  ' Parameters:
  '   none
  ' Returns:
  '   Nothing
  ' Purpose:
  '   Called when the user clicks the add button
  Public Overrides Sub AddButtonClicked()
    Dim d As New SearchParameters
    Dim City As String
    Dim Province As String

    If d.ShowDialog() = DialogResult.OK Then
      Province = d.Province
      City = d.City

      ' DoEvents lets the message window paint before the TheaterList constructor, which may block
      ' while it downloads.
      OnMessageStart(textRes.GetString("MSG_DOWNLOADING"), textRes.GetString("MSG_DL_THEATER_INFO"), False)

      Application.DoEvents()
      Dim b As New TheaterList(Province, City)

      OnMessageStop()

      If b.ShowDialog() = DialogResult.OK Then
        Dim dt As DataTable = b.GetTheaterTable
        Dim dr As DataRow
        Dim i As Integer = 0
        Dim rows() As DataRow
        Dim drNew As DataRow

        ' New ids continue from the current highest. If the largest id is 5 and two theaters are
        ' picked, they get 6 and 7; an empty table starts at 1.
        rows = ds.Tables(0).Select("", "id DESC")
        If rows.Length > 0 Then
          i = Convert.ToInt32(rows(0)(0))
        End If
        ' Each chosen theater is stored with the province and city typed in the search dialog, not
        ' values from the downloaded row, and it starts out checked for sync.
        For Each dr In dt.Rows
          i += 1
          drNew = ds.Tables(0).NewRow
          drNew("id") = i
          drNew("code") = dr("code").ToString
          drNew("name") = dr("name").ToString
          drNew("province") = Province
          drNew("city") = City
          drNew("sync") = True
          ds.Tables(0).Rows.Add(drNew)
          Save()
          RefreshData()
        Next dr
      End If
      b.Dispose()
    End If
    d.Dispose()
  End Sub

  ' Parameters:
  '   none
  ' Returns:
  '   Nothing
  ' Purpose:
  '   Called when the user clicks the remove button
  Public Overrides Sub RemoveButtonClicked()
    ' Only the first selected row is acted on. Its subitem 1 is the numeric id, which is matched
    ' against the "id" column.
    If lvwItems.SelectedItems.Count > 0 Then
      Dim code As Integer
      Dim rows() As DataRow

      code = Integer.Parse(lvwItems.SelectedItems(0).SubItems(1).Text)

      rows = ds.Tables(0).Select("id = " & code.ToString)
      If rows.Length > 0 Then
        If MessageBox.Show(String.Format(textRes.GetString("MSG_CONFIRM_REMOVE"), rows(0)("name").ToString), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          ' AcceptChanges turns the deletion into a physical removal, so the row disappears before
          ' the table is written out and listed again.
          rows(0).Delete()
          ds.Tables(0).AcceptChanges()
          Save()
          RefreshData()
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' ItemCheck fires before the checkbox changes, so e.NewValue rather than the item's Checked
  ''' state carries the new sync value, which is saved at once.
  ''' </summary>
  Private Sub lvwItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwItems.ItemCheck
    Dim code As Integer
    Dim rows() As DataRow

    ' Looks the row up by the id in subitem 1. A list item with no matching row changes nothing.
    code = Integer.Parse(lvwItems.Items(e.Index).SubItems(1).Text)

    rows = ds.Tables(0).Select("id = " & code.ToString)
    If rows.Length > 0 Then
      rows(0)("sync") = e.NewValue
      Save()
    End If
  End Sub

  ''' <summary>
  ''' Returns a fresh settings control on each call.
  ''' </summary>
  Public Overrides Function GetSettingsControl() As PluginSettingsControl
    Dim ctl As Settings
    ctl = New Settings
    Return ctl
  End Function

  Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
    Utilities.ResizeLastListViewColumn(lvwItems)
  End Sub

  Private Sub lvwPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPreview.Resize
    Utilities.ResizeLastListViewColumn(lvwPreview)
  End Sub

  ''' <summary>
  ''' Removes the whole "Showtimes - Tribute" notes folder from the device drive.
  ''' </summary>
  Private Sub RemoveAllData()
    Note.DeleteNoteDirectory(Me.iPodDrive, "Showtimes - Tribute")
  End Sub

  Private Sub lstDates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDates.SelectedIndexChanged
    DisplayPreview()
  End Sub

  Private Sub lvwItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.SelectedIndexChanged
    DisplayPreview()
  End Sub

  ''' <summary>
  ''' Rebuilds the date list so that a changed "Days" setting takes effect.
  ''' </summary>
  Public Overrides Sub SettingsChanged()
    FillDates()
  End Sub

  Private Sub FillDates()
    Dim SettingsDB As New SettingsDB
    ' The day count comes from settings and defaults to 7. With 3, the list shows today, tomorrow
    ' and the day after; with 0 or less, it stays empty.
    Dim days As Integer = Convert.ToInt32(SettingsDB.GetSetting("Movies - Tribute", "Days", "7"))
    Dim intCounter As Integer
    Dim dtNow As DateTime = DateTime.Today

    lstDates.Items.Clear()
    For intCounter = 1 To days
      lstDates.Items.Add(dtNow.AddDays(intCounter - 1).ToShortDateString)
    Next
  End Sub

  ''' <summary>
  ''' Fills the preview for one day at one theater. It does nothing unless the preview is shown, a
  ''' date is selected and a theater row is selected.
  ''' </summary>
  Private Sub DisplayPreview()
    Try

      If Me.ShowPreview Then
        lvwPreview.Items.Clear()
        If Not lstDates.SelectedItem Is Nothing Then
          If lvwItems.SelectedItems.Count > 0 Then
            OnMessageStart(textRes.GetString("MSG_PREVIEW"), textRes.GetString("MSG_PREVIEW"), False)
            Cursor.Current = Cursors.WaitCursor
            ' The list holds short date strings made by FillDates, so converting them back in the
            ' same culture gives the chosen day.
            Dim StartDate As DateTime = Convert.ToDateTime(lstDates.SelectedItem)
            Dim TheaterCode As String
            Dim TheaterName As String
            Dim TheaterProvince As String
            Dim TheaterCity As String
            Dim dt As DataTable

            ' Reads the theater's details from subitems 2 to 5 in the layout built by RefreshData.
            TheaterCode = lvwItems.SelectedItems(0).SubItems(2).Text
            TheaterName = lvwItems.SelectedItems(0).SubItems(3).Text
            TheaterProvince = lvwItems.SelectedItems(0).SubItems(4).Text
            TheaterCity = lvwItems.SelectedItems(0).SubItems(5).Text

            ' Fetches only the selected day (Days = 1), always from the network, so each selection
            ' change causes a download.
            dt = GetMovieInfo(TheaterProvince, TheaterCity, TheaterCode, TheaterName, StartDate, 1)

            For Each dr As DataRow In dt.Rows
              Dim lvi As ListViewItem

              lvi = New ListViewItem(dr("moviename").ToString)
              lvi.SubItems.Add(dr("rating").ToString())
              lvi.SubItems.Add(dr("showtimes").ToString())

              lvwPreview.Items.Add(lvi)
            Next dr

          End If
        End If
      End If

    Catch ex As Exception
      LogFile.WriteLog("MoviesTributePlugin.MoviesTribute.DisplayPreview", ex.Message, True, True)
    Finally
      ' Runs on every path, including errors and the skipped branches, so the cursor and the
      ' message window are always reset.
      Cursor.Current = Cursors.Default
      OnMessageStop()
    End Try
  End Sub

  ''' <summary>
  ''' Downloads one results page per day, starting from StartDate, and scrapes every movie title,
  ''' rating and showtime string into rows tagged with the theater code and date. Errors are logged
  ''' and skipped, so the returned table may be partial or empty but is never Nothing.
  ''' </summary>
  Private Function GetMovieInfo(ByVal TheaterProvince As String, ByVal TheaterCity As String, ByVal TheaterCode As String, ByVal TheaterName As String, ByVal StartDate As DateTime, ByVal Days As Integer) As DataTable
    Dim inet As New Internet()
    ' Clone copies only the columns, so the result starts empty but has the same layout as the
    ' showtimes table, which Merge needs.
    Dim dt As DataTable = showtimeDS.Tables(0).Clone

    Try
      Dim counter As Integer
      ' The search mode is "3" when a city is given and "1" when the encoded city is empty, so the
      ' query can search by province alone.
      Dim caseTypes As String = "3"
      Dim city As String = HttpUtility.UrlEncode(TheaterCity.Replace("'", "''"))
      Dim html As String
      Dim TheaterListUrl As String
      Dim NewDate As DateTime

      If city Is Nothing OrElse city = "" Then
        caseTypes = "1"
      End If
      For counter = 0 To Days - 1
        NewDate = StartDate.Date.AddDays(counter)
        ' The date is formatted with the invariant culture as month/day/year, so the query does
        ' not change with the user's regional settings.
        TheaterListUrl = "http://tribute.ca/showtimes/fullSearchAction.asp?caseTypes=" & caseTypes & "&province=" & TheaterProvince.ToString & "&city=" & city & "&theatre=" & HttpUtility.UrlEncode(TheaterName.Replace("'", "''")) & "&movies=NA&dates=" & NewDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        html = inet.WebDownloadToString(TheaterListUrl)
        ' WebDownloadToString reports failure as text starting with "ERROR:". Such pages are
        ' logged and that day is skipped.
        If Not html.StartsWith("ERROR:") Then
          If html.IndexOf("No results for the selected") = -1 Then
            Dim pos As Integer
            Dim start As Integer
            Dim finish As Integer
            Dim MovieName As String
            Dim Rating As String
            Dim ShowTimes As String
            Dim dr As DataRow

            pos = 0
            ' Each pass finds the next title link after pos. When none remains, pos becomes -1 and
            ' the loop ends.
            Do
              Try

                pos = html.IndexOf("<A class=""MovieTitle""", pos + 1)
                If pos > -1 Then
                  start = html.IndexOf(">", pos)
                  finish = html.IndexOf("</A>", start)
                  MovieName = html.Substring(start + 1, finish - start - 1).Replace(vbCr, "").Replace(vbLf, "").Trim
                  ' The rating is the text inside the first bracket or parenthesis after the
                  ' title, and the showtimes run up to the next closing tag. For example,
                  ' "Title</A> (PG) 1:00&nbsp;4:00</" gives "PG" and "1:00 4:00".
                  start = html.IndexOfAny(New Char() {"["c, "("c}, finish)
                  finish = html.IndexOfAny(New Char() {"]"c, ")"c}, start)
                  Rating = html.Substring(start + 1, finish - start - 1).Replace(vbCr, "").Replace(vbLf, "").Trim
                  start = finish + 1
                  finish = html.IndexOf("</", start)
                  ShowTimes = html.Substring(start, finish - start).Replace("&nbsp;", " ").Replace(vbCr, "").Replace(vbLf, "").Trim
                  dr = dt.NewRow
                  dr("theaterid") = TheaterCode
                  dr("date") = NewDate
                  dr("moviename") = MovieName
                  dr("rating") = Rating
                  dr("showtimes") = ShowTimes

                  dt.Rows.Add(dr)
                End If

              Catch ex As Exception
                ' A malformed entry throws inside Substring. The error is logged, and pos has
                ' already moved past that title, so parsing goes on with the next one.
                LogFile.WriteLog("ShowtimesTributePlugin.ShowtimesTribute.Sync", ex.Message, True, True)
              End Try
            Loop While pos > -1
          End If
        Else
          LogFile.WriteLog("ShowtimesTributePlugin.ShowtimesTribute.Sync", "Web Download Error:" & vbNewLine & html, True, True)
        End If
      Next counter

    Catch ex As Exception
      LogFile.WriteLog("ShowtimesTribute.Sync", ex.Message, True, True)
    End Try

    Return dt
  End Function

  ''' <summary>
  ''' Counts the checked theaters for the progress bar, then downloads the configured number of days
  ''' for each one and merges the results. Unless cancelled, it then replaces the notes folder on
  ''' the device with one note per movie showing, in the layout chosen by the "Orgnization" setting.
  ''' </summary>
  Public Overrides Sub Synchronize()
    Dim SettingsDB As New SettingsDB
    Dim inet As New Internet()
    ' The organization setting is "B" for both layouts, "T" for by theater only, or "M" for by
    ' movie only. Any other value writes no notes.
    Dim org As String = SettingsDB.GetSetting("Movies - Tribute", "Orgnization", "B").ToUpper
    Dim days As Integer = Convert.ToInt32(SettingsDB.GetSetting("Movies - Tribute", "Days", "7"))

    Dim intCount As Integer = 0
    Dim intTotal As Integer = 0

    Try
      ' Do work to download information using an Internet object
      ' Call ProgressStart to display a progress form

      Dim drTheater As DataRow
      Dim dt As DataTable
      Dim dr As DataRow
      Dim drCity As DataRow
      Dim rows() As DataRow
      Dim TheaterName As String
      Dim Theaterprov As String
      Dim TheaterCity As String
      Dim TitlePath As String
      Dim DetailsText As String
      Dim i As Integer
      Dim Path As String
      Dim sbDetails As System.Text.StringBuilder

      Try
        ' Cloning resets the collected results to an empty table with the same columns, which
        ' drops the rows left over from the previous sync.
        showtimeDS = showtimeDS.Clone()

        ' The first pass only counts the checked rows, so the progress maximum matches the updates
        ' made in the second pass.
        For Each drTheater In ds.Tables(0).Rows
          If Convert.ToBoolean(drTheater("sync")) Then intTotal += 1
        Next drTheater

        OnProgressStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_SYNC_SHOWTIMES"), 0, intTotal, intCount, True)
        For Each drTheater In ds.Tables(0).Rows
          If Not ProgressCancelled Then
            If Convert.ToBoolean(drTheater("sync")) Then
              intCount += 1
              ' Update the progress dialog with the name of whatever is being downloaded.
              OnProgressUpdate(textRes.GetString("MSG_SYNC_SHOWTIMES") & Environment.NewLine & drTheater("name").ToString, intCount)
              dt = GetMovieInfo(drTheater("province").ToString, drTheater("city").ToString, drTheater("code").ToString, drTheater("name").ToString, DateTime.Today, days)
              ' Merge appends each theater's rows into the single showtimes table that the
              ' note-writing step walks through.
              showtimeDS.Merge(dt)
            End If
          End If
        Next drTheater

        If Not ProgressCancelled Then
          ' The download was complete.
          ' Perform any post download operations

          ' Copy the information to the iPod as notes.
          Note.DeleteNoteDirectory(Me.iPodDrive, "Showtimes - Tribute")
          ' The existing notes folder is deleted before this loop, so the device ends up holding
          ' only this sync's results. Each showtime row is joined back to its theater through the
          ' stored code.
          For Each dr In showtimeDS.Tables(0).Rows
            rows = ds.Tables(0).Select("code = '" & dr("theaterid").ToString.Replace("'", "''") & "'")
            If rows.GetLength(0) > 0 Then
              TheaterName = rows(0)("name").ToString
              Theaterprov = rows(0)("province").ToString
              TheaterCity = ""
              If Not rows(0)("city") Is Nothing Then
                TheaterCity = rows(0)("city").ToString
              End If
              ' Pass 0 writes the by-theater note and pass 1 the by-movie note. Under "B" both are
              ' written into separate subfolders; under "T" or "M" only one is written, directly
              ' in the date folder.
              For i = 0 To 1
                If org = "B" OrElse (org = "T" AndAlso i = 0) OrElse (org = "M" AndAlso i = 1) Then
                  If i = 0 Then
                    If org = "B" Then
                      Path = "\By Theatre\"
                    Else
                      Path = "\"
                    End If
                    ' Slashes in the short date become dashes so that the date forms a single
                    ' folder name, followed by the subfolder and the theater name.
                    TitlePath = CDate(dr("date")).ToShortDateString.Replace("\", "-").Replace("/", "-") & Path & TheaterName
                    DetailsText = dr("moviename").ToString
                  Else
                    If org = "B" Then
                      Path = "\By Movie\"
                    Else
                      Path = "\"
                    End If
                    TitlePath = CDate(dr("date")).ToShortDateString.Replace("\", "-").Replace("/", "-") & Path & dr("moviename").ToString
                    DetailsText = TheaterName
                  End If
                  ' Removes any characters the file system cannot accept from the combined path.
                  TitlePath = Utilities.MakeValidFileSystemName(TitlePath, True)

                  ' The note body always lists date, theater, province, movie, rating and
                  ' showtimes; the city line appears only when the city is not empty.
                  sbDetails = New System.Text.StringBuilder
                  sbDetails.Append("Date:     " & CDate(dr("date")).ToShortDateString & Environment.NewLine & Environment.NewLine)
                  sbDetails.Append("Theatre:  " & TheaterName & Environment.NewLine & Environment.NewLine)
                  sbDetails.Append("Province: " & Theaterprov & Environment.NewLine & Environment.NewLine)
                  If TheaterCity.Length > 0 Then
                    sbDetails.Append("City:     " & TheaterCity & Environment.NewLine & Environment.NewLine)
                  End If
                  sbDetails.Append("Movie:    " & dr("moviename").ToString & Environment.NewLine & Environment.NewLine)
                  sbDetails.Append("Rating:   " & dr("rating").ToString & Environment.NewLine & Environment.NewLine)
                  sbDetails.Append("Showtime: " & dr("showtimes").ToString & Environment.NewLine & Environment.NewLine)

                  ' The note title is the other side of the pairing: the movie name in a theater
                  ' folder, or the theater name in a movie folder.
                  Note.TransferNoteToiPod(Me.iPodDrive, DetailsText, sbDetails.ToString, "Showtimes - Tribute\" & TitlePath)
                End If
              Next i
            End If
          Next dr
        End If

      Catch ex As Exception
        LogFile.WriteLog("ShowtimesTribute.Sync", ex.Message, True, True)
      End Try

    Finally
      ' Be sure to call ProgressStop to close the progress form
      OnProgressStop()
    End Try
  End Sub

  ''' <summary>
  ''' Hiding the preview hides the date list, the preview list and the splitter, and lets the
  ''' theater list fill the whole area. Showing it docks the theater list to the top again.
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
