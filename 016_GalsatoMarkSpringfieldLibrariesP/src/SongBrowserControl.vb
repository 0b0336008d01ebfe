' A user control that loads the song and playlist tables from the mounted device's database and
' lets the user narrow the songs for one playlist through three linked list boxes (genre, artist,
' album) and a song grid. GetiPodSongs loads the data and binds it. Each playlist choice runs
' FillPlaylistSongData and then the cascade FillGenreList → FillArtistList → FillAlbumList →
' FillSongList. Each step turns the current list selections into a DataView filter with
' BuildFilter. The shared loading flag stops list-box events from re-entering the cascade while
' the code rebinds or reselects. Callers read the songs the user ticked with SelectedSongs.
Imports System.Text

Public Class SongBrowserControl
    ''' <summary>
    ''' Looks up the localized message and label strings ("TXT_…", "MSG_…") used throughout,
    ''' including the placeholder and "all" texts that BuildFilter matches against list items.
    ''' </summary>
    Private textRes As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Libraries.PluginLibrary.AppText", System.Reflection.Assembly.GetExecutingAssembly)
    ''' <summary>
    ''' Every song read from the database. FillPlaylistSongData copies the current playlist's rows
    ''' from it into songTable.
    ''' </summary>
    Private fullSongTable As DataTable
    ''' <summary>
    ''' Songs of the selected playlist, plus the "selected" and "emptyspace" columns. FillSongList's
    ''' grid view and SelectedSongs read from it.
    ''' </summary>
    Private songTable As DataTable
    Private playlistTable As DataTable
    Private playlistSongTable As DataTable
    ''' <summary>
    ''' One row per genre/artist/album combination found in the current playlist. The three list
    ''' boxes draw their distinct values from it.
    ''' </summary>
    Private albumTable As DataTable
    Private genreListTable As New DataTable
    Private artistListTable As New DataTable
    Private albumListTable As New DataTable
    ''' <summary>
    ''' The filter string each list was last built from. Nothing forces a rebuild, and a matching
    ''' string lets the Fill method skip redundant work.
    ''' </summary>
    Private lastArtistFilter As String = Nothing
    Private lastAlbumFilter As String = Nothing
    Private lastSongFilter As String = Nothing
    ''' <summary>
    ''' True while code is rebinding or reselecting the list boxes. The SelectedIndexChanged
    ''' handlers check it so programmatic changes do not start another cascade.
    ''' </summary>
    Private loading As Boolean = False
    ''' <summary>
    ''' Set by GetiPodSongs when the device is not mounted, the database is invalid or reading
    ''' throws. It disables the selection buttons in iPodChanged.
    ''' </summary>
    Private iPodError As Boolean = False

#Region "Public Events"
    Public Event MessageStop()
    Public Event MessageUpdate(ByVal Message As String)
    Public Event MessageStart(ByVal Title As String, ByVal Message As String, ByVal DisplayCancelButton As Boolean)
