Imports iPodMaker

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A stand-in player made with the maker in a fresh temp folder, handed to plugins the way the
''' program hands them the player: the drive with a trailing separator. Each player also gets its
''' own settings and plugin data folder (XDG_CONFIG_HOME), so tests start from the defaults.
''' </summary>
Public Class Player
  Public ReadOnly Root As String
  Public ReadOnly Drive As String
  Public ReadOnly Songs As New List(Of Song)

  Public Sub New(Optional ByVal name As String = "Test Player")
    Root = Path.Combine(Path.GetTempPath(), "localtests", Guid.NewGuid().ToString("N"))
    Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Root & "-config")
    Directory.CreateDirectory(Application.UserAppDataPath)
    Songs.Add(New Song With {.Title = "Morning Tide", .Artist = "Harbour Lights", .Album = "Salt", .Genre = "Folk", .Year = 2004, .Track = 1, .Bitrate = 192, .Size = 4000000, .Rating = 80, .PlayCount = 12, .LastPlayed = New Date(2006, 3, 14, 8, 15, 0)})
    Songs.Add(New Song With {.Title = "Grid Lines", .Artist = "Copper Static", .Album = "Signal", .Genre = "Electronic", .Year = 2005, .Track = 2, .Bitrate = 256, .Size = 6000000, .Rating = 40, .PlayCount = 3})
    Songs.Add(New Song With {.Title = "Paper Boats", .Artist = "Mira Okafor", .Album = "Salt", .Genre = "Jazz", .Year = 2003, .Track = 4, .Bitrate = 160, .Size = 3000000})
    Dim lists As New List(Of Playlist) From {New Playlist("Favourites", {Songs(2), Songs(0)})}
    Drive = PlayerMaker.Make(Root, name, Songs, lists)
  End Sub

  ''' <summary>A folder on the PC beside the player, for files to copy or export.</summary>
  Public Function PcFolder(ByVal name As String) As String
    Dim folder As String = Path.Combine(Root & "-pc", name)
    Directory.CreateDirectory(folder)
    Return folder
  End Function
End Class
