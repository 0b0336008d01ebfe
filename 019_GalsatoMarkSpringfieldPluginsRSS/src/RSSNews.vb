' Keeps a list of RSS feeds in an XML DataSet file, shows the feeds in a checkable list view, and
' writes new feed items as text notes onto the player drive during a synchronize. A second XML
' DataSet records items already transferred, keyed by feed id, publish date and title. GetRSSFeed
' skips items found in that history and marks them found. Synchronize adds history rows for the
' items it transfers, then deletes unmarked rows before saving. The constructor loads both
' DataSets through AfterInitialize, so every other member relies on Tables(0) existing, and each
' handler that changes the feed table calls Save and then RefreshData.
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.Text


Public Class RSSNews
    Inherits Libraries.PluginLibrary.InternetPlugin

#Region "Variables"
    ''' <summary>
    ''' Looks up localized message strings by key, such as ERR_WEB_URL or MSG_SYNC, from the
    ''' resource set embedded in this assembly.
    ''' </summary>
    Private textRes As New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.RSSNewsPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' Path of the feed list file under DataPath. It is set once in AfterInitialize and reused by
    ''' every Save.
    ''' </summary>
    Private dbFile As String
    ''' <summary>
    ''' Feed list, one row per feed in Tables(0). The id column is the key that the list view shows
    ''' in sub item 1 and that history rows store as feedid.
    ''' </summary>
    Private ds As DataSet

    ''' <summary>
    ''' Path of the transfer history file. SaveHistory overwrites it at the end of each Synchronize.
    ''' </summary>
    Private dbFileHistory As String
    ''' <summary>
    ''' One row per item already written to the player. The found column only matters within one
    ''' session, where it decides which rows survive the prune in Synchronize.
    ''' </summary>
    Private dsHistory As DataSet

    ''' <summary>
    ''' Set by GetRSSFeed when the last download or parse of a feed ended with an error.
    ''' </summary>
    Private blnFeedFailed As Boolean
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Both data files are read here, before the form's Load event runs RefreshData to fill the
    ''' list view from the feed table.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AfterInitialize()

    End Sub
#End Region

#Region "Initializers"
    ''' <summary>
    ''' Set up the feed and history data
    ''' </summary>
    Private Sub AfterInitialize()
        Dim dt As DataTable
        Dim drHistory As DataRow

        ds = New DataSet
        dbFile = DataPath & "\RSS News.xml"
        If System.IO.File.Exists(dbFile) Then
            ' ReadSchema restores the column types that Save writes with WriteSchema, so id comes
            ' back as Int32 and sync as Boolean rather than as text.
            ds.ReadXml(dbFile, XmlReadMode.ReadSchema)

            ' A file saved under another product version gets its table renamed and rewritten once
            ' here.
            UpgradeData()
        Else
            dt = New DataTable("v" & Me.ProductVersion.Replace(".", "_"))
            dt.Columns.Add(New DataColumn("id", Type.GetType("System.Int32")))
            dt.Columns.Add(New DataColumn("sync", Type.GetType("System.Boolean"))) ' Whether or not to sync the feed
            dt.Columns.Add(New DataColumn("description", Type.GetType("System.String"))) ' The name of the feed, also used as the folder name
            dt.Columns.Add(New DataColumn("url", Type.GetType("System.String"))) ' The URL we use to download the feed
            ' When True, Synchronize also downloads the item's linked page and appends its text to
            ' the note.
            dt.Columns.Add(New DataColumn("getfullstory", Type.GetType("System.Boolean")))
            ds.Tables.Add(dt)

        End If

        ' History of News items synced to the iPod
        dsHistory = New DataSet
        dbFileHistory = DataPath & "\RSS News History.xml"
        If System.IO.File.Exists(dbFileHistory) Then
            dsHistory.ReadXml(dbFileHistory, XmlReadMode.ReadSchema)

            UpgradeDataHistory()

            ' Every history row starts the session unmarked. GetRSSFeed and Synchronize set found
            ' back to True, and Synchronize deletes the rows still False, except for feeds it did
            ' not fully read, before saving.
            For Each drHistory In dsHistory.Tables(0).Rows
                drHistory("found") = False
            Next
        Else
            dt = New DataTable("v" & Me.ProductVersion.Replace(".", "_"))
            dt.Columns.Add(New DataColumn("feedid", Type.GetType("System.Int32")))
            ' Holds DateTime.MinValue when the feed's date could not be parsed, and GetRSSFeed
            ' then matches such items by title alone.
            dt.Columns.Add(New DataColumn("pubdate", Type.GetType("System.DateTime")))
            dt.Columns.Add(New DataColumn("title", Type.GetType("System.String")))
            ' Set back to True by GetRSSFeed when the item is seen again, and set True on new
            ' rows, so that Synchronize can prune the rows left False.
            dt.Columns.Add(New DataColumn("found", Type.GetType("System.Boolean")))
            dsHistory.Tables.Add(dt)
        End If

    End Sub
#End Region

