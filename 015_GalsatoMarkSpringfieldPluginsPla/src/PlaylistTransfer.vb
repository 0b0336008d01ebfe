' Lists the playlists stored in the iPod's database and copies the checked ones into the iTunes
' library through the iTunes COM interface. Loading the control, and any iPod change while it sits
' on a form, call GetiPodPlaylists, which fills the list view with each playlist's name and
' database index. The custom button runs ExportPlaylists, which reads that index back, gets the
' playlist's songs from GetPlaylistSongs and adds the matching iTunes library tracks to a user
' playlist of the same name. Each OnMessageStart is paired with OnMessageStop in a Finally block.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports iTunesLib

Public Class PlaylistTransfer
    Inherits BasePlugin

    ''' <summary>
    ''' Supplies the localized message strings used in the dialogs and progress messages below.
    ''' </summary>
    Private textRes As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.PlaylistTransferPlugin.AppText", _
            System.Reflection.Assembly.GetExecutingAssembly)

    Private Sub PlaylistTransfer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetiPodPlaylists()
    End Sub

    Private Sub lvwPlaylist_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwPlaylist.Resize
        ' Keeps the single visible column 20 pixels narrower than the list view as it resizes.
        lvwPlaylist.Columns(0).Width = Me.lvwPlaylist.Width - 20
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        For Each item As ListViewItem In lvwPlaylist.Items
            item.Checked = True
        Next
    End Sub

    Private Sub btnUnselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnselectAll.Click
        For Each item As ListViewItem In lvwPlaylist.Items
            item.Checked = False
        Next
    End Sub

    Public Overrides Sub CustomButton1Clicked()
        ' With nothing checked, the user sees a message and no iTunes connection is made.
        If lvwPlaylist.CheckedItems.Count > 0 Then
            ExportPlaylists()
        Else
            MessageBox.Show(textRes.GetString("MSG_NO_PLAYLISTS_SELECTED"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub GetiPodPlaylists()
        ' Clearing first means the list stays empty when no iPod is mounted.
        lvwPlaylist.Items.Clear()
        If iPodMounted Then
            OnMessageStart(textRes.GetString("MSG_READING_ITUNESDB"), textRes.GetString("MSG_GETTING_PLAYLISTS"), False)
            Try
                Dim db As New iTunesDB(iPodDrive)
                Dim ds As DataTable = db.GetPlaylistTable
                Dim liToAdd As ListViewItem
                For Each dr As DataRow In ds.Rows
                    ' Rows whose type is 1 are never listed, so they cannot be exported.
                    If Convert.ToInt32(dr("type")) = 1 Then Continue For
                    liToAdd = New ListViewItem(dr("name").ToString())
                    liToAdd.SubItems.Add(dr("index").ToString)
                    lvwPlaylist.Items.Add(liToAdd)
                Next
            Catch ex As Exception
                ' On failure, the error is logged and any rows added before it remain in the list.
                LogFile.WriteLog("PlaylistPlugin.Playlist.GetiPodPlaylists", ex.Message, True, True)
            Finally
                OnMessageStop()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns a table with the song table's columns and one row per playlist entry, in the order
    ''' that Select returns the entries. For example, entries with songindex 7 then 3 give song 7's
    ''' row then song 3's. Entries with no matching song are dropped, repeated entries give repeated
    ''' rows, and any error returns Nothing, which the caller skips.
    ''' </summary>
    Private Function GetPlaylistSongs(ByVal PlaylistIndex As Integer) As DataTable
        Try
            Dim db As New iTunesDB(iPodDrive)
            Dim songDT As DataTable = db.GetSongDataTable
            ' Clone copies only the schema, so the copied ItemArray values fit the new table's
            ' columns.
            Dim outDT As DataTable = songDT.Clone
            Dim playlistDT As DataTable = db.GetPlaylistSongTable
            Dim songDR As DataRow
            Dim drSet As DataRow() = playlistDT.Select("playlistindex = " + PlaylistIndex.ToString)
            For Each dr As DataRow In drSet
                Dim filteredDRset As DataRow() = songDT.Select("index = " + dr("songindex").ToString)
                If filteredDRset.Length > 0 Then
                    songDR = filteredDRset(0)
                    outDT.Rows.Add(songDR.ItemArray)
                End If
            Next
            Return outDT
        Catch ex As Exception
            LogFile.WriteLog("ExportPlaylist.GetPlayllistSongs", ex.Message, True, True)
            Return Nothing
        End Try
    End Function

    Public Overrides Sub iPodChanged()
        ' Reloads only while the control is hosted on a form.
        If Me.FindForm IsNot Nothing Then GetiPodPlaylists()
    End Sub

    Private Sub ExportPlaylists()
        OnMessageStart(textRes.GetString("MSG_TRANSFERRING_PLAYLISTS"), "", False)
        Try
            Dim iTApp As New iTunesApp, iTunesPlaylist As IITLibraryPlaylist, iTunesTrack As IITTrack
            Dim iTUserPlaylist As IITUserPlaylist
            iTunesPlaylist = iTApp.LibraryPlaylist
            Dim iTSource As IITSource = iTApp.LibrarySource
            Dim iTSourcePlaylists As IITPlaylistCollection = iTSource.Playlists

            For Each li As ListViewItem In lvwPlaylist.CheckedItems
                Dim iPodPlaylistName As String = li.SubItems(0).Text.ToString
                Dim iPodPlaylistIndex As Integer = Convert.ToInt32(li.SubItems(1).Text)
                OnMessageUpdate(iPodPlaylistName)

                ' TryCast yields Nothing when no playlist has this name or it is not a user
                ' playlist, and in both cases a new playlist with the same name is created.
                iTUserPlaylist = TryCast(iTSourcePlaylists.ItemByName(iPodPlaylistName), IITUserPlaylist)
                If iTUserPlaylist Is Nothing Then iTUserPlaylist = CType(iTApp.CreatePlaylist(iPodPlaylistName), IITUserPlaylist)
                ' Smart playlists are left unchanged.
                If iTUserPlaylist.Smart = True Then Continue For
                Dim songTable As DataTable = GetPlaylistSongs(iPodPlaylistIndex)
                If songTable Is Nothing Then Continue For
                For Each dr As DataRow In songTable.Rows
                    Dim iPodSongName As String = dr("title").ToString
                    Dim iPodAlbumName As String = dr("album").ToString
                    Dim iPodArtistName As String = dr("artist").ToString
                    OnMessageUpdate(iPodPlaylistName + System.Environment.NewLine + iPodSongName)
                    Dim TrackAdd As Boolean = True
                    Dim iTCollection As IITTrackCollection
                    ' A song counts as already present only if title, album and artist all equal
                    ' the iPod values exactly. Search only narrows the candidates.
                    iTCollection = iTUserPlaylist.Search(iPodSongName, ITPlaylistSearchField.ITPlaylistSearchFieldDisplayedFields)
                    If iTCollection IsNot Nothing Then
                        For Each iTunesTrack In iTCollection
                            If iTunesTrack.Name = iPodSongName Then
                                If iTunesTrack.Album = iPodAlbumName Then
                                    If iTunesTrack.Artist = iPodArtistName Then
                                        TrackAdd = False
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                    If TrackAdd Then
                        ' The first library track with the same three values is added. If no
                        ' library track matches, the song is skipped without notice.
                        iTCollection = iTunesPlaylist.Search(iPodSongName, ITPlaylistSearchField.ITPlaylistSearchFieldDisplayedFields)
                        If iTCollection IsNot Nothing Then
                            For Each iTunesTrack In iTCollection
                                If iTunesTrack.Name = iPodSongName Then
                                    If iTunesTrack.Album = iPodAlbumName Then
                                        If iTunesTrack.Artist = iPodArtistName Then
                                            iTUserPlaylist.AddTrack(CObj(iTunesTrack))
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            ' The COM "not valid or not registered" error gets a user message, and all other
            ' errors are only logged.
            If ex.Message.IndexOf("not valid or not registered") > -1 Then
                MessageBox.Show(textRes.GetString("MSG_NO_ITUNES"))
            Else
                LogFile.WriteLog("PlaylistPlugin.Playlist.ExportPlaylists", ex.Message, True, True)
            End If
        Finally
            OnMessageStop()
        End Try
    End Sub

End Class