#End Region

    Public Sub New()
        Me.InitializeComponent()
        Me.AfterInitialize()
    End Sub

    Private Sub AfterInitialize()

    End Sub

    Private _iPodMounted As Boolean
    Public Property iPodMounted() As Boolean
        Get
            Return Me._iPodMounted
        End Get
        Set(ByVal Value As Boolean)
            Me._iPodMounted = Value
        End Set
    End Property


    Private _iPodDrive As String
    Public Property iPodDrive() As String
        Get
            Return Me._iPodDrive
        End Get
        Set(ByVal Value As String)
            Me._iPodDrive = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs only once the control sits on a form. It reloads everything and then enables the four
    ''' tick buttons only when a device is mounted and the last load succeeded.
    ''' </summary>
    Public Sub iPodChanged()
        If Me.FindForm IsNot Nothing Then
            Me.GetiPodSongs()
            Me.btnSelectAll.Enabled = (Me.iPodMounted = True AndAlso Me.iPodError = False)
            Me.btnUnselectAll.Enabled = (Me.iPodMounted = True AndAlso Me.iPodError = False)
            Me.btnSelectHighlighted.Enabled = (Me.iPodMounted = True AndAlso Me.iPodError = False)
            Me.btnUnselectHighlighted.Enabled = (Me.iPodMounted = True AndAlso Me.iPodError = False)
        End If
    End Sub

    ''' <summary>
    ''' Splits the panel into three equal columns. For example, a 600-pixel client width gives
    ''' columns 200 wide, with the artist list at 200 and the album list at 400. Each height runs
    ''' from the genre list's top to the panel bottom.
    ''' </summary>
    Private Sub pnlTop_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTop.Resize
        Dim columnWidth As Integer = CInt(Me.pnlTop.ClientRectangle.Width / 3)
        Dim columnHeight As Integer = Me.pnlTop.Height - Me.lstGenre.Top
        Dim columnSize As Size = New Size(columnWidth, columnHeight)

        Me.lstArtist.Left = columnWidth
        Me.lstAlbum.Left = columnWidth * 2

        Me.lstGenre.Size = columnSize
        Me.lstArtist.Size = columnSize
        Me.lstAlbum.Size = columnSize

        Me.lblArtist.Left = Me.lstArtist.Left
        Me.lblAlbum.Left = Me.lstAlbum.Left

        Me.lblGenre.Width = columnWidth
        Me.lblArtist.Width = columnWidth
        Me.lblAlbum.Width = columnWidth
    End Sub

    ''' <summary>
    ''' A new playlist rebuilds songTable and albumTable first, because FillGenreList and everything
    ''' it cascades into read them.
    ''' </summary>
    Private Sub cboPlaylist_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlaylist.SelectedIndexChanged
        If Me.loading = False Then
            Me.FillPlaylistSongData()
            Me.FillGenreList()
        End If
    End Sub

    ''' <summary>
    ''' Sets loading around the call because FillArtistList rebinds lstArtist and lstAlbum. Without
    ''' it their own SelectedIndexChanged handlers would rerun the cascade.
    ''' </summary>
    Private Sub lstGenre_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGenre.SelectedIndexChanged
        If Me.loading = False Then
            Me.loading = True
            Me.FillArtistList()
            Me.loading = False
        End If
    End Sub

    Private Sub lstArtist_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstArtist.SelectedIndexChanged
        If Me.loading = False Then
            Me.loading = True
            Me.FillAlbumList()
            Me.loading = False
        End If
    End Sub

    ''' <summary>
    ''' FillSongList only rebinds the grid, not a list box, so no loading guard is set here.
    ''' </summary>
    Private Sub lstAlbum_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAlbum.SelectedIndexChanged
        If Me.loading = False Then Me.FillSongList()
    End Sub

    Private Sub grdSongs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSongs.DoubleClick
        Me.PlayCurrentSong()
    End Sub

    Private Sub SongBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GetiPodSongs()
    End Sub

    ''' <summary>
    ''' Keeps loading True for the whole load, so that setting DataSource on the combo box and list
    ''' boxes cannot fire their handlers halfway through. The MessageStart/Update/Stop events
    ''' bracket the work for a progress display, and the Finally block ensures MessageStop follows
    ''' even when reading throws. The not-mounted branch raises no events.
    ''' </summary>
    Private Sub GetiPodSongs()
        Me.iPodError = False
        Me.loading = True

        If Me.iPodMounted = True Then
            RaiseEvent MessageStart(textRes.GetString("MSG_READING_ITUNESDB"), textRes.GetString("MSG_GETTING_SONG_LIST"), False)
            Try
                Dim iPoddb As New iTunesDB(Me.iPodDrive)

                If iPoddb.ValidiTunesDB = True Then
                    'Load song data
                    Me.fullSongTable = iPoddb.GetSongDataTable
                    'Load playlist data
                    RaiseEvent MessageUpdate(textRes.GetString("MSG_READING_PLAYLISTS"))
                    Me.playlistTable = iPoddb.GetPlaylistTable
                    Me.playlistSongTable = iPoddb.GetPlaylistSongTable()

                    ' Marks playlists whose "type" column is 1 by appending the localized "all"
                    ' text to their display name.
                    For Each playlistRow As DataRow In Me.playlistTable.Rows
                        If Convert.ToInt32(playlistRow.Item("type")) = 1 Then
                            playlistRow.Item("name") += " (" + textRes.GetString("TXT_ALL") + ")"
                        End If
                    Next

                    'Create an empty album table...
                    Me.albumTable = New DataTable("album")
                    Me.albumTable.Columns.Add("album", Type.GetType("System.String"))
                    Me.albumTable.Columns.Add("artist", Type.GetType("System.String"))
                    Me.albumTable.Columns.Add("genre", Type.GetType("System.String"))

                    'Bind data to the playlist ComboBox
                    Me.cboPlaylist.DataSource = Me.playlistTable
                    Me.cboPlaylist.DisplayMember = "name"
                    Me.cboPlaylist.ValueMember = "index"

                    ' Called explicitly because the loading flag stops the combo box's
                    ' SelectedIndexChanged from doing it during binding.
                    Me.FillPlaylistSongData()
                    RaiseEvent MessageUpdate(textRes.GetString("MSG_LOADING_LISTS"))

                    'Fill the Genre, Artist, Album, and Song lists
                    Me.FillGenreList()

                    'Bind the list boxes to the various data tables
                    Me.lstGenre.DataSource = Me.genreListTable
                    Me.lstGenre.DisplayMember = "Genre"
                    Me.lstGenre.ValueMember = "Genre"

                    Me.lstArtist.DataSource = Me.artistListTable
                    Me.lstArtist.DisplayMember = "Artist"
                    Me.lstArtist.ValueMember = "Artist"

                    Me.lstAlbum.DataSource = Me.albumListTable
                    Me.lstAlbum.DisplayMember = "Album"
                    Me.lstAlbum.ValueMember = "Album"
                Else
                    MessageBox.Show(Me.textRes.GetObject("MSG_INVALID_ITUNESDB"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.iPodError = True
                End If
            Catch Ex As Exception
                MessageBox.Show(Ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.iPodError = True
            Finally
                RaiseEvent MessageStop()
            End Try
        Else
            Me.iPodError = True
        End If

        'Clear list
        If Me.iPodError = True Then
            Me.cboPlaylist.DataSource = Nothing
            Me.lstAlbum.DataSource = Nothing
            Me.lstArtist.DataSource = Nothing
            Me.lstGenre.DataSource = Nothing
            Me.grdSongs.DataSource = Nothing
        End If

        Me.loading = False
    End Sub

    ''' <summary>
    ''' Builds a DataView row filter from the selections in the lists chosen by the three flags.
    ''' Genre, artist and album are each ANDed together. Inside one column, the placeholder item
    ''' becomes "IS NULL OR = ''", and the other values become an IN list with single quotes doubled
    ''' for the expression syntax. For example, selecting "Rock" plus the no-genre placeholder
    ''' produces "AND (genre IS NULL OR genre = '' OR genre IN ('Rock') ) ", which becomes "(genre
    ''' IS NULL OR genre = '' OR genre IN ('Rock') ) " after the leading "AND " is cut. An empty
    ''' result means no filter.
    ''' </summary>
    Private Function BuildFilter(ByVal IncludeGenre As Boolean, ByVal IncludeArtist As Boolean, ByVal IncludeAlbum As Boolean) As String
        Dim retValue As String = ""
        Dim genreFilter As StringBuilder
        Dim artistFilter As StringBuilder
        Dim albumFilter As StringBuilder
        Dim NoGenre As Boolean = False
        Dim NoArtist As Boolean = False
        Dim NoAlbum As Boolean = False
        Dim Value As String

        Try
            genreFilter = New StringBuilder
            artistFilter = New StringBuilder
            albumFilter = New StringBuilder

            'Calculate the genre's filter
            If IncludeGenre = True Then
                For Each Rowview As DataRowView In Me.lstGenre.SelectedItems
                    Value = Rowview.Item("genre").ToString

                    ' An item starting with the localized "all" text plus " (" is the row inserted
                    ' at index 0 by the Fill methods. Picking it collapses the selection to that
                    ' single row and discards any values already gathered, so the column stays
                    ' unrestricted.
                    If Value.StartsWith(Me.textRes.GetString("TXT_ALL") + " (") = True Then
                        'Unselect the rest of the genres and select all genres
                        Me.loading = True
                        Me.lstGenre.ClearSelected()
                        Me.lstGenre.SetSelected(0, True)
                        Me.lstGenre.Refresh()
                        Me.loading = False
                        genreFilter = New StringBuilder
                        Exit For
                    ElseIf Value = "[" + Me.textRes.GetString("TXT_NO_GENRE") + "]" Then
                        NoGenre = True
                    Else
                        ' Each value is prefixed with a comma, and Substring(1) below drops the
                        ' first one to form the IN list.
                        genreFilter.Append(",'" + Value.Replace("'", "''") + "'")
                    End If
                Next
            End If

            If IncludeArtist = True Then
                For Each Rowview As DataRowView In Me.lstArtist.SelectedItems
                    Value = Rowview.Item("artist").ToString

                    If Value.StartsWith(Me.textRes.GetString("TXT_ALL") + " (") = True Then
                        'Unselect the rest of the artists and select all artists
                        Me.loading = True
                        Me.lstArtist.ClearSelected()
                        Me.lstArtist.SetSelected(0, True)
                        Me.lstArtist.Refresh()
                        Me.loading = False
                        artistFilter = New StringBuilder
                        Exit For
                    ElseIf Value = "[" + Me.textRes.GetString("TXT_NO_ARTIST") + "]" Then
                        NoArtist = True
                    Else
                        artistFilter.Append(",'" + Value.Replace("'", "''") + "'")
                    End If
                Next
            End If

            If IncludeAlbum = True Then
                For Each Rowview As DataRowView In Me.lstAlbum.SelectedItems
                    Value = Rowview.Item("album").ToString

                    If Value.StartsWith(Me.textRes.GetString("TXT_ALL") + " (") = True Then
                        'Unselect the rest of the albums and select all albums
                        Me.loading = True
                        Me.lstAlbum.ClearSelected()
                        Me.lstAlbum.SetSelected(0, True)
                        Me.lstAlbum.Refresh()
                        Me.loading = False
                        albumFilter = New StringBuilder
                        Exit For
                    ElseIf Value = "[" + Me.textRes.GetString("TXT_NO_ALBUM") + "]" Then
                        NoAlbum = True
                    Else
                        albumFilter.Append(",'" + Value.Replace("'", "''") + "'")
                    End If
                Next
            End If

            'Build the filter
            If NoGenre = True Then retValue += "AND (genre IS NULL OR genre = '' "
            If genreFilter.Length > 0 Then
                If NoGenre = True Then
                    retValue += "OR "
                Else
                    retValue += "AND "
                End If

                retValue += "genre IN (" + genreFilter.ToString.Substring(1) + ") "
            End If
            If NoGenre = True Then retValue += ") "

            If NoArtist = True Then retValue += "AND (artist IS NULL OR artist = '' "
            If artistFilter.Length > 0 Then
                If NoArtist = True Then
                    retValue += "OR "
                Else
                    retValue += "AND "
                End If

                retValue += "artist IN (" + artistFilter.ToString.Substring(1) + ") "
            End If
            If NoArtist = True Then retValue += ") "

            If NoAlbum = True Then retValue += "AND (album IS NULL OR album = '' "
            If albumFilter.Length > 0 Then
                If NoAlbum = True Then
                    retValue += "OR "
                Else
                    retValue += "AND "
                End If

                retValue += "album IN (" + albumFilter.ToString.Substring(1) + ") "
            End If
            If NoAlbum = True Then retValue += ") "

            'The first AND is not needed, so we strip off the first 4 characters
            If retValue.Length > 0 Then retValue = retValue.Substring(4)
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Rebuilds the genre list from all of albumTable with no filter. It then clears
    ''' lastArtistFilter so FillArtistList always rebuilds, which in turn forces the album and song
    ''' lists.
    ''' </summary>
    Private Sub FillGenreList()
        Me.genreListTable = SelectDistinct("genre", Me.albumTable, "Genre", "[" + Me.textRes.GetString("TXT_NO_GENRE") + "]")

        'Insert an ALL row for the ListBox
        Dim newRow As DataRow = Me.genreListTable.NewRow()

        ' The count is taken before the "all" row is inserted, so it counts only real entries. For
        ' example, three distinct genres pass 3 to the format string.
        newRow.Item("genre") = String.Format(Me.textRes.GetString("TXT_ALL_GENRES"), Me.genreListTable.Rows.Count)
        Me.genreListTable.Rows.InsertAt(newRow, 0)

        Me.lstGenre.DataSource = Me.genreListTable
        Me.lastArtistFilter = Nothing
        Me.FillArtistList()
    End Sub

    ''' <summary>
    ''' Filters albumTable by the selected genres only and lists the distinct artists left. The
    ''' first test reads as "(newFilter = last) = False", meaning the filter changed. The Is Nothing
    ''' test is still needed because in VB an empty filter string compares equal to Nothing.
    ''' </summary>
    Private Sub FillArtistList()
        Dim newFilter As String = Me.BuildFilter(True, False, False)

        If newFilter = Me.lastArtistFilter = False OrElse Me.lastArtistFilter Is Nothing = True Then
            Me.lastArtistFilter = newFilter
            Dim dv As New DataView(Me.albumTable, newFilter, "", DataViewRowState.CurrentRows)

            Me.artistListTable = SelectDistinct("artist", dv, "Artist", "[" + Me.textRes.GetString("TXT_NO_ARTIST") + "]")

            'Insert an ALL row for the ListBox
            Dim newRow As DataRow = Me.artistListTable.NewRow()

            newRow.Item("artist") = String.Format(Me.textRes.GetString("TXT_ALL_ARTISTS"), Me.artistListTable.Rows.Count)
            Me.artistListTable.Rows.InsertAt(newRow, 0)

            Me.lstArtist.DataSource = Me.artistListTable
            ' Resetting the next cache ensures the album list, and through it the song grid,
            ' follow a changed artist list.
            Me.lastAlbumFilter = Nothing
            Me.FillAlbumList()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as FillArtistList, with genre and artist selections both restricting albumTable
    ''' before the distinct albums are taken.
    ''' </summary>
    Private Sub FillAlbumList()
        Dim newFilter As String = Me.BuildFilter(True, True, False)

        If newFilter = Me.lastAlbumFilter = False OrElse Me.lastAlbumFilter Is Nothing = True Then
            Me.lastAlbumFilter = newFilter
            Dim dv As New DataView(Me.albumTable, newFilter, "", DataViewRowState.CurrentRows)

            Me.albumListTable = SelectDistinct("album", dv, "Album", "[" + Me.textRes.GetString("TXT_NO_ALBUM") + "]")

            'Insert an ALL row for the ListBox
            Dim newRow As DataRow = Me.albumListTable.NewRow()

            newRow.Item("album") = String.Format(Me.textRes.GetString("TXT_ALL_ALBUMS"), Me.albumListTable.Rows.Count)
            Me.albumListTable.Rows.InsertAt(newRow, 0)

            Me.lstAlbum.DataSource = Me.albumListTable
            Me.lastSongFilter = Nothing
            Me.FillSongList()
        End If
    End Sub

    ''' <summary>
    ''' Applies all three selections to songTable and shows the result sorted by title. AllowNew is
    ''' off so the grid offers no blank row for adding songs.
    ''' </summary>
    Private Sub FillSongList()
        Dim newFilter As String = Me.BuildFilter(True, True, True)

        If newFilter = Me.lastSongFilter = False OrElse Me.lastSongFilter Is Nothing = True Then
            Me.lastSongFilter = newFilter
            Dim dv As New DataView(Me.songTable, newFilter, "title", DataViewRowState.CurrentRows)
            Dim vsb As VScrollBar
            Dim hsb As HScrollBar

            dv.AllowNew = False
            Me.grdSongs.DataSource = dv

            ' This relies on the grid's child controls being ordered horizontal bar at 0 and
            ' vertical bar at 1. Mono's DataGrid holds its edit box and only the bars it needs there,
            ' already enabled, so the step runs only when both bars sit in those places.
            If Me.grdSongs.Controls.Count > 1 AndAlso TypeOf Me.grdSongs.Controls(1) Is VScrollBar AndAlso TypeOf Me.grdSongs.Controls(0) Is HScrollBar Then
            ' The casts are sound only because the type checks above confirmed both controls.
            vsb = Me.grdSongs.Controls(1)
            hsb = Me.grdSongs.Controls(0)

            vsb.Enabled = True
            hsb.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds songTable and albumTable from cloned schemas, so the data of the previous playlist
    ''' is dropped. With no playlist selected, both stay empty.
    ''' </summary>
    Private Sub FillPlaylistSongData()
        'Get playlist songs
        Dim Genre As String = ""
        Dim Artist As String = ""
        Dim Album As String = ""

        ' The clone is taken before the extra columns are added below, so ItemArray copies from
        ' fullSongTable line up column for column.
        Me.songTable = Me.fullSongTable.Clone
        Me.albumTable = Me.albumTable.Clone

        If Me.cboPlaylist.SelectedIndex > -1 Then
            Dim rowData As DataRow
            Dim playlistIndex As Integer = Convert.ToInt32(Me.cboPlaylist.SelectedValue)
            Dim playlistSongRows() As DataRow = Me.playlistSongTable.Select("playlistindex = " + playlistIndex.ToString)
            Dim songRows() As DataRow

            For Each playlistSong As DataRow In playlistSongRows
                ' Each playlist entry is looked up by song index. Entries whose index has no song
                ' are skipped.
                songRows = Me.fullSongTable.Select("index = " + playlistSong.Item("songindex").ToString, "genre, artist, album")

                If songRows.Length > 0 Then
                    rowData = songRows(0)

                    'Add the song to the song table
                    Me.songTable.Rows.Add(rowData.ItemArray)

                    'Get album details
                    If Genre <> rowData.Item("genre").ToString OrElse Artist <> rowData.Item("artist").ToString _
                      OrElse Album <> rowData.Item("album").ToString Then
                        Genre = rowData.Item("genre").ToString
                        Artist = rowData.Item("artist").ToString
                        Album = rowData.Item("album").ToString

                        Dim newAlbumData As DataRow = Me.albumTable.NewRow

                        ' DBNull fields are stored as Nothing rather than as their ToString text
                        ' (an empty string), so the list and filter code still sees them as null.
                        If rowData.Item("genre") Is System.DBNull.Value Then
                            newAlbumData.Item("genre") = Nothing
                        Else
                            newAlbumData.Item("genre") = Genre
                        End If

                        If rowData.Item("artist") Is System.DBNull.Value Then
                            newAlbumData.Item("artist") = Nothing
                        Else
                            newAlbumData.Item("artist") = Artist
                        End If

                        If rowData.Item("album") Is System.DBNull.Value Then
                            newAlbumData.Item("album") = Nothing
                        Else
                            newAlbumData.Item("album") = Album
                        End If
                        Me.albumTable.Rows.Add(newAlbumData)
                    End If
                End If
            Next
        End If

        ' Extra columns for the grid. "selected" is set to False on every row so SelectedSongs
        ' never converts a DBNull.
        Me.songTable.Columns.Add("selected", Type.GetType("System.Boolean"))
        Me.songTable.Columns.Add("emptyspace", Type.GetType("System.String"))

        For Each rowData As DataRow In Me.songTable.Rows
            rowData.Item("selected") = False
        Next

    End Sub

    Private Function ColumnEqual(ByVal A As Object, ByVal B As Object) As Boolean
        ' Compares two values to see if they are equal. Also compares DBNULL.Value.
        ' Note: If your DataTable contains object fields, then you must extend this
        ' function to handle them in a meaningful way if you intend to group on them.

        If A Is System.DBNull.Value AndAlso B Is System.DBNull.Value Then   ' both are DBNull.Value
            Return True
        End If

        If A Is System.DBNull.Value OrElse B Is System.DBNull.Value Then
            Return False
        End If

        Return Object.Equals(A, B)
    End Function

    Private Function SelectDistinct(ByVal ReturnedTableName As String, ByVal SourceTable As DataTable, ByVal FieldName As String, ByVal NullDisplayValue As String) As DataTable
        Dim dv As New DataView(SourceTable)

        Return SelectDistinct(ReturnedTableName, dv, FieldName, NullDisplayValue)
    End Function

    ''' <summary>
    ''' Returns a one-column table of the distinct FieldName values in the view. Both DBNull and
    ''' empty strings are shown as NullDisplayValue. It sets the passed view's Sort to FieldName, so
    ''' equal values are adjacent and a value is added only when it differs from the one before. For
    ''' example, sorted values Pop, Pop, Rock give the rows Pop and Rock.
    ''' </summary>
    Private Function SelectDistinct(ByVal ReturnedTableName As String, ByVal SourceView As DataView, ByVal FieldName As String, ByVal NullDisplayValue As String) As DataTable
        Dim dt As New DataTable(ReturnedTableName)

        'Add the column that is going to contain the distinct values
        dt.Columns.Add(FieldName, SourceView.Table.Columns(FieldName).DataType)

        'Enumerate through the source table and add values to the local instance of the DataTable
        Dim LastValue As Object = Nothing

        SourceView.Sort = FieldName
        For Each rowView As DataRowView In SourceView
            If LastValue Is Nothing OrElse Me.ColumnEqual(LastValue, rowView(FieldName)) = False Then
                LastValue = rowView(FieldName)

                If LastValue Is System.DBNull.Value OrElse LastValue.ToString.Length = 0 Then
                    dt.Rows.Add(New Object() {NullDisplayValue})
                Else
                    dt.Rows.Add(New Object() {LastValue})
                End If
            End If
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Treats grid column 0 as the song index and looks up the song's stored path. It drops the
    ''' path's first character, turns ':' separators into '\' and prefixes the drive. For example,
    ''' ":A:B.mp3" with drive "E:\" becomes "E:\A\B.mp3". Process.Start then opens the file with
    ''' whatever the shell associates with it.
    ''' </summary>
    Private Sub PlayCurrentSong()
        If Me.grdSongs.CurrentRowIndex > -1 Then
            Try
                Dim songIndex As String = Me.grdSongs.Item(Me.grdSongs.CurrentRowIndex, 0).ToString
                Dim songData() As DataRow = Me.songTable.Select("index = " + songIndex)

                If songData.Length > 0 Then
                    Dim songPath As String = songData(0).Item("path").ToString
                    songPath = songPath.Substring(1).Replace(":", "\")
                    songPath = Me.iPodDrive + songPath

                    Process.Start(songPath)
                End If
            Catch Ex As Exception
                MessageBox.Show(Ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Me.AutoCheckAll(True)
    End Sub

    Private Sub btnUnselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnselectAll.Click
        Me.AutoCheckAll(False)
    End Sub

    ''' <summary>
    ''' Sets "selected" only on rows visible in the current filtered view. Songs hidden by the list
    ''' selections keep their current state.
    ''' </summary>
    Private Sub AutoCheckAll(ByVal Check As Boolean)
        If Me.iPodMounted = True Then
            Try
                Dim rowcount As Integer
                Dim Index As Integer

                Cursor.Current = Cursors.WaitCursor

                rowcount = CType(Me.grdSongs.DataSource, DataView).Count

                For Index = 0 To rowcount - 1
                    CType(Me.grdSongs.DataSource, DataView)(Index).Item("selected") = Check
                Next Index
                ' Reassigning the same DataSource and refreshing makes the grid redraw the new
                ' check values.
                Me.grdSongs.DataSource = Me.grdSongs.DataSource
                Me.grdSongs.Refresh()
            Catch Ex As Exception
                LogFile.WriteLog("SongBrowser.btnSelectAll_Click", Ex.Message, True, True)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns copies of the ticked rows, with songTable's full schema including the added columns.
    ''' Only rows in the grid's current view are examined, so ticked songs hidden by the current
    ''' filters are not returned.
    ''' </summary>
    Public Function SelectedSongs() As DataTable
        Dim retValue As DataTable = Me.songTable.Clone

        For Each row As System.Data.DataRowView In CType(Me.grdSongs.DataSource, DataView)
            If Convert.ToBoolean(row.Item("selected")) = True Then
                retValue.Rows.Add(row.Row.ItemArray)
            End If
        Next

        Return retValue
    End Function

    Private Sub btnSelectHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectHighlighted.Click
        Me.AutoCheckHighlighted(True)
    End Sub

    Private Sub btnUnselectHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnselectHighlighted.Click
        Me.AutoCheckHighlighted(False)
    End Sub

    ''' <summary>
    ''' The grid's row numbers follow the bound view's order, so IsSelected(Index) and the view row
    ''' at Index refer to the same song. Errors are ignored here, unlike AutoCheckAll, which logs
    ''' them.
    ''' </summary>
    Private Sub AutoCheckHighlighted(ByVal Check As Boolean)
        If Me.iPodMounted = True Then
            Try
                Dim rowcount As Integer
                Dim Index As Integer

                Cursor.Current = Cursors.WaitCursor

                rowcount = CType(Me.grdSongs.DataSource, DataView).Count

                For Index = 0 To rowcount - 1
                    If Me.grdSongs.IsSelected(Index) = True Then
                        CType(Me.grdSongs.DataSource, DataView)(Index).Item("selected") = Check
                    End If
                Next Index

                Me.grdSongs.DataSource = Me.grdSongs.DataSource
                Me.grdSongs.Refresh()
            Catch
                'Ignore errors
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub
End Class
