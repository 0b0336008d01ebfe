Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class NoteTests

  <Fact>
  Public Sub NoteWrittenToThePlayerIsReadBackAndRemoved()
    ' A GUID gives each run its own player folder, ending in a backslash so folder names can be
    ' appended.
    Dim player As String = Path.Combine(Path.GetTempPath(), "player-" & Guid.NewGuid.ToString("N")) & "\"
    Directory.CreateDirectory(player & "Notes")
    ' NoteLocation is written before the transfer so the note is placed by that setting.
    Call New SettingsDB().SetSetting("Notes Library", "NoteLocation", "N")
    ' The note Shopping in the Lists folder is stored as Shopping.txt, the name later used to read
    ' and delete it.
    Note.TransferNoteToiPod(player, "Shopping", "Milk and bread", "Lists")

    Dim notes As DataTable = Note.GetNoteList(player, "Lists", False)
    Assert.Equal(1, notes.Rows.Count)
    Assert.Contains("Milk and bread", Note.GetEntireNoteText(player, "Lists", "Shopping.txt", False))

    ' DeleteNoteFromiPod returns True when it deletes, and the list is empty afterwards.
    Assert.True(Note.DeleteNoteFromiPod(player, "Lists", "Shopping.txt", False))
    Assert.Equal(0, Note.GetNoteList(player, "Lists", False).Rows.Count)
  End Sub

End Class
