Option Explicit On 

Imports System.Data

''' <summary>
''' Parses the whole database in the constructor into three DataTables: song, playlist, and
''' playlistsong, which links a playlist index to a song index.
''' </summary>
Public Class iTunesDB

    Private junkBytes As Byte()
    Private br As IO.BinaryReader
    ''' <summary>
    ''' True after an mhlt and False after an mhlp. It decides whether mhod and mhyp data goes to
    ''' the current song or to the current playlist.
    ''' </summary>
    Private readingSongs As Boolean = False
    ''' <summary>
    ''' songRow and playlistRow are filled across several tags and only added to their table when
    ''' the next mhit or mhyp arrives or the file ends. These flags mark a row that is still
    ''' pending.
    ''' </summary>
    Private startedSong As Boolean = False
    Private startedPlaylist As Boolean = False
    Private ds As DataSet
    Private songRow, playlistRow, playlistSongRow As DataRow
    ''' <summary>
    ''' 1-based, so the first playlist read gets index 1. An mhlp does not reset it, so it keeps
    ''' counting across playlist lists.
    ''' </summary>
    Private playlistIndex As Integer = 0
    Private _ValidiTunesDB As Boolean = False

    ''' <summary>
    ''' iPodDriveLetter must end with a path separator, for example "E:\" gives
    ''' "E:\iPod_Control\iTunes\iTunesDB". If the file is absent nothing is parsed, ds stays Nothing
    ''' and ValidiTunesDB stays False.
    ''' </summary>
    Public Sub New(ByVal iPodDriveLetter As String)

      Try

        Dim iTunesPath

        iTunesPath = iPodDriveLetter & "iPod_Control\iTunes\iTunesDB"

        If IO.File.Exists(iTunesPath) Then

          ' Open the file
          Dim fs As New IO.FileStream(iTunesPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
          Dim iTunesLength As Long = fs.Length
          br = New System.IO.BinaryReader(fs)

          'Create the DataSet of songs, playlists and links
          ds = New DataSet

          'Set up Song Table columns and add to the dataset
          Dim songTable As New DataTable("song")
          songTable.Columns.Add("title", Type.GetType("System.String"))
          songTable.Columns.Add("path", Type.GetType("System.String"))
          songTable.Columns.Add("album", Type.GetType("System.String"))
          songTable.Columns.Add("artist", Type.GetType("System.String"))
          songTable.Columns.Add("genre", Type.GetType("System.String"))
          songTable.Columns.Add("track", Type.GetType("System.Int32"))
          songTable.Columns.Add("year", Type.GetType("System.Int32"))
          songTable.Columns.Add("bitrate", Type.GetType("System.Int32"))
          songTable.Columns.Add("size", Type.GetType("System.Int32"))
          songTable.Columns.Add("index", Type.GetType("System.Int32"))
          songTable.Columns.Add("rating", Type.GetType("System.Int32"))
          songTable.Columns.Add("totaltracks", Type.GetType("System.Int32"))
          songTable.Columns.Add("volumeadjustment", Type.GetType("System.Int32"))
          songTable.Columns.Add("playcount", Type.GetType("System.Int32"))
          songTable.Columns.Add("cd", Type.GetType("System.Int32"))
          songTable.Columns.Add("totalcds", Type.GetType("System.Int32"))
          songTable.Columns.Add("priorrating", Type.GetType("System.Int32"))
          songTable.Columns.Add("ratingstars", Type.GetType("System.String"))
          songTable.Columns.Add("lastplayed", Type.GetType("System.DateTime"))
          songTable.Columns.Add("lastmodified", Type.GetType("System.DateTime"))
          ds.Tables.Add(songTable)

          'Set up Playlist table columns and add to the dataset
          Dim playlistTable As New DataTable("playlist")
          playlistTable.Columns.Add("index", Type.GetType("System.Int32"))
          playlistTable.Columns.Add("type", Type.GetType("System.Int32"))
          playlistTable.Columns.Add("songcount", Type.GetType("System.Int32"))
          playlistTable.Columns.Add("name", Type.GetType("System.String"))
          ds.Tables.Add(playlistTable)

          'Set up the playlistsong table for linking playlists to songs
          Dim playlistSongTable As New DataTable("playlistsong")
          playlistSongTable.Columns.Add("playlistindex", Type.GetType("System.Int32"))
          playlistSongTable.Columns.Add("songindex", Type.GetType("System.Int32"))
          ds.Tables.Add(playlistSongTable)

          'Start processing the file
          Dim tagID As String = System.Text.Encoding.ASCII.GetString(br.ReadBytes(4))

          ' The loop ends when ReadBytes returns no bytes at the end of the file, giving an empty
          ' tag ID. A trailing fragment under four bytes is first taken as one more unmatched ID.
          Do

            ' Each Read method reads the rest of a header after the four ID bytes, and the header
            ' sizes include those bytes, so the skip counts subtract them as well. An unlisted ID
            ' is not skipped by size; the next four bytes are read as a new ID.
            Select Case tagID
              Case "mhbd" 'database tag
                ReadMhbd()

              Case "mhsd" 'unknown tag
                ReadMhsd()

              Case "mhlt" 'song list tag
                ReadMhlt()

              Case "mhit" 'song tag
                ' The previous song must be stored and the flag cleared before ReadMhit. Otherwise
                ' ReadMhit would keep the pending row and overwrite its values.
                If startedSong = True Then
                  'cycled to start of new song info, need to store old song
                  ds.Tables("song").Rows.Add(songRow)
                  startedSong = False
                End If
                ReadMhit()

              Case "mhod" 'song info tag or playlist tag
                ReadMhod()

              Case "mhlp" 'playlist list tag
                ' Only the last playlist list survives. A playlist still pending from an earlier
                ' list is dropped, not added, and playlistsong rows are not cleared.
                ds.Tables("playlist").Rows.Clear()
                startedPlaylist = False
                ReadMhlp()

              Case "mhyp" 'playlist tag
                If startedPlaylist = True Then
                  'cycled to start of new playlist, need to store old playlist
                  ds.Tables("playlist").Rows.Add(playlistRow)
                  startedPlaylist = False
                End If
                ReadMhyp()

              Case "mhip" 'playlist - song link tag
                ReadMhip()
            End Select

            'Read the next tag
            tagID = System.Text.Encoding.ASCII.GetString(br.ReadBytes(4))

          Loop Until tagID.Length = 0

          ' The last song and the last playlist have no following tag to trigger storing them, so
          ' they are added here.
          If startedSong = True Then
            'cycled to start of new song info, need to store old song
            ds.Tables("song").Rows.Add(songRow)
            startedSong = False
          End If

          If startedPlaylist = True Then
            'cycled to start of new playlist, need to store old playlist
            ds.Tables("playlist").Rows.Add(playlistRow)
            startedPlaylist = False
          End If

          br.Close()
          fs.Close()

          'everything looks good
          _ValidiTunesDB = True
        End If

      Catch ex As Exception
        ' Each Read method catches and shows its own exceptions and returns, so a bad tag does not
        ' stop the loop. Only errors outside them land here, and ValidiTunesDB then stays False.
        MessageBox.Show(ex.Message, "iTunesDB_1")
      End Try

    End Sub

    Public ReadOnly Property ValidiTunesDB() As Boolean
      Get
        Return _ValidiTunesDB
      End Get
    End Property

    ''' <summary>
    ''' Clamps count to the bytes left in the stream. Example: with 10 bytes left, a request for 100
    ''' returns 10 bytes, leaves the stream at its end, and the next ID read ends the parse loop.
    ''' </summary>
    Private Function ReadBytesBounded(ByVal count As Integer) As Byte()

      'never ask for more bytes than the file still holds
      Dim remaining As Long = br.BaseStream.Length - br.BaseStream.Position
      If count > remaining Then
        count = CInt(Math.Max(remaining, 0))
      End If
      Return br.ReadBytes(count)

    End Function

    ''' <summary>
    ''' The ID plus five four-byte fields make 24 bytes, hence mhbdSize - 24.
    ''' </summary>
    Private Sub ReadMhbd()

      'This is the DBversion/dataset tag
      'mhbdSize = Byte 5 - 8, mhbdFileSize = Byte 13 - 16, mhbdDBVersion = Byte 21 - 24

      Try
        'mhbdSize
        Dim mhbdSize As Integer = br.ReadInt32()

        'mhbdFileSize
        Dim mhbdFileSize As Integer = br.ReadInt32()

        'junk
        junkBytes = br.ReadBytes(4)

        'junk
        junkBytes = br.ReadBytes(4)

        'mhbdDBVersion
        Dim mhbdDBVersion As Integer = br.ReadInt32()

        'junk
        junkBytes = ReadBytesBounded(mhbdSize - 24)

      Catch ex As Exception
        MessageBox.Show(ex.Message, "ReadMhbd")
      End Try

    End Sub

    ''' <summary>
    ''' The ID plus three Int32 fields make 16 bytes, hence mhsdSize - 16.
    ''' </summary>
    Private Sub ReadMhsd()

      'This is the dataset tag
      'mhsdSize = Byte 5 - 8, mhsdDataType = Byte 13 - 16

      Try
        'mhsdSize
        Dim mhsdSize As Integer = br.ReadInt32()

        'unknown
        Dim unknown As Integer = br.ReadInt32()

        'mhsdDatasetType
        Dim mhsdDatasetType As Integer = br.ReadInt32()

        'junk
        junkBytes = ReadBytesBounded(mhsdSize - 16)

      Catch ex As Exception
        MessageBox.Show(ex.Message, "ReadMhsd")
      End Try

    End Sub

    ''' <summary>
    ''' The ID plus two Int32 fields make 12 bytes, hence mhltSize - 12. Setting readingSongs makes
    ''' the following mhod tags fill song rows.
    ''' </summary>
    Private Sub ReadMhlt()

      'This is the song list tag, all song info comes next
      'mhltSize = Byte 5 - 8

      Try
        'mhbdSize
        Dim mhltSize As Integer = br.ReadInt32()

        'mhbdNumberOfSongs
        Dim mhltNumberOfSongs As Integer = br.ReadInt32()

        'junk
        junkBytes = ReadBytesBounded(mhltSize - 12)

        readingSongs = True

      Catch ex As Exception
        MessageBox.Show(ex.Message, "ReadMhlt")
      End Try

    End Sub

    ''' <summary>
    ''' The fields read before the final skip total 128 bytes including the ID, hence mhitSize -
    ''' 128. Rating and prior rating each come from the second of two single bytes, at offsets 31
    ''' and 121 from the tag start, because junkBytes keeps only the last byte read.
    ''' </summary>
    Private Sub ReadMhit()

      'This is the song tag
      'mhitSize = Byte 5 - 8, mhitTotalSize = Byte 9 - 12, mhitNumMHODChildren = Byte 13 - 16

      Try
        'mhitSize
        Dim mhitSize As Integer = br.ReadInt32()

        'mhitTotalSize
        Dim mhitTotalSize As Integer = br.ReadInt32()

        'mhitNumMHODChildren
        Dim mhitNumMHODChildren As Integer = br.ReadInt32()

        'mhitIndex
        Dim mhitIndex As Integer = br.ReadInt32()

        'unknown
        junkBytes = br.ReadBytes(4)

        'junk
        junkBytes = br.ReadBytes(4)

        'junk
        junkBytes = br.ReadBytes(2)

        'byte is type
        junkBytes = br.ReadBytes(1)

        'byte is type
        junkBytes = br.ReadBytes(1)

        'mhitRating - convert byte to int32
        Dim mhitRating As Integer = Convert.ToInt32(junkBytes(0))

        'unknown
        Dim unknown_one As Integer = br.ReadInt32()

        'mhitSongSize
        Dim mhitSongSize As Integer = br.ReadInt32()

        'mhitSongLength
        Dim mhitSongLength As Integer = br.ReadInt32()

        'mhitTrackNum
        Dim mhitTrackNum As Integer = br.ReadInt32()

        'mhitNumTracks
        Dim mhitNumTracks As Integer = br.ReadInt32()

        'mhitYear
        Dim mhitYear As Integer = br.ReadInt32()

        'mhitBitrate
        Dim mhitBitrate As Integer = br.ReadInt32()

        'junk
        junkBytes = br.ReadBytes(2)

        'unknown
        Dim unknown_two As Integer = Convert.ToInt32(br.ReadInt16())

        'mhitVolumeAdjustment
        Dim mhitVolumeAdjustment As Integer = br.ReadInt32()

        'unknown
        Dim unknown_three As Integer = br.ReadInt32()

        'unknown
        Dim unknown_four As Integer = br.ReadInt32()

        'unknown
        Dim unknown_five As Integer = br.ReadInt32()

        'mhitPlayCount
        Dim mhitPlayCount As Integer = br.ReadInt32()

        'junk
        junkBytes = br.ReadBytes(4)

        'mhitLastPlayDate
        Dim mhitLastPlayDate As UInt32 = br.ReadUInt32()

        'mhitCDNum
        Dim mhitCDNum As Integer = br.ReadInt32()

        'mhitCDCount
        Dim mhitCDCount As Integer = br.ReadInt32()

        'junk
        junkBytes = br.ReadBytes(4)

        'mhitModDate
        Dim mhitModDate As UInt32 = br.ReadUInt32()

        'unknown
        junkBytes = br.ReadBytes(4)

        'junk
        junkBytes = br.ReadBytes(4)

        'unknown
        junkBytes = br.ReadBytes(4)

        'junk
        junkBytes = br.ReadBytes(1)

        'junk
        junkBytes = br.ReadBytes(1)

        'mh9byPriorRating - convert byte to int32
        Dim mh9byPriorRating As Integer = Convert.ToInt32(junkBytes(0))

        'mhi28BitrateCopyOne
        Dim mhi28BitrateCopyOne As Integer = br.ReadInt16()

        'junk
        junkBytes = br.ReadBytes(4)

        'junk
        junkBytes = ReadBytesBounded(mhitSize - 128)

        ' Outside a song list the header is still consumed, but its values are discarded.
        If readingSongs = True Then

          ' A row is only stored once an mhod has set startedSong. An mhit followed directly by
          ' another mhit therefore has its row replaced by a fresh one.
          If startedSong = False Then
            songRow = ds.Tables("song").NewRow
          End If

          'Add the values to the DataTable
          songRow("track") = mhitTrackNum
          songRow("year") = mhitYear
          songRow("bitrate") = mhitBitrate
          songRow("size") = mhitSongSize
          songRow("index") = mhitIndex
          songRow("rating") = mhitRating
          songRow("totaltracks") = mhitNumTracks
          songRow("volumeadjustment") = mhitVolumeAdjustment
          songRow("playcount") = mhitPlayCount
          songRow("cd") = mhitCDNum
          songRow("totalcds") = mhitCDCount
          songRow("priorrating") = mh9byPriorRating
          ' A zero timestamp comes back from ConvertiPodTime as DateTime.MinValue.
          songRow("lastplayed") = ConvertiPodTime(mhitLastPlayDate)
          songRow("lastmodified") = ConvertiPodTime(mhitModDate)
          'convert rating to a string of *'s
          Dim intNumStars As Integer = Convert.ToInt32(mhitRating / 20)
          Dim strRatingStars As String = ""
          For i As Integer = 0 To intNumStars - 1
            strRatingStars &= "* "
          Next
          songRow("ratingstars") = strRatingStars

        End If

      Catch ex As Exception
        MessageBox.Show(ex.Message, "ReadMhit")
      End Try


    End Sub

    ''' <summary>
    ''' The header is the ID plus three Int32 fields, 16 bytes. String types then read 24 more, 40
    ''' in all, while types 15, 16 and 17 read 8 more and skip mhodTotalSize - mhodSize bytes of
    ''' data.
    ''' </summary>
    Private Sub ReadMhod()

      Dim readState As Integer = 0
      Dim intMhodStringType As Integer = 0

      Try
        'this is the song info or playlist info tag

        readState = 1
        'mhodSize
        Dim mhodSize As Integer = br.ReadInt32()

        readState = 2
        'mhodTotalSize
        Dim mhodTotalSize As Integer = br.ReadInt32()
        readState = 3
        'mhodStringType
        Dim mhodStringType As Integer = br.ReadInt32()

        readState = 4
        'mhodStringLength
        Dim mhodStringLength As Integer = 0
        Dim mhodEncodedStringLength As Integer = 0

        'if stringtype 15/16/17 then it is empty
        '     (Artwork or other binary data)
        readState = 5
        If mhodStringType = 15 OrElse mhodStringType = 16 Then

          'junk
          readState = 6
          junkBytes = br.ReadBytes(4)
          'junk
          readState = 7
          junkBytes = br.ReadBytes(4)

          'everything left is image data
          readState = 8
          mhodEncodedStringLength = mhodTotalSize - mhodSize
          readState = 9

        ElseIf mhodStringType = 17 Then

          'junk
          readState = 10
          junkBytes = br.ReadBytes(4)
          'junk
          readState = 11
          junkBytes = br.ReadBytes(4)

          'everything we have left is text data
          readState = 12
          mhodEncodedStringLength = mhodTotalSize - mhodSize
          readState = 13

        Else
          'unknown
          readState = 14
          junkBytes = br.ReadBytes(8)

          'mhodStringLength
          readState = 15
          mhodStringLength = br.ReadInt32()

          'mhodEncodedStringLength
          readState = 16
          mhodEncodedStringLength = br.ReadInt32()

          'unknown
          readState = 17
          junkBytes = br.ReadBytes(8)
          readState = 18
        End If

        'mhodString
        readState = 19
        Dim mhodString As String = ""
        ' These types went through the 40-byte branch above, so mhodTotalSize - 40 is the rest of
        ' the tag, thrown away whole.
        If mhodStringType = 100 OrElse mhodStringType = 52 OrElse mhodStringType = 50 OrElse mhodStringType = 51 Then

          'junk
          'throw away the entire mhod for these types
          readState = 20
          junkBytes = ReadBytesBounded(mhodTotalSize - 40)
          readState = 21

        ElseIf mhodStringType = 15 OrElse mhodStringType = 16 OrElse mhodStringType = 17 Then

          'junk 
          'for image or other binary data
          readState = 22
          junkBytes = ReadBytesBounded(mhodEncodedStringLength)
          readState = 23

        Else
          'mhodString
          'string is unicode, read appropriate bytes and convert
          readState = 24
          ' Encoding.Unicode is UTF-16 little-endian and mhodEncodedStringLength counts bytes, so
          ' a 10-byte value gives 5 characters. String types not listed below are read but stored
          ' nowhere.
          mhodString = System.Text.Encoding.Unicode.GetString(ReadBytesBounded(mhodEncodedStringLength))
          readState = 25

        End If

        readState = 26
        ' startedSong is set here rather than in ReadMhit, so only a song with at least one mhod
        ' gets stored.
        If readingSongs = True Then
          readState = 27
          If startedSong = False Then
            readState = 28
            startedSong = True
            readState = 29
          End If

          readState = 30
          Select Case mhodStringType
            Case 1 'title
              songRow("title") = mhodString
            Case 2 'path
              songRow("path") = mhodString
            Case 3 'album
              songRow("album") = mhodString
            Case 4 'artist
              songRow("artist") = mhodString
            Case 5 'genre
              songRow("genre") = mhodString
          End Select
          readState = 31
        Else 'reading playlists
          readState = 32
          ' In playlist mode this uses the playlistRow created by the preceding mhyp. Only type 1,
          ' the name, is kept for playlists.
          If startedPlaylist = False Then
            readState = 33
            startedPlaylist = True
          End If
          readState = 34
          If mhodStringType = 1 Then
            readState = 35
            playlistRow("name") = mhodString
            readState = 36
          End If
          readState = 37
        End If
        readState = 38

      Catch ex As Exception
        MessageBox.Show(ex.Message, "ReadMhod")
      End Try

    End Sub

    ''' <summary>
    ''' The ID plus two Int32 fields make 12 bytes, hence mhlpSize - 12. Clearing readingSongs makes
    ''' later mhod tags fill playlist rows.
    ''' </summary>
    Private Sub ReadMhlp()

      'This is the playlist list tag, all playlist info comes next
      'mhlpSize = Byte 5 - 8

      Try
        'mhbdSize
        Dim mhlpSize As Integer = br.ReadInt32()

        'mhbdNumberOfPlaylists
        Dim mhlpNumberOfPlaylists As Integer = br.ReadInt32()

        'junk
        junkBytes = ReadBytesBounded(mhlpSize - 12)

        readingSongs = False

      Catch ex As Exception
        MessageBox.Show(ex.Message, "ReadMhlp")
      End Try

    End Sub

    ''' <summary>
    ''' The ID plus eight Int32 fields make 36 bytes, hence mhypSize - 36. While readingSongs is
    ''' True the header is consumed and nothing is recorded.
    ''' </summary>
    Private Sub ReadMhyp()

      Try
        'mhypSize
        Dim mhypSize As Integer = br.ReadInt32()

        'mhypTotalSize
        Dim mhypTotalSize As Integer = br.ReadInt32()

        'mhypNumMHODChildren
        Dim mhypNumMHODChildren As Integer = br.ReadInt32()

        'mhypNumMHIPChildren
        Dim mhypNumMHIPChildren As Integer = br.ReadInt32()

        'mhypPlaylistType
        Dim mhypPlaylistType As Integer = br.ReadInt32()

        'unknown
        Dim unknown_one As Integer = br.ReadInt32()

        'unknown
        Dim unknown_two As Integer = br.ReadInt32()

        'unknown
        Dim unknown_three As Integer = br.ReadInt32()

        'junk
        junkBytes = ReadBytesBounded(mhypSize - 36)

        If readingSongs = False Then

          If startedPlaylist = False Then
            playlistRow = ds.Tables("playlist").NewRow
          End If
          'Add the values to the DataTable
          playlistIndex += 1
          ' The index is set as soon as the mhyp is read, so the mhip links that follow can use it
          ' before the row is stored.
          playlistRow("index") = playlistIndex
          playlistRow("type") = mhypPlaylistType 'type
          playlistRow("songcount") = mhypNumMHIPChildren

        End If

      Catch ex As Exception
        MessageBox.Show(ex.Message, "ReadMhyp")
      End Try

    End Sub

    ''' <summary>
    ''' Each link takes the index of the current playlistRow, so an mhip must follow its mhyp. Links
    ''' are added at once, not held pending like songs and playlists.
    ''' </summary>
    Private Sub ReadMhip()

      'mhipSize = Byte 5 - 8, mhipNumMHODChildren = Byte 13 - 16, mhipPlaylistSongIndex = Byte 21 - 24

      Try
        'mhipSize
        Dim mhipSize As Integer = br.ReadInt32()

        'mhipTotalSize
        Dim mhipTotalSize As Integer = br.ReadInt32()

        'junk - 0 in this
        junkBytes = br.ReadBytes(4)

        'junk - 0 in this
        junkBytes = br.ReadBytes(4)

        'mhipNumMHODChildren - 0 in this
        Dim mhipNumMHODChildren As Integer = br.ReadInt32()

        'mhipPlaylistSongIndex
        Dim mhipPlaylistSongIndex As Integer = br.ReadInt32()

        'mhipMysteryNumber - 0 in this
        Dim mhipMysteryNumber As Integer = br.ReadInt32()

        'junk
        junkBytes = ReadBytesBounded(mhipSize - 32)

        'Add the values to the DataTable
        playlistSongRow = ds.Tables("playlistsong").NewRow
        playlistSongRow("playlistindex") = playlistRow("index")
        playlistSongRow("songindex") = mhipPlaylistSongIndex
        ds.Tables("playlistsong").Rows.Add(playlistSongRow)

      Catch ex As Exception
        MessageBox.Show(ex.Message, "ReadMhip")
      End Try

    End Sub

    ''' <summary>
    ''' Subtracting 2082844800 moves the base from 1904 to 1970 before adding to 1970-01-01. An
    ''' input of 2082844800 gives 1970-01-01 00:00:00, while 0 gives 1904-01-01 and is returned as
    ''' Nothing, which is DateTime.MinValue. If anything throws, MinValue is returned as well.
    ''' </summary>
    Private Function ConvertiPodTime(ByVal iPodTime As UInt32) As DateTime

      'number came in as seconds since 1904
      'add that to 1/1/1904 and get the date.
      Dim convertedDate As DateTime = DateTime.MinValue
      Try
        convertedDate = DateTime.Parse("1970-01-01").AddSeconds(Convert.ToInt64(iPodTime) - 2082844800)
        If convertedDate = DateTime.Parse("1904-01-01") Then
          convertedDate = Nothing
        End If
      Catch ex As Exception
        'could have been error is so large number, disregard
        End Try

        Return convertedDate

    End Function

    ''' <summary>
    ''' Call these only when ValidiTunesDB is True, since ds is Nothing otherwise. Each table
    ''' belongs to the one DataSet, so changes to it also show through GetiTunesDBDataSet.
    ''' </summary>
    Public Function GetSongDataTable() As DataTable

        Return ds.Tables("song")

    End Function

    Public Function GetPlaylistTable() As DataTable

        Return ds.Tables("playlist")

    End Function

    Public Function GetPlaylistSongTable() As DataTable

        Return ds.Tables("playlistsong")

    End Function

    Public Function GetiTunesDBDataSet() As DataSet

        Return ds

    End Function

End Class
