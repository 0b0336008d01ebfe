Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Plugins.TextLibraryPlugin

Public Class TextLibraryTests
  Private ReadOnly player As New Player
  ''' <summary>
  ''' Not ReadOnly: Open is called inside each test, so folders or settings can be prepared on the
  ''' player before the plugin first reads them.
  ''' </summary>
  Private plugin As TextLibrary

  Private Sub Open()
    plugin = Host(New TextLibrary, player.Drive)
  End Sub

  Private Function Notes() As IEnumerable(Of String)
    ' Sub-item 2 holds the note's name, which is the value the tests compare.
    Return Find(Of ListView)(plugin, "lvwNotes").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text)
  End Function

  Private Function Category() As ComboBox
    Return Find(Of ComboBox)(plugin, "cboCategory")
  End Function

  ''' <summary>
  ''' A step for the note dialog: it sets the category, name and body, then clicks btnSave.
  ''' </summary>
  Private Function Write(ByVal cat As String, ByVal name As String, ByVal body As String) As Action(Of Form)
    Return Fill(Sub(f)
                  Find(Of ComboBox)(f, "cboCategory").Text = cat
                  Find(Of TextBox)(f, "txtName").Text = name
                  Find(Of TextBox)(f, "txtNote").Text = body
                End Sub, "btnSave")
  End Function

  Private Sub AddPancakes()
    Answer(Write("Recipes", "Pancakes", "Flour, eggs and milk."))
    plugin.AddButtonClicked()
  End Sub

  <Fact>
  Public Sub AddWritesTheNoteIntoItsCategory()
    Open()
    AddPancakes()
    Assert.True(AllAnswered)
    ' A note in category Recipes lands at Notes/Library/Recipes/<name>.txt on the player.
    Assert.Contains("Flour, eggs and milk.", File.ReadAllText(player.Drive & "Notes/Library/Recipes/Pancakes.txt"))
    Assert.Equal("Recipes", Category.Text)
    Assert.Equal({"Pancakes"}, Notes)
  End Sub

  <Fact>
  Public Sub NoteLoadedFromALongFileBecomesPages()
    Dim source As String = Path.Combine(player.PcFolder("texts"), "Long Story.txt")
    ' 200 lines of 25 characters plus line breaks come to over 5000 bytes, more than one 4 KB
    ' page, so the note is stored as a folder of pages.
    File.WriteAllText(source, String.Join(Environment.NewLine, Enumerable.Repeat("A line of the long story.", 200)))
    Open()
    ' The browse button opens the file chooser only after Fill returns. ChooseFiles answers the
    ' chooser, and the final Click saves the note dialog.
    Answer(Fill(Sub(f) Find(Of ComboBox)(f, "cboCategory").Text = "Books", "btnBrowse"), ChooseFiles(source), Click("btnSave"))
    plugin.AddButtonClicked()
    Assert.True(AllAnswered)
    Assert.True(File.Exists(player.Drive & "Notes/Library/Books/Long Story/Page 2.txt"))
    Assert.Equal({"Long Story"}, Notes)

    Find(Of ListView)(plugin, "lvwNotes").Items(0).Selected = True
    Dim shown As String = Nothing
    ' Captures the text the edit dialog shows, then closes the dialog without saving.
    Answer(Fill(Sub(f) shown = Find(Of TextBox)(f, "txtNote").Text, "btnClose"))
    plugin.EditButtonClicked()
    ' The pages joined back must equal the source file exactly.
    Assert.Equal(File.ReadAllText(source), shown)

    ' Greek letters take two bytes each: the pages are shorter, each within the player's 4 KB.
    File.WriteAllText(source, String.Join(Environment.NewLine, Enumerable.Repeat("Μια γραμμή της μεγάλης ιστορίας.", 200)), Text.Encoding.UTF8)
    Answer(Fill(Sub(f) Find(Of ComboBox)(f, "cboCategory").Text = "Greek", "btnBrowse"), ChooseFiles(source), Click("btnSave"))
    plugin.AddButtonClicked()
    ' Every page must hold at least 1 byte and at most 4096, so the split may not run past the
    ' limit when characters take two bytes.
    Assert.All(Directory.GetFiles(player.Drive & "Notes/Library/Greek/Long Story"), Sub(page) Assert.InRange(New FileInfo(page).Length, 1, 4096))
    ' Reading the note back through the library joins its pages into the original text.
    Assert.Equal(File.ReadAllText(source), Note.GetEntireNoteText(player.Drive, "Library\Greek", "Long Story", False))
  End Sub

  <Fact>
  Public Sub EditReplacesTheNote()
    Open()
    AddPancakes()
    Find(Of ListView)(plugin, "lvwNotes").Items(0).Selected = True
    Dim shown As String = Nothing
    Answer(Fill(Sub(f)
                  ' The text is captured before it is replaced, which shows the dialog opened with
                  ' the stored note.
                  shown = Find(Of TextBox)(f, "txtNote").Text
                  Find(Of TextBox)(f, "txtNote").Text = "Flour, eggs, milk and sugar."
                End Sub, "btnSave"))
    plugin.EditButtonClicked()
    Assert.Contains("Flour, eggs and milk.", shown)
    Assert.Contains("sugar", File.ReadAllText(player.Drive & "Notes/Library/Recipes/Pancakes.txt"))
    Assert.Equal({"Pancakes"}, Notes)
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub RemoveAsksAndDeletesTheNote()
    Open()
    AddPancakes()
    Find(Of ListView)(plugin, "lvwNotes").Items(0).Selected = True
    Answer(Reply(DialogResult.Yes))
    plugin.RemoveButtonClicked()
    ' The confirmation names the note. Answering Yes deletes the file and empties the list.
    Assert.Equal({"Remove the note ""Pancakes"" from the iPod?"}, Messages)
    Assert.False(File.Exists(player.Drive & "Notes/Library/Recipes/Pancakes.txt"))
    Assert.Empty(Notes)
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub CategoriesAreTheLibraryFolders()
    ' The folders exist before Open, so the categories come from the disk at load.
    Directory.CreateDirectory(player.Drive & "Notes/Library/Jokes")
    Directory.CreateDirectory(player.Drive & "Notes/Library/Poems")
    Open()
    ' The names are sorted before comparing, so the test does not depend on the order in which
    ' folders are listed.
    Assert.Equal({"Jokes", "Poems"}, Category.Items.Cast(Of DataRowView).Select(Function(r) r("foldername").ToString).OrderBy(Function(s) s))
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub NotesStoredAsContactsWhenTheLibrarySaysSo()
    ' The setting is stored before Open so the plugin reads it on load. With "C", the plugin is
    ' expected to show radContacts checked and write the note as a vCard file under Contacts.
    Call New SettingsDB().SetSetting("Notes Library", "NoteLocation", "C")
    Open()
    AddPancakes()
    Assert.True(Find(Of RadioButton)(plugin, "radContacts").Checked)
    Assert.Single(Directory.GetFiles(player.Drive & "Contacts", "Pancakes.vcf", SearchOption.AllDirectories))
    Assert.Equal("Recipes", Category.Text)
    Assert.Equal({"Pancakes"}, Notes)
    Assert.True(AllAnswered)
  End Sub

  <Fact>
  Public Sub SavingWithoutTextOrNameSaysWhatIsMissing()
    Open()
    ' The dialog stays open after each message, so the next Write answers it again. btnClose
    ' finally ends it.
    Answer(Write("Recipes", "Pancakes", ""), Reply(DialogResult.OK), Write("Recipes", "", "Flour"), Reply(DialogResult.OK), Click("btnClose"))
    plugin.AddButtonClicked()
    Assert.Equal({"Please enter the text of the note.", "Please enter a name for the note."}, Messages)
    ' Neither failed save may create the library folder.
    Assert.False(Directory.Exists(player.Drive & "Notes/Library"))
    Assert.True(AllAnswered)
  End Sub

End Class
