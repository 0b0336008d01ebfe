Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class iTunesDBTests

  <Fact>
  Public Sub ReadsSongsAndPlaylistsFromThePlayer()
    Dim player As New Player
    Dim db As New iTunesDB(player.Drive)
    ' The maker's database must be recognised before any table is read.
    Assert.True(db.ValidiTunesDB)
    Dim song As DataRow = db.GetSongDataTable.Select("title = 'Morning Tide'")(0)
    Assert.Equal({"Harbour Lights", "Salt", "Folk"}, {song("artist"), song("album"), song("genre")})
    Assert.Equal({2004, 1, 192, 4000000, 80, 12}, {song("year"), song("track"), song("bitrate"), song("size"), song("rating"), song("playcount")})
    Assert.Equal(New Date(2006, 3, 14, 8, 15, 0), song("lastplayed"))
    ' The player's own playlist, named after the player, comes before Favourites.
    Assert.Equal({"Test Player", "Favourites"}, db.GetPlaylistTable.Rows.Cast(Of DataRow).Select(Function(r) r("name").ToString))
    ' The rows with playlistindex 2 are expected to be Favourites' entries, in playlist order:
    ' Paper Boats then Morning Tide.
    Dim favourites = db.GetPlaylistSongTable.Select("playlistindex = 2").Select(Function(r) CInt(r("songindex")))
    Assert.Equal({player.Songs(2).Id, player.Songs(0).Id}, favourites)
  End Sub

End Class
