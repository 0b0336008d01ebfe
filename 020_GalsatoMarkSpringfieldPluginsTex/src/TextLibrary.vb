' Plugin form that lists notes stored under a Library folder on the connected iPod drive, grouped
' by category, with a choice between the notes and contacts locations. Loading restores the
' location from settings, and checking either radio button runs RefreshCategories, which rebinds
' the category combo and then makes sure RefreshList has filled the list view. The
' loadingCategories and listRefreshed fields keep the combo's change event and the explicit reload
' from running at the wrong time. Add, edit and remove actions open NoteEditor or delete a note,
' then refresh the affected view.
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class TextLibrary
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.BasePlugin

    ''' <summary>
    ''' Message text, such as the remove confirmation, is read from the AppText resources in this
    ''' assembly.
    ''' </summary>
    Private textRes As New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.TextLibraryPlugin.AppText", _
        System.Reflection.Assembly.GetExecutingAssembly)

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Both the folder list and the note list are read from iPodDrive, so reloading categories also
    ''' reloads the notes.
    ''' </summary>
    Public Overrides Sub iPodChanged()
        'Check for available categories
        Me.RefreshCategories()
    End Sub

    Private Sub TextLibrary_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oSettings As New SettingsDB
        Dim sTemp As String

        ' A stored "C" selects contacts; any other value, including the default "N" when nothing
        ' is stored, selects notes.
        sTemp = oSettings.GetSetting("Notes Library", "NoteLocation", "N")
        If sTemp = "C" Then
            Me.radContacts.Checked = True
        Else
            Me.radNotes.Checked = True
        End If
        ' Checking a radio button above fires its CheckedChanged handler and so RefreshCategories;
        ' this call reloads the list anyway, which covers the case where the checked state did not
        ' change.
        Me.RefreshList()
    End Sub

    Private Sub radNotes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radNotes.CheckedChanged
        If radNotes.Checked Then
            Me.RefreshCategories()
        End If
    End Sub

    Private Sub radContacts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radContacts.CheckedChanged
        If radContacts.Checked Then
            Me.RefreshCategories()
        End If
    End Sub

    Private Sub cboCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        ' Skipped while RefreshCategories swaps the data source, because binding fires this event
        ' before the earlier selection has been restored.
        If Not loadingCategories Then
            Me.RefreshList()
        End If
    End Sub

    Private Sub RefreshCategories()
        Dim oTable As DataTable
        Dim bNotes As Boolean
        Dim sCategory As String
        Dim oItem As Object
        Dim oException As System.Exception

        Try
            Me.loadingCategories = True

            'Find which library we are to use
            bNotes = Me.radContacts.Checked

            'Store the selected item, if any
            sCategory = Nothing
            ' The bound folderpath value is saved, not the display name, so the same folder can be
            ' matched after rebinding.
            If Me.cboCategory.SelectedIndex > -1 Then
                sCategory = Me.cboCategory.SelectedValue.ToString
            End If

            'Get the list of folders
            oTable = Note.GetFolderList(iPodDrive, "Library", bNotes)

            'Add these to the table
            Me.cboCategory.DisplayMember = "foldername"
            Me.cboCategory.ValueMember = "folderpath"
            Me.cboCategory.DataSource = oTable
            Me.loadingCategories = False
            ' From here on, selection changes reach RefreshList through the event handler, which
            ' sets listRefreshed; clearing it lets the end of this method see whether that
            ' happened.
            listRefreshed = False

            'Reload the selected item
            For Each oItem In Me.cboCategory.Items
                ' If the saved path is still in the new table, it is selected again; if it is
                ' gone, nothing matches and the first-item rule below applies.
                If CType(oItem, DataRowView).Item("folderpath").ToString = sCategory Then
                    Me.cboCategory.SelectedValue = sCategory
                    Exit For
                End If
            Next

            'Ensure there is a selected category
            If Me.cboCategory.SelectedIndex = -1 Then
                ' An empty folder list leaves the index at -1, and RefreshList then reads an empty
                ' category.
                If Me.cboCategory.Items.Count > 0 Then
                    Me.cboCategory.SelectedIndex = 0
                End If
            End If

            'Ensure the note list is refreshed
            If Not Me.listRefreshed Then
                ' This covers the case where no selection change fired, for example when the
                ' matched folder was already the current item, so the list does not keep old rows.
                Me.RefreshList()
            End If

        Catch oException
            ' Errors are logged, not raised, so the combo and list stay as they were when the
            ' failure happened.
            LogFile.WriteLog("Library.RefreshCategories", oException.Message, True, True)
        End Try
    End Sub

    Private Sub RefreshList()
        Dim sCategory As String
        Dim oNotes As Boolean
        Dim oPath As String
        Dim oTable As DataTable
        Dim oItem As ListViewItem
        Dim oRow As DataRow
        Dim oException As System.Exception

        Try
            'Display a wait cursor
            Cursor.Current = Cursors.WaitCursor

            'Find which library we are to use
            oNotes = Me.radContacts.Checked

            'Get the category
            sCategory = Me.cboCategory.Text
            ' The path is built from the display text, not the folderpath value; for example,
            ' category Work gives Library\Work.
            oPath = "Library\" & sCategory

            'Get the list of notes
            oTable = Note.GetNoteList(iPodDrive, oPath, oNotes)

            'Add these to the table
            Me.lvwNotes.Items.Clear()
            ' Each row becomes one item with columns filename, multipart and title, in that order;
            ' the other methods read the filename from column 0 and the title from column 2.
            For Each oRow In oTable.Rows
                oItem = New ListViewItem(oRow.Item("filename").ToString)
                oItem.SubItems.Add(oRow.Item("multipart").ToString)
                oItem.SubItems.Add(oRow.Item("title").ToString)
                Me.lvwNotes.Items.Add(oItem)
            Next

            'Mark the list as refreshed
            Me.listRefreshed = True

        Catch oException
            ' On failure listRefreshed is not set, and the Finally block still restores the
            ' cursor.
            LogFile.WriteLog("Library.RefreshList", oException.Message, True, True)
        Finally
            'Restore the cursor
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub AddButtonClicked()
        Dim oAdd As New NoteEditor(Me.iPodDrive)

        oAdd.ShowDialog()
        oAdd.Dispose()
        ' The editor is modal, so categories are reloaded only after it closes, which picks up
        ' whatever it changed.
        Me.RefreshCategories()
    End Sub

    Public Overrides Sub EditButtonClicked()
        Me.EditNote()
    End Sub

    Public Overrides Sub RemoveButtonClicked()
        Dim sFolder As String
        Dim sCategory As String
        Dim sFile As String
        Dim bNotes As Boolean

        ' Only the first selected item is used; with no selection nothing happens.
        If Me.lvwNotes.SelectedItems.Count > 0 Then
            'Get the selected item
            sFile = Me.lvwNotes.SelectedItems(0).SubItems(0).Text
            sCategory = Me.cboCategory.Text
            bNotes = Me.radContacts.Checked
            sFolder = Me.lvwNotes.SelectedItems(0).SubItems(2).Text
            ' The category gets the same Library\ prefix that RefreshList uses, and the
            ' confirmation below defaults to No.
            sCategory = "Library\" & sCategory

            'Confirm the selection
            If MessageBox.Show(String.Format(Me.textRes.GetString("MSG_CONFIRM_REMOVE"), sFolder), Application.ProductName, _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                'OK, remove the note
                Note.DeleteNoteFromiPod(iPodDrive, sCategory, sFile, bNotes)
                ' Only the note list is reloaded; the category list stays as it is.
                Me.RefreshList()
            End If
        End If
    End Sub

    Private Sub EditNote()
        Dim sCategory As String
        Dim oEdit As NoteEditor
        Dim sFile As String
        Dim sFolder As String
        Dim bNotes As Boolean
        If Me.lvwNotes.SelectedItems.Count > 0 Then
            'Get the selected item
            sFile = Me.lvwNotes.SelectedItems(0).SubItems(0).Text
            sCategory = Me.cboCategory.Text
            sFolder = Me.lvwNotes.SelectedItems(0).SubItems(2).Text
            bNotes = Me.radContacts.Checked

            'Now, edit the note
            oEdit = New NoteEditor(iPodDrive)
            ' Here the category is passed as the bare display name without the Library\ prefix,
            ' and the title column is passed as sFolder.
            oEdit.EditNote(sFolder, sFile, sCategory, bNotes)
            ' Reloading categories also reloads the note list.
            Me.RefreshCategories()
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a row does the same as the Edit button.
    ''' </summary>
    Private Sub lvwNotes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwNotes.DoubleClick
        Me.EditNote()
    End Sub

    Private Sub lvwNotes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwNotes.Resize
        'Resize the headers
        Utilities.ResizeLastListViewColumn(Me.lvwNotes)
    End Sub

    ''' <summary>
    ''' RefreshList sets this on success and RefreshCategories clears it, then checks it to decide
    ''' whether an explicit list reload is still needed.
    ''' </summary>
    Private listRefreshed As Boolean = False
    ''' <summary>
    ''' Set while RefreshCategories binds the combo, so the selection-changed handler does not
    ''' reload the list.
    ''' </summary>
    Private loadingCategories As Boolean = False
End Class
