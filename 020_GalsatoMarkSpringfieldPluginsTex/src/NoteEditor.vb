' A modal form that creates a note, or replaces an existing one, on an iPod drive, with the text
' typed in or loaded from a file. The constructor stores the drive and fills the category list
' from the folders under Library. To edit a note, call EditNote instead of ShowDialog: it loads
' the existing body, records where and how the original was stored, and turns on edit mode. Saving
' then deletes that original before writing the new copy to the folder of the chosen category.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

''' <summary>
''' Class for editing or creating Notes.
''' </summary>
Partial Public Class NoteEditor
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal iPodDriveLetter As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        iPodDrive = iPodDriveLetter
        ' This has to come after iPodDrive is set, because RefreshCategories reads the drive to
        ' list its folders.
        AfterInitialize()
    End Sub

    Private textRes As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.TextLibraryPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)
    Private settingsLib As New SettingsDB

    Private iPodDrive As String
    ''' <summary>
    ''' The three original values are captured by EditNote so that saving can still find and delete
    ''' the replaced file after the user changes the category or name.
    ''' </summary>
    Private originalAsContact As Boolean
    Private originalCategory As String
    Private originalNoteFileName As String
    ''' <summary>
    ''' True only from EditNote until the original has been deleted, so a new note never triggers a
    ''' delete.
    ''' </summary>
    Private editMode As Boolean = False

    Private Sub AfterInitialize()
        RefreshCategories()
    End Sub

    Public Sub EditNote(ByVal NoteName As String, ByVal NoteFileName As String, ByVal Category As String, ByVal AsContact As Boolean)
        ' The category is appended to the Library path, so "Work" gives "Library\Work".
        Dim noteFolder As String = "Library\" & Category
        Dim noteBody As String = Note.GetEntireNoteText(iPodDrive, noteFolder, NoteFileName, AsContact)
        originalCategory = Category
        originalAsContact = AsContact
        originalNoteFileName = NoteFileName
        cboCategory.Text = Category
        txtName.Text = NoteName
        txtNote.Text = noteBody
        editMode = True
        ShowDialog()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' A name and some text are both required; if either is missing, a message is shown and
        ' nothing is written.
        If (txtNote.Text.Length > 0) Then
            If (txtName.Text.Length > 0) Then
                Try
                    Dim category As String = cboCategory.Text
                    Dim success As Boolean
                    Dim noteFolder As String = "Library\" & category
                    success = True
                    If editMode Then
                        Dim oldNoteFolder As String = "Library\" & Me.originalCategory
                        'Delete the original note
                        success = Note.DeleteNoteFromiPod(iPodDrive, oldNoteFolder, originalNoteFileName, originalAsContact)
                        ' Once the original is gone, a later save only writes the new copy.
                        If success Then editMode = False
                    End If
                    ' If deleting the original fails, the new copy is not written and the form
                    ' stays open; exceptions are logged and also leave it open.
                    If success Then
                        ' The name and body are trimmed before writing, and the folder comes from
                        ' the combo box text as typed, so a category that is not in the list is
                        ' used as it stands.
                        Note.TransferNoteToiPod(iPodDrive, txtName.Text.Trim, txtNote.Text.Trim, noteFolder)
                        DialogResult = DialogResult.OK
                        Close()
                    End If
                Catch ex As Exception
                    LogFile.WriteLog("Library.NoteEditor. btnSave_Click", ex.Message, True, True)
                End Try
            Else
                MessageBox.Show(textRes.GetString("MSG_NO_NAME"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show(textRes.GetString("MSG_NO_TEXT"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If (dlgOpenFile.ShowDialog() = DialogResult.OK) Then
            Try
                Dim fileEncoding As System.Text.Encoding
                'Get the filename without the extension
                Dim fileName As String
                Dim noteFile As String = dlgOpenFile.FileName
                Dim index As Integer = noteFile.LastIndexOf(IO.Path.DirectorySeparatorChar)
                If index > -1 Then
                    fileName = noteFile.Substring(index + 1)
                Else
                    fileName = noteFile
                End If
                index = fileName.LastIndexOf(".")
                If index > -1 Then
                    fileName = fileName.Substring(0, index)
                End If
                txtName.Text = fileName
                ' The encoding is detected first so the whole file is read with it into the note
                ' body.
                fileEncoding = Utilities.GetFileEncoding(noteFile)
                Dim reader As New IO.StreamReader(noteFile, fileEncoding)
                txtNote.Text = reader.ReadToEnd
                reader.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If
    End Sub

    Private Sub RefreshCategories()
        Try
            Dim asContact As Boolean
            Dim categoryList As DataTable
            Dim storeAsContact As String = Me.settingsLib.GetSetting("Notes Library", "NoteLocation", "N")
            ' A NoteLocation of "C" lists contact-style folders; the default "N", or any other
            ' value, lists plain note folders.
            asContact = (storeAsContact = "C")
            categoryList = Note.GetFolderList(iPodDrive, "Library", asContact)
            ' Display and value columns are set before the data source is assigned; if the lookup
            ' fails, the error is logged and the list stays unbound.
            cboCategory.DisplayMember = "foldername"
            cboCategory.ValueMember = "folderpath"
            cboCategory.DataSource = categoryList
        Catch ex As Exception
            LogFile.WriteLog("NoteEditor.RefreshCategories", ex.Message, True, True)
        End Try

    End Sub
End Class
