Imports Galsato.Mark.Springfield.Plugins.PlaylistTransferPlugin

Public Class PlaylistTransferTests
  Inherits PluginTest

  Private Function OpenWithFavouritesTicked() As PlaylistTransfer
    ' The player holds one playlist, Favourites, and ticking it makes it the one
    ' CustomButton1Clicked transfers.
    Dim plugin As PlaylistTransfer = Open(New PlaylistTransfer)
    Dim list As ListView = Dialogs.Named(Of ListView)(plugin, "lvwPlaylist")
    Assert.Equal({"Favourites"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    list.Items(0).Checked = True
    Return plugin
  End Function

  <Fact>
  Public Sub TransferMakesThePlaylistWithTheMatchingLibraryTracksOnce()
    ' The library has two Paper Boats tracks that differ only by album. The expected items are 3,
    ' the Small Hours match rather than the Demo, then 2 for Morning Tide, in the playlist's
    ' order.
    WriteLibrary(Track(1, "Paper Boats", "Mira Okafor", "Small Hours (Demo)"), Track(2, "Morning Tide", "Harbour Lights", "Salt"),
                 Track(3, "Paper Boats", "Mira Okafor", "Small Hours"), Track(4, "Grid Lines", "Copper Static", "Signal"))
    Dim plugin As PlaylistTransfer = OpenWithFavouritesTicked()
    Using d As New Dialogs
      ' Running the transfer twice must still leave two items, with no duplicates and no dialog.
      plugin.CustomButton1Clicked()
      plugin.CustomButton1Clicked()
      Assert.Empty(d.Seen)
    End Using
    Assert.Equal({"3", "2"}, PlaylistItems("Favourites"))
  End Sub

  <Fact>
  Public Sub WithoutAniTunesLibraryTheTransferSaysSo()
    ' No library is written and the base constructor deletes the file, so one message is expected,
    ' the plugin's MSG_NO_ITUNES text, answered with OK.
    Dim plugin As PlaylistTransfer = OpenWithFavouritesTicked()
    Using d As New Dialogs(Dialogs.Press("OK"))
      plugin.CustomButton1Clicked()
      Assert.Equal({AppText(GetType(PlaylistTransfer), "MSG_NO_ITUNES")}, d.Seen)
    End Using
  End Sub
End Class
