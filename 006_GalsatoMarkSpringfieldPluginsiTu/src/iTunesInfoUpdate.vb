' A plugin control that copies play statistics from songs selected in the embedded sbcBrowser back
' into a chosen iTunes playlist. It passes the host's iPod drive and mount state on to the
' browser, and relays the browser's message events through the base OnMessage methods.
' CustomButton1Clicked opens the Parameters dialog, and on OK UpdateiTunes finds the playlist by
' name. It then matches each selected row to tracks by title, album and artist and writes the
' chosen fields. Progress goes through OnProgressStart, OnProgressUpdate and OnProgressStop, and
' the user can stop the run between rows through ProgressCancelled.
Option Explicit On

Imports System.Resources
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class iTunesInfoUpdate

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()
    End Sub

    Private Sub AfterInitialize()
        ' Add event handlers for all custom sub-controls (required because
        ' events from the sub-controls do not bubble up to the main plugin)
        AddHandler sbcBrowser.MessageStart, AddressOf Control_MessageStart
        AddHandler sbcBrowser.MessageUpdate, AddressOf Control_MessageUpdate
        AddHandler sbcBrowser.MessageStop, AddressOf Control_MessageStop

    End Sub

    Private Sub iTunesInfoUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load copies the current drive and mount state before asking the browser to refresh, so
        ' the first refresh sees the host's values.
        sbcBrowser.iPodDrive = iPodDrive
        sbcBrowser.iPodMounted = iPodMounted
        sbcBrowser.iPodChanged()

    End Sub

    Public Overrides Sub iPodChanged()
        sbcBrowser.iPodDrive = iPodDrive
        sbcBrowser.iPodMounted = iPodMounted
        ' The browser is refreshed only once the control sits on a form; before that, the Load
        ' handler does the refresh with the same values.
        If Me.FindForm Is Nothing = False Then
            sbcBrowser.iPodChanged()
        End If

        MyBase.iPodChanged()
    End Sub

    Private Sub Control_MessageStart(ByVal Title As String, ByVal Message As String, ByVal DisplayCancelButton As Boolean)
        OnMessageStart(Title, Message, DisplayCancelButton)
    End Sub

    Private Sub Control_MessageUpdate(ByVal Message As String)
        OnMessageUpdate(Message)
    End Sub

    Private Sub Control_MessageStop()
        OnMessageStop()
    End Sub

    Private textRes As New ResourceManager("Galsato.Mark.Springfield.Plugins.iTunesInfoUpdatePlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly())

    Public Overrides Sub CustomButton1Clicked()
        ' An empty selection is rejected before the dialog opens; UpdateiTunes fetches the
        ' selection again with its own call.
        If sbcBrowser.SelectedSongs().Rows.Count > 0 Then
            Dim parametersForm As New Parameters
            If parametersForm.ShowDialog() = DialogResult.OK Then
                UpdateiTunes(parametersForm.UpdatePlaylist, parametersForm.UpdateRating, parametersForm.UpdatePlaycount, parametersForm.UpdateLastPlayed)
            End If
            ' Disposed only after the properties have been read, because they read the dialog's
            ' check boxes and combo box.
            parametersForm.Dispose()
        Else
            System.Windows.Forms.MessageBox.Show(textRes.GetString("MSG_NO_SONGS_SELECTED"), System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub UpdateiTunes(ByVal PlaylistToUpdate As String, ByVal UpdateRating As Boolean, ByVal UpdatePlaycount As Boolean, ByVal UpdateLastPlayed As Boolean)
        ' currentSong counts processed rows and is the initial progress value, 0.
        Dim songsToUpdate As System.Data.DataTable, currentSong As Integer = 0
        Dim itunesConnection As iTunesLib.iTunesAppClass, playlistToSync As iTunesLib.IITPlaylist = Nothing
        Dim itunesSourceTracks As iTunesLib.IITTrackCollection
        Dim itunesSourceTrack As iTunesLib.IITTrack

        ' Nothing happens unless at least one field is chosen, repeating the dialog's rule for any
        ' other caller.
        If UpdateRating = True OrElse UpdatePlaycount = True OrElse UpdateLastPlayed = True Then
            Try
                songsToUpdate = sbcBrowser.SelectedSongs()
                itunesConnection = New iTunesLib.iTunesAppClass

                ' Exits on the first playlist whose name equals the chosen text; if none matches,
                ' playlistToSync stays Nothing and the not-found message is shown.
                For Each playlist As iTunesLib.IITPlaylist In itunesConnection.LibrarySource.Playlists
                    If playlist.Name = PlaylistToUpdate Then
                        playlistToSync = playlist
                        Exit For
                    End If
                Next

                If playlistToSync Is Nothing = False Then
                    ' The progress range runs from 0 to the row count; for example, 40 selected
                    ' rows give a range of 0..40, and the last OnProgressUpdate reports 40.
                    OnProgressStart(textRes.GetString("MSG_UPDATING_ITUNES"), textRes.GetString("MSG_PLEASE_WAIT"), 0, songsToUpdate.Rows.Count, currentSong, True)
                    For Each dr As System.Data.DataRow In songsToUpdate.Rows
                        ' DoEvents lets the cancel click be handled so ProgressCancelled can
                        ' change between rows.
                        System.Windows.Forms.Application.DoEvents()
                        ' After cancelling, the loop still walks the remaining rows but skips
                        ' them, and the finished message is still shown.
                        If Not ProgressCancelled Then
                            ' Convert.ToInt32 and Convert.ToDateTime throw on a DBNull column
                            ' value; that exception reaches the outer Catch and ends the whole
                            ' run.
                            Dim songPlaycount As Integer = Convert.ToInt32(dr.Item("playcount")), songRating As Integer = Convert.ToInt32(dr.Item("rating")), songLastPlayed As DateTime = Convert.ToDateTime(dr.Item("lastplayed"))
                            Dim songName As String = dr.Item("title").ToString, songAlbum As String = dr.Item("album").ToString, songArtist As String = dr.Item("artist").ToString
                            currentSong += 1
                            ' Format arguments: {0} is a line break, {1} the title, {2} the
                            ' artist, {3} the album.
                            OnProgressUpdate(String.Format(textRes.GetString("MSG_SEARCHING_FOR_SONG"), System.Environment.NewLine, songName, songArtist, songAlbum), currentSong)

                            ' Attempt to find a match for the current iPod track in the source playlist
                            If songName Is Nothing = False AndAlso songName.Length > 0 Then
                                ' The search only narrows the candidates by song name; the exact
                                ' name, album and artist checks below decide which tracks are
                                ' written.
                                itunesSourceTracks = playlistToSync.Search(songName, iTunesLib.ITPlaylistSearchField.ITPlaylistSearchFieldSongNames)
                                If itunesSourceTracks Is Nothing = False Then
                                    ' Every track that passes the checks is written, so duplicate
                                    ' tracks in the playlist all receive the same values.
                                    For Each itunesSourceTrack In itunesSourceTracks
                                        ' Check to make sure we're looking at the right track...first check name
                                        If itunesSourceTrack.Name = songName Then
                                            ' Then check album & artist (basically everything)
                                            If itunesSourceTrack.Album = songAlbum OrElse (itunesSourceTrack.Album Is Nothing AndAlso songAlbum.Length = 0) Then
                                                If itunesSourceTrack.Artist = songArtist OrElse (itunesSourceTrack.Artist Is Nothing AndAlso songArtist.Length = 0) Then
                                                    ' If track matches check to see which values need to be updated
                                                    Try
                                                        If UpdateRating Then
                                                            ' The inner Try drops a failed write for this track
                                                            ' only; the fields after the failing one are skipped
                                                            ' for it, and the run goes on.
                                                            itunesSourceTrack.Rating = songRating
                                                        End If
                                                        If UpdatePlaycount Then
                                                            itunesSourceTrack.PlayedCount = songPlaycount
                                                        End If
                                                        If UpdateLastPlayed Then
                                                            itunesSourceTrack.PlayedDate = songLastPlayed
                                                        End If
                                                    Catch
                                                    End Try
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                    ' Also shown after a cancelled run, since cancelling only skips the remaining
                    ' rows.
                    System.Windows.Forms.MessageBox.Show(textRes.GetString("MSG_FINISHED"), System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Else
                    System.Windows.Forms.MessageBox.Show(textRes.GetString("MSG_PLAYLIST_NOT_FOUND"), System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                ' A missing or unregistered iTunes COM class is recognised only by this text in
                ' the exception message.
                If ex.Message.IndexOf("not valid or not registered") > -1 Then
                    System.Windows.Forms.MessageBox.Show(textRes.GetString("MSG_NO_ITUNES"), System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Else
                    ' Every other failure is logged under the label "iTunesInfoUpdate.btnOK_Click"
                    ' rather than shown.
                    LogFile.WriteLog("iTunesInfoUpdate.btnOK_Click", ex.Message, True, True)
                End If
            Finally
                ' Runs on every path, including the playlist-not-found path where OnProgressStart
                ' was never called.
                OnProgressStop()
            End Try
        End If

    End Sub

End Class