#Region "Upgrade"

    ''' <summary>
    ''' Upgrade from one version of the plugin to the next.
    ''' </summary>
    Private Sub UpgradeData()
        ' Uses the same naming rule as AfterInitialize. Only the table name changes, and the
        ' columns are left as read, so the rename and save happen once per version change.
        Dim strVersion As String = "v" & Me.ProductVersion.Replace(".", "_")
        If ds.Tables(0).TableName <> strVersion Then
            ' Only set this once. It will get saved at Save()
            ds.Tables(0).TableName = strVersion

            ' Save the upgraded data
            Save()
        End If
    End Sub

    ''' <summary>
    ''' Upgrade from one version of the plugin to the next.
    ''' </summary>
    Private Sub UpgradeDataHistory()
        Dim strVersion As String = "v" & Me.ProductVersion.Replace(".", "_")
        ' Mirrors UpgradeData for the history table, so both files carry the same version name.
        If dsHistory.Tables(0).TableName <> strVersion Then
            ' Only set this once. It will get saved at SaveHistory()
            dsHistory.Tables(0).TableName = strVersion

            ' Save the upgraded data
            SaveHistory()
        End If
    End Sub

#End Region

#Region "Load & Save"

    Private Sub Save()
        ' Rewrites the whole file, with the schema embedded, so that ReadXml with ReadSchema can
        ' restore the column types.
        ds.WriteXml(dbFile, XmlWriteMode.WriteSchema)
    End Sub

    Private Sub SaveHistory()
        dsHistory.WriteXml(dbFileHistory, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Rebuilds the list view in table row order. The item text is left blank for the check box,
    ''' and the sub items are 1 id, 2 description, 3 url and 4 getfullstory. Edit, Remove, ItemCheck
    ''' and DisplayPreview read the id and URL back by these positions, so the order must not
    ''' change.
    ''' </summary>
    Private Sub RefreshData()
        Dim lviFeed As ListViewItem
        Dim drFeed As DataRow
        Dim b As Boolean = False

        ' Blank the listview
        lvwFeeds.Items.Clear()

        ' Load each item into the listview
        For Each drFeed In ds.Tables(0).Rows
            lviFeed = New ListViewItem("")
            lviFeed.SubItems.Add(drFeed("id"))
            lviFeed.SubItems.Add(drFeed("description").ToString)
            lviFeed.SubItems.Add(drFeed("url").ToString)
            lviFeed.SubItems.Add(drFeed("getfullstory"))

            lviFeed.Checked = Convert.ToBoolean(drFeed("sync"))

            ' Alternates the row shading. The first, third and fifth rows are white, and the
            ' second, fourth and sixth are light blue.
            If b = True Then
                lviFeed.BackColor = Color.FromArgb(237, 243, 254)
            Else
                lviFeed.BackColor = Color.White
            End If
            b = Not b

            lviFeed.UseItemStyleForSubItems = True

            lvwFeeds.Items.Add(lviFeed)
        Next

    End Sub

#End Region

#Region "RSS Utilities"

    ''' <summary>
    ''' Get a collection of items from an RSS feed
    ''' </summary>
    ''' <param name="rssURL"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Needed to use an XmlTextReader here to get around a stupid bug in the XmlDataDocument
    ''' See http://support.microsoft.com/kb/910349/en-us
    ''' </remarks>
    Public Function GetRSSFeed(ByVal rssURL As String, ByVal FeedId As Integer) As DataTable
        ' Streams the feed with an XmlTextReader, holding the latest text of each known element in
        ' locals, and builds a row at each closing item tag unless history already holds that
        ' item. Callers read blnFeedFailed right after the call, because an empty table can mean
        ' either nothing new or a failure.
        Dim dt As DataTable
        ' Cleared at the start of each call, so the flag that Synchronize reads reflects only this
        ' feed.
        blnFeedFailed = False

        Try
            dt = New DataTable
            ' These are the returned columns. Only items not already in the history table get a
            ' row here.
            dt.Columns.Add("publisheddate", Type.GetType("System.DateTime"))
            dt.Columns.Add("author", Type.GetType("System.String"))
            dt.Columns.Add("title", Type.GetType("System.String"))
            dt.Columns.Add("link", Type.GetType("System.String"))
            dt.Columns.Add("description", Type.GetType("System.String"))
            dt.Columns.Add("enclosureURL", Type.GetType("System.String"))
            dt.Columns.Add("enclosureLength", Type.GetType("System.String"))
            dt.Columns.Add("enclosureType", Type.GetType("System.String"))

            ' Variable to hold each separate node in the RSS feed.
            Dim Title As String = Nothing
            Dim Author As String = Nothing
            Dim Link As String = Nothing
            Dim Description As String = Nothing
            Dim objReader As XmlTextReader
            Dim encLink As String = Nothing
            Dim encLength As String = Nothing
            Dim encType As String = Nothing
            ' Nothing for a DateTime is DateTime.MinValue, the same marker used for an unparsed
            ' date. A feed with no pubDate elements is therefore matched against history by title
            ' only.
            Dim dtePubDate As DateTime = Nothing
            Dim i As Integer

            objReader = Nothing
            Try
                ' Instantiate the reader object
                objReader = New XmlTextReader(rssURL)
                ' With no resolver, the reader does not fetch external resources such as a DTD
                ' that the feed refers to.
                objReader.XmlResolver = Nothing

                ' Build a row for each news item
                Do While (objReader.Read())
                    ' Looks for the lowest-level nodes in the RSS feed. (Title, Author, etc.)
                    If objReader.NodeType = XmlNodeType.Element Then
                        ' These are the nodes that Loop will look for.
                        Dim Node As String = objReader.Name.ToLower()

                        Select Case Node
                            Case "title"
                                ' ReadString returns the element's text content. The channel's own
                                ' title is also read here, and the first item's title then
                                ' replaces it before that item closes.
                                Title = objReader.ReadString
                            Case "author"
                                Author = objReader.ReadString
                            Case "link"
                                Link = objReader.ReadString
                            Case "description"
                                Description = objReader.ReadString

                                ' A 400-character summary becomes its first 250 characters plus
                                ' "...", which is 253 characters in all.
                                If Description.Length > 250 Then Description = Description.Substring(0, 250) & "..."
                            Case "enclosure"
                                ' Enclosure data lives in attributes rather than content. Each
                                ' attribute is visited by index and matched by its lowercased
                                ' name.
                                If objReader.HasAttributes Then
                                    For i = 0 To objReader.AttributeCount - 1
                                        objReader.MoveToAttribute(i)
                                        Dim attName As String = objReader.Name.ToLower

                                        Select Case attName
                                            Case "url"
                                                encLink = objReader.Value
                                            Case "length"
                                                encLength = objReader.Value
                                            Case "type"
                                                encType = objReader.Value
                                        End Select
                                    Next i
                                End If
                            Case "pubdate"
                                Dim strDate As String = objReader.ReadString
                                Try
                                    ' Convert.ToDateTime follows the current culture, and dates
                                    ' ending in a numeric offset often fail here and fall into the
                                    ' retry below.
                                    dtePubDate = Convert.ToDateTime(strDate)
                                Catch ex As Exception
                                    ' Replace the time zone at the end with GMT and try again.
                                    Try
                                        Dim str As String = strDate
                                        ' Drops the last five characters and appends GMT. A value
                                        ' ending in " -0500" becomes one ending in " GMT", so the
                                        ' offset is discarded rather than applied.
                                        str = str.Substring(0, str.Length - 5)
                                        str += "GMT"
                                        dtePubDate = DateTime.Parse(str)
                                    Catch ex2 As Exception
                                        ' MinValue marks an unknown date. The preview then shows
                                        ' "(unknown)", and the history lookup uses the title
                                        ' alone.
                                        dtePubDate = DateTime.MinValue
                                    End Try
                                End Try
                        End Select
                    End If

                    ' When it hits the End element of an Item, record the values 
                    'into a datarow.
                    If objReader.NodeType = XmlNodeType.EndElement Then
                        ' Looks for the end of an Item node.
                        If objReader.Name.ToLower = "item" Then
                            Dim lstDataRow() As DataRow
                            ' Duplicate test against history: same feed id and title, plus the
                            ' same publish date when one was parsed.
                            If dtePubDate = DateTime.MinValue Then
                                ' Single quotes are doubled for the filter expression, so the
                                ' title It's becomes 'It''s'.
                                lstDataRow = dsHistory.Tables(0).Select("feedid = " & FeedId.ToString & " AND title = '" & Title.Replace("'", "''") & "'")
                            Else
                                ' DataTable filter date literals sit between # signs in
                                ' month/day/year form. Formatting with the invariant culture keeps
                                ' the lookup independent of the user's locale, and the format
                                ' compares to whole seconds.
                                lstDataRow = dsHistory.Tables(0).Select("feedid = " & FeedId.ToString & " AND pubdate = #" & dtePubDate.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND title = '" & Title.Replace("'", "''") & "'")
                            End If
                            ' With no match, the item is new and gets a row. With a match, the
                            ' history row is only flagged found, so the prune in Synchronize keeps
                            ' it.
                            If lstDataRow.Length = 0 Then
                                Dim dr As DataRow = dt.NewRow()

                                dr("title") = Title
                                dr("author") = Author
                                dr("link") = Link

                                If Description IsNot Nothing AndAlso Description.Length > 0 Then
                                    ' Line breaks are flattened to spaces, so the summary stays
                                    ' one paragraph in the note.
                                    dr("description") = Description.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
                                Else
                                    ' An empty or missing summary falls back to the title, so the
                                    ' note body is never blank.
                                    dr("description") = Title
                                End If

                                dr("enclosureURL") = encLink
                                dr("enclosureLength") = encLength
                                dr("enclosureType") = encType
                                dr("publisheddate") = dtePubDate

                                dt.Rows.Add(dr)
                            Else
                                ' Already synced
                                lstDataRow(0)("found") = True
                            End If
                        End If
                    End If

                Loop
            Catch e As WebException
                ' The failure flag makes Synchronize keep this feed's history. Any rows built
                ' before the error are still returned.
                blnFeedFailed = True
                MessageBox.Show(String.Format(textRes.GetString("ERR_WEB_URL"), rssURL), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch e As Exception
                blnFeedFailed = True
                MessageBox.Show(e.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                ' Close the reader
                objReader.Close()
            End Try
        Catch ex As Exception
            ' This outer handler also catches anything the inner Finally raises, marks the feed
            ' failed, and only writes to the debug output.
            blnFeedFailed = True
            Debug.WriteLine(ex.Message)
        End Try

        Return dt
    End Function
#End Region

#Region "Form"

    Private Sub RSSNews_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshData()
    End Sub

#End Region

#Region "Event Handlers"
    Private Sub lvwFeeds_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFeeds.Resize
        ' Keeps the last column stretched to the list's new width.
        Utilities.ResizeLastListViewColumn(lvwFeeds)
    End Sub
    Private Sub lvwNews_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwNews.Resize
        Utilities.ResizeLastListViewColumn(lvwNews)
    End Sub
#End Region

#Region "Menu Handlers"
    ''' <summary>
    ''' Finds the row by the id in sub item 1 of the first selected item. The dialog's values are
    ''' written straight into that DataRow only on OK, and the dialog is disposed either way.
    ''' </summary>
    Public Overrides Sub EditButtonClicked()
        Dim objEdit As Edit
        Dim lstDataRow() As DataRow
        Dim drFeed As DataRow
        Dim ID As Integer

        If lvwFeeds.SelectedItems.Count > 0 Then
            ' Get the data to edit
            ID = Int32.Parse(lvwFeeds.SelectedItems.Item(0).SubItems(1).Text)
            ' The list view holds copies of the values, so the DataRow must be fetched from the
            ' table before it is changed.
            lstDataRow = ds.Tables(0).Select("id = " & ID.ToString)

            If lstDataRow.Length > 0 Then
                drFeed = lstDataRow(0)

                ' Set up the input form
                objEdit = New Edit
                objEdit.Description = drFeed("description")
                objEdit.URL = drFeed("url")
                objEdit.GetFullStory = Convert.ToBoolean(drFeed("getfullstory"))

                ' Get the input
                If objEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
                    drFeed("description") = objEdit.Description
                    drFeed("url") = objEdit.URL
                    drFeed("getfullstory") = objEdit.GetFullStory

                    Save()
                    ' Save runs before RefreshData, so the file and the list both reflect the
                    ' edit.
                    RefreshData()

                End If
                objEdit.Dispose()

            End If
        End If

    End Sub

    ''' <summary>
    ''' The new id is one more than the highest existing id. Ids 1, 2 and 7 give 8, and an empty
    ''' table gives 1.
    ''' </summary>
    Public Overrides Sub AddButtonClicked()
        Dim intID As Integer = 0
        Dim objEdit As New Edit
        Dim drFeed As DataRow

        If objEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Figure out the next ID
            Dim lstDataRow() As DataRow = ds.Tables(0).Select("", "id DESC")
            If lstDataRow.Length > 0 Then
                ' Item(0) is the id column, because AfterInitialize adds it first.
                intID = Convert.ToInt32(lstDataRow(0).Item(0))
            End If
            intID += 1

            ' Add the new row
            drFeed = ds.Tables(0).NewRow

            drFeed("id") = intID
            drFeed("description") = objEdit.Description
            drFeed("url") = objEdit.URL
            drFeed("getfullstory") = objEdit.GetFullStory

            ' New feeds start checked, so the next Synchronize includes them.
            drFeed("sync") = True

            ds.Tables(0).Rows.Add(drFeed)
            Save()
            RefreshData()
        End If
        objEdit.Dispose()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, showing the feed's description, then deletes the row, saves and
    ''' refreshes.
    ''' </summary>
    Public Overrides Sub RemoveButtonClicked()
        Dim drFeed() As DataRow
        Dim ID As Integer

        If lvwFeeds.SelectedItems.Count > 0 Then

            ID = Int32.Parse(lvwFeeds.SelectedItems.Item(0).SubItems(1).Text)
            drFeed = ds.Tables(0).Select("id = " & ID.ToString)

            If drFeed.Length > 0 Then
                If MessageBox.Show(String.Format(textRes.GetString("MSG_CONFIRM_REMOVE"), drFeed(0).Item("description")), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    drFeed(0).Delete()
                    ' AcceptChanges takes the deleted row out of Rows, so the loop in RefreshData
                    ' does not meet a row whose values can no longer be read.
                    ds.Tables(0).AcceptChanges()
                    Save()
                    RefreshData()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Item's check box was clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub lvwFeeds_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwFeeds.ItemCheck
        Dim drFeed() As DataRow
        Dim intId As Integer

        ' ItemCheck is raised before the check state changes, so e.NewValue is the state being
        ' applied. The file is rewritten on every click.
        intId = Int32.Parse(lvwFeeds.Items(e.Index).SubItems(1).Text)
        drFeed = ds.Tables(0).Select("id = " & intId.ToString)

        If drFeed.Length > 0 Then
            drFeed(0).Item("sync") = e.NewValue
            Save()

        End If

    End Sub

    Private Sub lvwFeeds_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFeeds.SelectedIndexChanged
        DisplayPreview()
    End Sub

    ''' <summary>
    ''' Runs only while the preview is shown. It downloads the selected feed and lists the date and
    ''' title of each item not yet in history, so items already transferred do not appear. Errors
    ''' are ignored, and the Finally always clears the status message and the wait cursor.
    ''' </summary>
    Private Sub DisplayPreview()
        Try
            If ShowPreview = True Then
                lvwNews.Items.Clear()

                If lvwFeeds.SelectedItems.Count > 0 Then
                    OnMessageStart(textRes.GetString("MSG_PREVIEW"), textRes.GetString("MSG_PREVIEW"), False)

                    Cursor.Current = Cursors.WaitCursor

                    ' Sub item 3 holds the URL and sub item 1 the id, following the layout built
                    ' by RefreshData.
                    Dim strURL As String = lvwFeeds.SelectedItems(0).SubItems(3).Text
                    Dim feedid As Integer = Convert.ToInt32(lvwFeeds.SelectedItems(0).SubItems(1).Text)
                    If strURL.Length > 0 Then
                        ' The proxy is set up before GetRSSFeed opens the URL.
                        Internet.SetupProxy()
                        Dim dt As DataTable = GetRSSFeed(strURL, feedid)
                        If dt IsNot Nothing Then
                            Dim dr As DataRow
                            Dim lviItem As ListViewItem

                            For Each dr In dt.Rows
                                Dim dte As DateTime = Convert.ToDateTime(dr("publisheddate"))
                                Dim str As String

                                If dte <> DateTime.MinValue Then
                                    ' The "g" format gives the short date and short time of the
                                    ' current culture.
                                    str = dte.ToString("g")
                                Else
                                    str = "(unknown)"
                                End If

                                lviItem = New ListViewItem(str)
                                lviItem.SubItems.Add(dr("title").ToString)
                                lvwNews.Items.Add(lviItem)
                            Next
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            ' ignore
        Finally
            OnMessageStop()
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Full Story Parsing"

    ''' <summary>
    ''' Counts the checked feeds for the progress range, deletes expired notes, then downloads each
    ''' checked feed and writes one note per new item. lstKeep collects the ids of feeds whose
    ''' history must survive the prune: unchecked, cancelled or failed feeds. Other history rows
    ''' that were not seen again are deleted, so an item dropped from its feed is forgotten, and it
    ''' would transfer again if it came back.
    ''' </summary>
    Public Overrides Sub Synchronize()
        Dim sb As StringBuilder
        Dim objSettings As New SettingsDB
        Dim i As Integer = 0
        Dim cnt As Integer = 0
        Dim lstKeep As New System.Collections.Generic.List(Of Integer)

        ' Get a count of the number of feeds we will be syncing...used to display to the user how much we've actually done...
        For Each drFeed As DataRow In ds.Tables(0).Rows
            ' cnt is the progress maximum, and i counts the checked feeds as they are processed.
            If Convert.ToBoolean(drFeed("sync")) = True Then cnt += 1
        Next

        Try
            OnProgressStart(textRes.GetString("MSG_SYNC"), String.Format(textRes.GetString("MSG_SYNC_DEL"), vbCrLf), 0, cnt, i, True)

            ' Remove the old news (It makes no sense to transfer it and then remove it)
            RemoveOldNews()

            ' Transfer the latest news
            Internet.SetupProxy()

            For Each drFeed As DataRow In ds.Tables(0).Rows
                If Not ProgressCancelled Then
                    ' Only transfer selected news feeds
                    If Convert.ToBoolean(drFeed("sync")) = True Then
                        i += 1
                        OnProgressUpdate(String.Format(textRes.GetString("MSG_SYNC_MSG"), vbCrLf, drFeed("description").ToString), i)

                        ' Download the RSS feed
                        Dim strURL As String = drFeed("url").ToString
                        Dim feedId As Integer = Convert.ToInt32(drFeed("id"))
                        Dim dt As DataTable = GetRSSFeed(strURL, feedId)
                        ' A failed download marks few or no rows found, so the feed's history is
                        ' kept instead of being pruned.
                        If blnFeedFailed Then lstKeep.Add(feedId)

                        ' Parse through the RSS feed
                        For Each drRSS As DataRow In dt.Rows
                            ' On cancel, items already written have their history rows, and the
                            ' feed is kept so its unseen rows survive.
                            If ProgressCancelled Then
                                lstKeep.Add(feedId)
                                Exit For
                            End If

                            OnProgressUpdate(String.Format(textRes.GetString("MSG_SYNC_MSG"), vbCrLf, drFeed("description").ToString & vbCrLf & drRSS("title").ToString), i)

                            sb = New StringBuilder

                            ' Note layout: title, an optional by-line, a separator, the summary
                            ' and a blank line, then a second separator and the page text when
                            ' full stories are on.
                            sb.Append(drRSS("title").ToString & Environment.NewLine)

                            If drRSS("author").ToString.Length > 0 Then
                                sb.Append(textRes.GetString("OUT_BY_LINE") & drRSS("author").ToString & Environment.NewLine)
                            End If

                            sb.Append("--------------------------------" & Environment.NewLine)
                            sb.Append(drRSS("description") + Environment.NewLine + Environment.NewLine)

                            If Convert.ToBoolean(drFeed("getfullstory")) Then
                                sb.Append("--------------------------------" & Environment.NewLine)
                                OnProgressUpdate(String.Format(textRes.GetString("MSG_SYNC_MSG"), vbCrLf, drFeed("description").ToString + vbCrLf + drRSS("title") + vbCrLf + textRes.GetString("MSG_SYNC_FULL")), i)

                                ' GetFullStory returns an empty string on failure, so the note
                                ' still carries the summary.
                                Dim strFull As String = GetFullStory(drRSS("link").ToString, drRSS("title"))

                                sb.Append(strFull & vbCrLf)
                            End If

                            ' Each feed gets its own folder under "RSS News\", named by its
                            ' description, and the item title names the note.
                            Note.TransferNoteToiPod(iPodDrive, drRSS("title").ToString, sb.ToString, "RSS News\" & drFeed("description").ToString)

                            ' Keep track of the items we've already transferred
                            Dim drHistory As DataRow

                            ' Recorded with found set True so the prune below keeps it. The
                            ' publish date may be MinValue, which matches the title-only lookup
                            ' next time.
                            drHistory = dsHistory.Tables(0).NewRow()
                            drHistory("feedid") = Convert.ToInt32(drFeed("id"))
                            drHistory("pubdate") = Convert.ToDateTime(drRSS("publisheddate"))
                            drHistory("title") = Convert.ToString(drRSS("title"))
                            drHistory("found") = True
                            dsHistory.Tables(0).Rows.Add(drHistory)
                        Next
                    Else
                        lstKeep.Add(Convert.ToInt32(drFeed("id")))
                    End If
                Else
                    lstKeep.Add(Convert.ToInt32(drFeed("id")))
                End If
            Next

            ' It's possible that the items in the syncdb might disappear (if they are removed from the rss feed)
            Dim j As Integer
            ' Delete only marks rows here. AcceptChanges then removes them all at once. Rows of
            ' feeds in lstKeep stay even when not found, as do rows seen again this session.
            For j = dsHistory.Tables(0).Rows.Count - 1 To 0 Step -1
                If Not dsHistory.Tables(0).Rows(j)("found") AndAlso Not lstKeep.Contains(Convert.ToInt32(dsHistory.Tables(0).Rows(j)("feedid"))) Then
                    dsHistory.Tables(0).Rows(j).Delete()
                End If
            Next
            dsHistory.Tables(0).AcceptChanges()
            ' History is saved once, at the end. An exception earlier in the Try is logged, and
            ' this save is then skipped.
            SaveHistory()

            ' Refreshes the preview so the items just transferred drop out of the list.
            DisplayPreview()

        Catch ex As Exception
            LogFile.WriteLog("RSSNews.Sync", ex.Message, True, True)
        Finally
            ' Always closes the progress display, even after an error or a cancel.
            Me.OnProgressStop()

        End Try
    End Sub

    ''' <summary>
    ''' Turns the linked page into plain text. It cuts the text to the body, strips tags, marks line
    ''' breaks with "&lt;br&gt;", collapses spaces and markers, turns the markers into CRLF, and
    ''' then skips past the first occurrence of the title. An empty string is returned if the
    ''' download or any step fails.
    ''' </summary>
    Private Function GetFullStory(ByVal URL As String, ByVal Title As String) As String
        Dim strResults As String = ""
        Dim objInternet As New Internet
        Dim intPos As Integer

        Try
            Dim str As String = objInternet.WebDownloadToString(URL)

            If (str IsNot Nothing) Then
                ' Get the body section
                intPos = str.IndexOf("<body")
                If intPos > 0 Then str = str.Substring(intPos)

                ' Strip all tags from string
                Dim tagRemovedText As String = Regex.Replace(str, "<(.|\n)+?>", "")
                ' Removes each "<" up to the next ">", so only text outside tags remains.
                tagRemovedText = New Regex("<[^>]*>").Replace(str, String.Empty)

                ' Fix Carriage Returns (Which cause weird characters to appear on the iPod screen)
                Dim CarriageReturnFixedText As String = New Regex("(\r\n|\n)").Replace(tagRemovedText, "<br>")

                ' Fix Tabs
                Dim TabFixedText As String = CarriageReturnFixedText.Replace(vbTab, " ")

                ' Fix multiple spaces
                Dim MultipleSpaceFixedText As String = TabFixedText.Replace("  ", " ")

                ' Fix the weird two spaces after a period issue
                MultipleSpaceFixedText = MultipleSpaceFixedText.Replace("  ", " ")

                ' Fix six spaces
                MultipleSpaceFixedText = MultipleSpaceFixedText.Replace("  ", " ")

                ' The three passes above each merge pairs of spaces, so a run of eight spaces
                ' becomes four, then two, then one.
                Dim tmpStr As String = MultipleSpaceFixedText.Replace("<BR>", "<br>")
                tmpStr = tmpStr.Replace("<BR />", "<br />")
                tmpStr = tmpStr.Replace("<BR/>", "<br/>")
                ' Spaces next to a marker are removed, so "<br> <br>" becomes a plain run that the
                ' loop below can collapse.
                tmpStr = tmpStr.Replace("<br> ", "<br>")
                tmpStr = tmpStr.Replace(" <br>", "<br>")
                tmpStr = tmpStr.Replace("<br />", "<br>")
                tmpStr = tmpStr.Replace("<br/>", "<br>")

                tmpStr = tmpStr.Replace("<p>", "\r\n\r\n")
                tmpStr = tmpStr.Replace("<p />", "\r\n\r\n")
                tmpStr = tmpStr.Replace("<p/>", "\r\n\r\n")
                tmpStr = tmpStr.Replace("<P>", "\r\n\r\n")
                tmpStr = tmpStr.Replace("<P />", "\r\n\r\n")
                tmpStr = tmpStr.Replace("<P/>", "\r\n\r\n")
                tmpStr = tmpStr.Replace("</P>", "")
                tmpStr = tmpStr.Replace("</p>", "")

                ' Replace non-printing spaces
                tmpStr = tmpStr.Replace("&nbsp;", " ")

                ' Some paragraphs came out bunched, so we collapse runs of three or more <br> tags into two
                Do
                    ' DoEvents keeps the window responsive while the loop runs inside Synchronize.
                    System.Windows.Forms.Application.DoEvents()
                    ' Each pass shortens one triple per occurrence, so a run of five markers
                    ' becomes four, then three, then two, and the loop stops when no triple is
                    ' left.
                    tmpStr = tmpStr.Replace("<br><br><br>", "<br><br>")
                Loop While (tmpStr.IndexOf("<br><br><br>") <> -1)
                ' Each marker becomes CRLF, so a pair of markers leaves one blank line between
                ' paragraphs.
                tmpStr = tmpStr.Replace("<br>", vbCrLf)

                ' Locate the beginning of the story, based upon the title (Assuming the title of this item is within the story)
                intPos = tmpStr.IndexOf(Title)
                ' When the title is found after the start, everything up to and including it is
                ' dropped. When the title is at the very start or absent, the text is kept whole.
                If intPos > 0 Then
                    tmpStr = tmpStr.Substring(intPos + Title.Length)
                End If

                ' Trim any extra white space and endings
                tmpStr = tmpStr.Trim

                ' Update the return variable
                strResults = tmpStr

            End If
        Catch ex As Exception
            ' Logged only. strResults is still empty, so the caller appends an empty line.
            LogFile.WriteLog("RSSNews.GetLinkedPage", ex.Message, True, True)
        End Try

        ' Return the result back to the synch process
        Return strResults
    End Function

#End Region

#Region "Remove Old News"

    ''' <summary>
    ''' Reads the retention days from settings, with 5 as the default, and picks the notes folder by
    ''' the same IncludeAppFolder rule as RemoveDataFromiPod. Zero or a negative number deletes
    ''' nothing.
    ''' </summary>
    Private Sub RemoveOldNews()
        Dim strPath As String
        Dim objSettings As SettingsDB
        Dim intDays As Integer

        Try
            objSettings = New SettingsDB
            intDays = Convert.ToInt32(objSettings.GetSetting("RSS News", "RetentionDays", "5"))

            If Convert.ToBoolean(objSettings.GetSetting("Notes Library", "IncludeAppFolder", "False")) Then
                strPath = iPodDrive & "Notes\" & Application.ProductName & "\RSS News"
            Else
                strPath = iPodDrive & "Notes\RSS News"
            End If

            ' 0 keeps news on the player (the setting reads "0=never automatically delete").
            If intDays > 0 Then RemoveOldNewsFromDir(strPath, intDays)
        Catch ex As Exception
            LogFile.WriteLog("RSSNews.RemoveOldNews", ex.Message, True, True)
        End Try


    End Sub

    ''' <summary>
    ''' Recurses through subfolders. A file is deleted when its creation time plus the retention
    ''' days is before now, e.g. with 5 days a note created 6 days ago goes. Each entry's failure is
    ''' skipped on its own, and the top folder itself is never removed.
    ''' </summary>
    Private Sub RemoveOldNewsFromDir(ByVal Dir As String, ByVal RetentionDays As Integer)
        Dim strEntry As String
        Dim dteCreateTime As DateTime

        ' A missing folder leaves nothing to delete.
        If System.IO.Directory.Exists(Dir) Then
            For Each strEntry In System.IO.Directory.GetFileSystemEntries(Dir)
                Try
                    If System.IO.Directory.Exists(strEntry) Then
                        ' Subfolders are processed first, so one that this call empties can be
                        ' removed by the check just below in the same pass.
                        Call RemoveOldNewsFromDir(strEntry, RetentionDays)
                    ElseIf System.IO.File.Exists(strEntry) Then
                        dteCreateTime = System.IO.File.GetCreationTime(strEntry)
                        If dteCreateTime.AddDays(RetentionDays) < DateTime.Now Then
                            System.IO.File.Delete(strEntry)
                        End If
                    End If

                    If System.IO.Directory.Exists(strEntry) Then
                        ' Remove the directory if it is empty
                        If System.IO.Directory.GetFileSystemEntries(strEntry).GetLength(0) = 0 Then System.IO.Directory.Delete(strEntry, False)
                    End If
                Catch ex As Exception
                    Debug.WriteLine(ex.Message)
                End Try
            Next strEntry
        End If
    End Sub

#End Region


#Region "Get Settings Control"

    Public Overrides Function GetSettingsControl() As Libraries.PluginLibrary.PluginSettingsControl
        ' Returns a new settings control on each call. The retention days it edits are read back
        ' by RemoveOldNews.
        Dim ctl As Settings = New Settings

        Return ctl
    End Function

#End Region

#Region "Suggested Feeds"

    ''' <summary>
    ''' Adds each chosen suggestion whose URL is not yet in the feed table, numbering ids after the
    ''' current highest. Each row joins the table before the next URL check, so a URL repeated
    ''' within the selection is added once. New feeds start checked, with full stories off, and the
    ''' file is saved and the list refreshed once after the loop.
    ''' </summary>
    Public Overrides Sub CustomButton1Clicked()
        Try
            ' Display the feed form
            Dim SuggestedFeeds As New SuggestedFeeds
            If SuggestedFeeds.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Load the newly selected items
                Dim dtNewFeeds As DataTable = SuggestedFeeds.GetNewFeedTable

                ' Figure out where to start with the IDs
                Dim intId As Integer = 0
                Dim lstDataRow() As DataRow = ds.Tables(0).Select("", "id DESC")
                If lstDataRow.Length > 0 Then
                    intId = Convert.ToInt32(lstDataRow(0).Item(0))
                End If

                ' Add the new feeds
                For Each drSuggested As DataRow In dtNewFeeds.Rows
                    ' Verify this item does not already exist in the array
                    Dim drFound() As DataRow = ds.Tables(0).Select("url = '" & drSuggested("url").ToString.Replace("'", "''") & "'")

                    If drFound.GetLength(0) = 0 Then
                        intId += 1

                        Dim drNewFeed As DataRow = ds.Tables(0).NewRow
                        drNewFeed("id") = intId
                        ' The suggestion's title column becomes the feed's description, which is
                        ' also its folder name on the player.
                        drNewFeed("description") = drSuggested("title").ToString
                        drNewFeed("url") = drSuggested("url").ToString
                        drNewFeed("getfullstory") = False
                        drNewFeed("sync") = True
                        ds.Tables(0).Rows.Add(drNewFeed)
                    End If
                Next

                Save()
                RefreshData()

            End If
            SuggestedFeeds.Dispose()

        Catch ex As Exception
            LogFile.WriteLog("RSSNewsPlugin.RSSNews.CustomButton1Clicked", ex.Message, True, True)
        End Try
    End Sub

#End Region

#Region "Hide Preview"
    Protected Overrides Sub ShowPreviewChanged()
        ' Hiding the preview also hides the splitter, and the feed list then fills the whole area.
        lvwNews.Visible = ShowPreview
        splSplitter.Visible = ShowPreview

        If ShowPreview Then
            ' While the preview shows, the feed list is docked at the top, leaving room for the
            ' splitter and the news list.
            lvwFeeds.Dock = DockStyle.Top
        Else
            lvwFeeds.Dock = DockStyle.Fill

        End If
    End Sub
#End Region


#Region "Remove Data From iPod"

    ''' <summary>
    ''' Deletes the whole RSS News notes folder, with its contents, using the same path rule as
    ''' RemoveOldNews. The transfer history is left as is, so items recorded there are still skipped
    ''' by GetRSSFeed.
    ''' </summary>
    Public Overrides Sub RemoveDataFromiPod()
        Try
            Dim strDir As String
            Dim objSettings As New SettingsDB

            If Convert.ToBoolean(objSettings.GetSetting("Notes Library", "IncludeAppFolder", "False")) Then
                strDir = iPodDrive & "Notes\" & Application.ProductName & "\RSS News"
            Else
                strDir = iPodDrive & "Notes\RSS News"
            End If

            If System.IO.Directory.Exists(strDir) = True Then
                System.IO.Directory.Delete(strDir, True)
            End If
        Catch ex As Exception
            LogFile.WriteLog("RSSNews.RemoveDataFromiPod", ex.Message, True, True)
        End Try
    End Sub
#End Region

End Class
