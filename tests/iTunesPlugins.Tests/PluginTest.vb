Imports System.Resources
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports iPodMaker

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test starts from: fresh user data, no iTunes library file yet (the stand-in reads
''' ITUNES_LIBRARY), a stand-in player made with the maker, and a form that shows a plugin with the
''' player mounted, as the program does.
''' </summary>
Public MustInherit Class PluginTest
  Implements IDisposable

  Protected Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "iTunesPluginsTests_" & Process.GetCurrentProcess.Id)
  Protected Shared ReadOnly LibraryFile As String = Path.Combine(Root, "iTunes Library.xml")
  Protected ReadOnly Host As New Form
  Protected ReadOnly Drive As String
  Protected ReadOnly Songs As New List(Of Song)
  Private ReadOnly Unanswered As New Watchdog

  Shared Sub New()
    Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "cfg"))
    Environment.SetEnvironmentVariable("ITUNES_LIBRARY", LibraryFile)
  End Sub

  Protected Sub New()
    For Each f As String In Directory.GetFiles(Application.UserAppDataPath)
      File.Delete(f)
    Next
    File.Delete(LibraryFile)
    Songs.Add(New Song With {.Title = "Morning Tide", .Artist = "Harbour Lights", .Album = "Salt", .Rating = 80, .PlayCount = 12, .LastPlayed = New Date(2006, 3, 14, 8, 15, 0)})
    Songs.Add(New Song With {.Title = "Grid Lines", .Artist = "Copper Static", .Album = "Signal", .Rating = 40, .PlayCount = 3})
    Songs.Add(New Song With {.Title = "Paper Boats", .Artist = "Mira Okafor", .Album = "Small Hours"})
    Drive = PlayerMaker.Make(Path.Combine(Root, "player" & Date.Now.Ticks), "Test Player", Songs, {New Playlist("Favourites", {Songs(2), Songs(0)})})
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Unanswered.Dispose()
    Host.Dispose()
    Directory.Delete(Drive, True)
    Assert.Empty(Unanswered.Closed)
  End Sub

  ''' <summary>Shows the plugin on the form with the player mounted, as the program adds it.</summary>
  Protected Function Open(Of T As BasePlugin)(ByVal plugin As T) As T
    plugin.iPodDrive = Drive
    plugin.iPodMounted = True
    plugin.Dock = DockStyle.Fill
    Host.Controls.Clear()
    Host.Controls.Add(plugin)
    Using d As New Dialogs
      Host.Show()
      plugin.iPodChanged()
      Assert.Empty(d.Seen)
    End Using
    Return plugin
  End Function

  ''' <summary>Writes the iTunes library file with these tracks and playlists.</summary>
  Protected Shared Sub WriteLibrary(ByVal ParamArray content() As XElement)
    Call New XElement("library", content).Save(LibraryFile)
  End Sub

  Protected Shared Function Track(ByVal id As Integer, ByVal name As String, ByVal artist As String, ByVal album As String) As XElement
    Return <track id=<%= id %> name=<%= name %> artist=<%= artist %> album=<%= album %>/>
  End Function

  Protected Shared Function Library() As XElement
    Return XElement.Load(LibraryFile)
  End Function

  ''' <summary>The track ids of the library playlist with this name.</summary>
  Protected Shared Function PlaylistItems(ByVal name As String) As IEnumerable(Of String)
    Return Library.Elements("playlist").Single(Function(p) p.@name = name).Elements("item").Select(Function(i) i.@track)
  End Function

  ''' <summary>A text of the plugin's own AppText.</summary>
  Protected Shared Function AppText(ByVal plugin As Type, ByVal key As String) As String
    Dim res As New ResourceManager(plugin.Namespace & ".AppText", plugin.Assembly)
    Return res.GetString(key)
  End Function
End Class
