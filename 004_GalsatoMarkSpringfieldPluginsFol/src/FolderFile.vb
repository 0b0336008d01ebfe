Imports System.IO
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class FolderFile

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        AfterInitialize()
    End Sub

    Private dbFile As String
    Private ds As DataSet
    Private filesToCopyDS As DataSet
    ''' <summary>
    ''' The base name has to match the embedded resource name, or GetString returns Nothing.
    ''' </summary>
    Private textRes As New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.FolderFilePlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)

#Region " General Procedures "

    Private Sub AfterInitialize()
        ds = New DataSet

        dbFile = DataPath & "\FolderFile.xml"
        If (File.Exists(dbFile)) Then
            ds.ReadXml(dbFile, XmlReadMode.ReadSchema)
            UpgradeData()
        Else
            Dim dt As New DataTable("v" & Me.ProductVersion.Replace(".", "_"))

            dt.Columns.Add(New DataColumn("id", Type.GetType("System.Int32")))
            dt.Columns.Add(New DataColumn("sync", Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("description", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("path", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("file", Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("includesubdirs", Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("destinationfolder", Type.GetType("System.String")))

            ds.Tables.Add(dt)
        End If

        ' This table is only a column template. GetFilesToCopy and GetDirectoryFilesToCopy
        ' clone it for their results.
        filesToCopyDS = New DataSet
        'setup table to include filesToCopy
        Dim dtq As Object = New DataTable
        dtq = filesToCopyDS.Tables.Add("filestocopy")
        dtq.Columns.Add("sourcepath", Type.GetType("System.String"))
        dtq.Columns.Add("destinationpath", Type.GetType("System.String"))
        dtq.Columns.Add("copy", Type.GetType("System.Boolean"))
    End Sub

    Private Sub UpgradeData()
        Dim v As String = "v" & Me.ProductVersion.Replace(".", "_")
        ' The table is renamed and saved on the first load after a version change.
        If Not ds.Tables(0).TableName = v Then
            ds.Tables(0).TableName = v
            Me.Save()
        End If

        If Not ds.Tables(0).Columns.Contains("destinationfolder") Then
            ds.Tables(0).Columns.Add(New DataColumn("destinationfolder", Type.GetType("System.String")))
            For Each dr As DataRow In ds.Tables(0).Rows
                ' The first segment, "iPod", is only a placeholder for the drive root and is
                ' replaced when paths are built.
                dr("destinationfolder") = "iPod\" & Application.ProductName & " Files"
                Me.Save()
            Next
        End If
    End Sub

    Private Sub RefreshData()
        Dim shaded As Boolean = False

        lvwItems.Items.Clear()

        For Each dr As DataRow In ds.Tables(0).Rows
            Dim li As New ListViewItem("")

            ' The subitem order is fixed: 0 is the checkbox, 1 is id, 2 is description, 3 is
            ' path, 4 is file, 5 is subdirectories and 6 is the destination. The handlers and
            ' DisplayPreview read them back by these indexes.
            li.SubItems.Add(dr("id").ToString)
            li.SubItems.Add(dr("description").ToString)
            li.SubItems.Add(dr("path").ToString)
            ' Flags are shown as "True" or "False" so that DisplayPreview can parse them back
            ' with Convert.ToBoolean.
            li.SubItems.Add(Convert.ToBoolean(dr("file")).ToString)
            li.SubItems.Add(Convert.ToBoolean(dr("includesubdirs")).ToString)
            li.SubItems.Add(dr("destinationfolder").ToString)

            ' The check state is set while the item is not yet in lvwItems, so
            ' lvwItems_ItemCheck does not run and save once per row.
            li.Checked = Convert.ToBoolean(dr("sync"))

            If shaded Then
                li.BackColor = Color.FromArgb(237, 243, 254)
            Else
                li.BackColor = Color.White
            End If

            ' Row colours alternate starting with white.
            shaded = Not shaded

            li.UseItemStyleForSubItems = True

            lvwItems.Items.Add(li)
        Next

    End Sub

    Private Sub Save()
        ds.WriteXml(dbFile, XmlWriteMode.WriteSchema)
    End Sub

    Private Sub RemoveAllData()
        ' iPodDrive is joined with no separator, so it has to end in a backslash, as in "E:\".
        Dim folderDir As String = iPodDrive & Application.ProductName & " Files\"
        If Directory.Exists(folderDir) Then
            OnMessageStart(textRes.GetString("MSG_REMOVING_FILES"), textRes.GetString("MSG_PLEASE_WAIT"), False)

            ' Directory.Delete with recursion fails on read-only entries, so their attributes
            ' are cleared first.
            RemoveReadOnly(folderDir)
            Directory.Delete(folderDir, True)

            OnMessageStop()
        End If
    End Sub

    Private Sub AddItems(ByVal Files() As String)
        'Here we take in an array and we add each item in the array as 
        '   a seperate file/folder.  Then we refresh the data.
        If Files.GetLength(0) < 2 OrElse MessageBox.Show(String.Format(textRes.GetString("MSG_VERIFY_MULTIPLE"), Files.GetLength(0).ToString), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Dim lrdr() As DataRow
            Dim newid As Integer = 0
            ' The rows are sorted by id in descending order, so the first row holds the
            ' largest id. New ids continue from it, and an empty table starts at 1. Item(0) is
            ' the id column because it is created first.
            lrdr = ds.Tables(0).Select("", "id DESC")
            If lrdr.Length > 0 Then
                newid = Convert.ToInt32(lrdr(0).Item(0))
            End If

            For Each iString As String In Files
                Dim addItem As Boolean = True
                For Each dr As DataRow In ds.Tables(0).Rows
                    'loop through all existing items to make sure it doesn't already exist
                    If dr("path").ToString = iString Then
                        'item already exists, skip it
                        addItem = False
                        Exit For
                    End If
                Next

                If addItem Then
                    'item doesn't already exist, add it
                    newid = newid + 1
                    Dim isFile As Boolean = File.Exists(iString)
                    Dim xCount As Integer = iString.LastIndexOf(Path.DirectorySeparatorChar)
                    Dim fDesc As String
                    ' For a path with no backslash, the whole string becomes the description.
                    ' A drive root such as "C:\" yields an empty description.
                    If xCount > 0 Then
                        fDesc = iString.Substring(xCount + 1)
                    Else
                        fDesc = iString
                    End If

                    Dim dr As DataRow = ds.Tables(0).NewRow

                    dr("id") = newid
                    dr("description") = fDesc
                    dr("path") = iString
                    dr("file") = isFile
                    ' Folders default to including subfolders, and files never do.
                    dr("includesubdirs") = Not isFile
                    ' This is the same default destination that UpgradeData gives to older
                    ' rows.
                    dr("destinationfolder") = "iPod\" & Application.ProductName & " Files"
                    dr("sync") = True

                    ds.Tables(0).Rows.Add(dr)

                    Me.Save()
                End If
            Next
        End If
        RefreshData()
    End Sub

    Private Sub RemoveReadOnly(ByVal path As String)
        ' Any failure ends the attribute pass for this level silently, and the delete is still
        ' attempted afterwards.
        Try
            Dim di As New DirectoryInfo(path)

            di.Attributes = FileAttributes.Normal

            Dim lfsi As FileSystemInfo
            For Each lfsi In di.GetFileSystemInfos
                lfsi.Attributes = FileAttributes.Normal
            Next

            Dim ldi As DirectoryInfo
            ' GetFileSystemInfos already reset the immediate subfolders, and the recursion
            ' covers the levels below them.
            For Each ldi In di.GetDirectories
                RemoveReadOnly(ldi.FullName)
            Next
        Catch
            'Directory doesn't exist, ignore it
        End Try

    End Sub

    ''' <summary>
    ''' A destination path with the separators the file system returns, so CleanDirectory can find it.
    ''' </summary>
    Private Function OnDisk(ByVal destPath As String) As String
        destPath = destPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
        Do While destPath.Contains(IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar)
            destPath = destPath.Replace(IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar)
        Loop
        Return destPath
    End Function

    Private Function GetFilesToCopy(ByVal Path As String, ByVal Description As String, ByVal IsFile As Boolean, ByVal IncludeSubDirectories As Boolean, ByVal DestinationFolder As String) As DataTable
        ' Clone copies only the columns of the template table, so each call starts with an
        ' empty result.
        Dim outputDT As DataTable = filesToCopyDS.Tables(0).Clone
        Dim baseDir As String

        Try
            If iPodMounted Then
                baseDir = iPodDrive
            Else
                ' With no player mounted, paths are still built so the preview can show them.
                ' Synchronize rewrites the first segment to iPodDrive before copying.
                baseDir = "X:\"
            End If

            ' Only the first path segment is replaced by the drive root. For a stored
            ' "iPod\Notes", IndexOf gives 4 and the result is baseDir & "Notes". When
            ' Synchronize has already rebased it to "E:\Notes", IndexOf gives 2 and the result
            ' is again "E:\Notes". The rewrite therefore holds up to being applied twice.
            Dim xInt As Integer = DestinationFolder.IndexOf("\")
            If DestinationFolder.StartsWith(baseDir) Then xInt = baseDir.Length - 1
            DestinationFolder = baseDir & DestinationFolder.Substring(xInt + 1)

            If IsFile Then
                xInt = Path.LastIndexOf(IO.Path.DirectorySeparatorChar)
                Dim fName As String = Path.Substring(xInt + 1)
                Dim dbDest As String
                ' A single file under the default folder goes into a subfolder named by its
                ' description. For example, "E:\App Files" with "Notes" gives "E:\App
                ' Files\Notes\a.txt". A custom folder gets the file directly.
                If DestinationFolder = baseDir & Application.ProductName & " Files" Then
                    DestinationFolder = DestinationFolder & "\" & Description & "\"
                Else
                    DestinationFolder = DestinationFolder & "\"
                End If
                dbDest = DestinationFolder & fName
                Dim dr As DataRow = outputDT.NewRow
                dr("sourcepath") = Path
                dr("destinationpath") = OnDisk(dbDest)
                ' The file is recopied only when the destination is missing or strictly older.
                ' Equal timestamps count as up to date.
                If File.Exists(dbDest) = False OrElse File.GetLastWriteTime(dbDest) < File.GetLastWriteTime(Path) Then
                    'the destination file either doesn't exist yet or is older than the 
                    'orignating file, mark it to be (re)copied
                    dr("copy") = True
                Else
                    'the destination file is newer or the same as the one being copied
                    'mark to no longer recopy this file
                    dr("copy") = False
                End If
                outputDT.Rows.Add(dr)
            Else
                'we need to get a list of the files that should be copied to the iPod
                Dim dt As DataTable = GetDirectoryFilesToCopy(Description, Path, Path, IncludeSubDirectories, DestinationFolder)
                For Each dr1 As DataRow In dt.Rows
                    Dim nr As DataRow = outputDT.NewRow()
                    nr.Item("sourcepath") = dr1.Item("sourcepath")
                    nr.Item("destinationpath") = dr1.Item("destinationpath")
                    nr.Item("copy") = dr1.Item("copy")
                    outputDT.Rows.Add(nr)
                Next
            End If
        Catch ex As Exception
            LogFile.WriteLog("FolderFilePlugin.GetFilesToCopy", ex.Message, True, True)
        End Try

        Return outputDT
    End Function

    Private Function GetDirectoryFilesToCopy(ByVal FolderFileDescription As String, ByVal DirPath As String, ByVal InitialDirectory As String, ByVal Recursive As Boolean, ByVal DestinationFolder As String)
        Dim outputDT As DataTable = filesToCopyDS.Tables(0).Clone

        Try
            Dim baseDir As String
            If iPodMounted Then
                baseDir = iPodDrive
            Else
                baseDir = "X:\"
            End If
            Dim fileName As String
            For Each fileName In Directory.GetFiles(DirPath)
                'loop through each file in the directory and sub directories and add the appropriate data to outputDT
                If Not ProgressCancelled Then
                    Dim baseName As String
                    Dim fName, dbDest, dbSource As String
                    Dim xInt As Integer = fileName.LastIndexOf(IO.Path.DirectorySeparatorChar)
                    fName = fileName.Substring(xInt + 1)

                    baseName = "\"

                    ' The part of DirPath below the item's root becomes the relative folder.
                    ' For example, InitialDirectory "C:\Docs" and DirPath "C:\Docs\Sub" give
                    ' "\Sub\". At the top level it stays "\".
                    xInt = InitialDirectory.Length
                    If xInt < DirPath.Length Then
                        baseName = DirPath.Substring(xInt) & "\"
                    End If

                    ' DestinationFolder was already rebased by GetFilesToCopy, so it is
                    ' compared against the rebased default folder. Under the default folder,
                    ' each item gets its own subfolder named by its description.
                    If DestinationFolder = baseDir & Application.ProductName & " Files" Then
                        dbDest = baseDir & Application.ProductName & " Files\" & FolderFileDescription & baseName
                    Else
                        dbDest = DestinationFolder & baseName
                    End If

                    dbSource = dbDest & fName
                    Dim dr As DataRow = outputDT.NewRow
                    dr("sourcepath") = fileName
                    dr("destinationpath") = OnDisk(dbSource)
                    ' This uses the same up-to-date rule as GetFilesToCopy, applied once per
                    ' file.
                    If File.Exists(dbSource) = False OrElse File.GetLastWriteTime(dbSource) < File.GetLastWriteTime(fileName) Then
                        'the destination file either doesn't exist yet or is older than the 
                        'orignating file, mark it to be (re)copied
                        dr("copy") = True
                    Else
                        'the destination file is newer or the same as the one being copied
                        'mark to no longer recopy this file
                        dr("copy") = False
                    End If

                    outputDT.Rows.Add(dr)
                End If
            Next

            If Recursive Then
                'directory recursion, if the user wants to copy sub directories we need to recurse down to that level
                Dim Dir As String
                For Each Dir In Directory.GetDirectories(DirPath)
                    'we run this function again to loop through the next directory level
                    'down and get all of it's files and those below it, etc
                    Dim sdt As DataTable = GetDirectoryFilesToCopy(FolderFileDescription, Dir, InitialDirectory, Recursive, DestinationFolder)
                    For Each dr1 As DataRow In sdt.Rows
                        Dim nr As DataRow = outputDT.NewRow()
                        nr.Item("sourcepath") = dr1.Item("sourcepath")
                        nr.Item("destinationpath") = dr1.Item("destinationpath")
                        nr.Item("copy") = dr1.Item("copy")
                        outputDT.Rows.Add(nr)
                    Next
                Next
            End If
        Catch ex As Exception
            LogFile.WriteLog("FolderFilePlugin.FolderFile.GetDirectoryFilesToCopy", ex.Message, True, False)
        End Try

        Return outputDT
    End Function

    Private Sub CleanDirectory(ByVal DirectoryName As String, ByVal FilesCopied As DataSet)
        'Only remove a sub directory if the directory is empty after we remove all files flagged
        '   for removal
        'Every directory/folder is checked so that the parent is removed after removing
        '   sub and sub sub etc folders
        If Directory.Exists(DirectoryName) Then
            Dim destFileName, destDirName As String
            For Each destFileName In Directory.GetFiles(DirectoryName)
                'loop through each file in the directory and sub directories and check FilesCopied to see
                'if we're supposed to have it on the iPod
                Dim DelFile As Boolean = False
                ' With no recorded files, every file found here is deleted. That includes the
                ' case where no item is set to sync during a Synchronize run.
                If FilesCopied Is Nothing OrElse FilesCopied.Tables.Count = 0 Then
                    'if filescopied is nothing or 0 then delete all files copied from this directory
                    DelFile = True
                Else
                    'first get the record that this file is related to
                    Dim drl() As DataRow = FilesCopied.Tables(0).Select("destinationpath = '" & destFileName.Replace("'", "''") & "'")
                    ' A nonzero match count converts to True.
                    If drl.GetLength(0) Then
                        DelFile = False 'record exists so we shouldn't delete the file
                    Else
                        DelFile = True 'record doesn't exist, we should delete the file
                    End If
                End If

                If DelFile Then
                    Try
                        ' A file that cannot be deleted is left in place, and it then keeps
                        ' its folder from being removed.
                        File.Delete(destFileName)
                    Catch
                    End Try
                End If
            Next


            'This is the part that gets tricky if we want to delete parent 
            'directories, if we have no files left.
            For Each destDirName In Directory.GetDirectories(DirectoryName)
                ' Children are cleaned before their emptiness is checked, so a folder emptied
                ' by the recursion is removed on the way back up. DirectoryName itself is
                ' never removed.
                CleanDirectory(destDirName, FilesCopied)
                If Directory.GetFileSystemEntries(destDirName).GetLength(0) = 0 Then
                    Try
                        Directory.Delete(destDirName, False)
                    Catch
                    End Try
                End If
            Next
        End If

    End Sub

    Private Sub DisplayPreview()
        'Here we add the data of the item selected in the 
        'management window so that the user can see what will be copied
        'It's another thing we need to make sure we don't display an
        'error on just because something can't be setup at this time.
        Try
            ' Nothing is computed while the preview is hidden.
            If lvwPreview.Visible = True Then
                Cursor.Current = Cursors.WaitCursor

                lvwPreview.Items.Clear()
                If lvwItems.SelectedItems.Count > 0 Then
                    'we have an item selected

                    'get the selected items data
                    Dim Description As String = lvwItems.SelectedItems(0).SubItems(2).Text
                    Dim Path As String = lvwItems.SelectedItems(0).SubItems(3).Text
                    Dim isFile As Boolean = Convert.ToBoolean(lvwItems.SelectedItems(0).SubItems(4).Text)
                    Dim includeSubFolders As Boolean = Convert.ToBoolean(lvwItems.SelectedItems(0).SubItems(5).Text)
                    Dim destFolder As String = lvwItems.SelectedItems(0).SubItems(6).Text

                    'now add the data to the preview box
                    Dim ftcDT As DataTable = GetFilesToCopy(Path, Description, isFile, includeSubFolders, destFolder)
                    For Each dr As DataRow In ftcDT.Rows
                        ' Files that are already up to date are left out of the preview.
                        If Convert.ToBoolean(dr("copy")) Then
                            'only want to add items to this list that are going to be copied
                            Dim lvi As New ListViewItem(dr("sourcepath").ToString)

                            lvi.SubItems.Add(dr("destinationpath").ToString)

                            lvwPreview.Items.Add(lvi)
                        End If
                    Next

                End If
            End If
        Catch ex As Exception
            LogFile.WriteLog("FolderFilePlugin.FolderFile.DisplayPreview", ex.Message, True, True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

#Region " Event Procedures "

#Region " iPod event procedures "

    Public Overrides Sub RemoveDataFromiPod()
        RemoveAllData()
    End Sub

#End Region

#Region " BasePlugin event procedures "

#Region " Buttons "

#Region " Remove Button "
    Public Overrides Sub RemoveButtonClicked()
        'show a message confirming they do want to remove entry
        'if they do then remove it from the db and rebuilt the 
        'data grid

        If lvwItems.SelectedItems.Count > 0 Then

            Dim lrdr() As DataRow
            Dim checkid As Integer = Integer.Parse(lvwItems.SelectedItems(0).SubItems(1).Text)

            ' The id comes from Integer.Parse, so the filter needs no quoting.
            lrdr = ds.Tables(0).Select("id = " & checkid.ToString)

            If lrdr.Length > 0 Then
                If MessageBox.Show(String.Format(textRes.GetString("MSG_VERIFY_REMOVE"), lrdr(0)("description").ToString), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    lrdr(0).Delete()
                    ds.Tables(0).AcceptChanges()
                    Me.Save()
                    RefreshData()
                End If
            End If
        End If

    End Sub
#End Region

#Region " Add Folder Button "
    Public Overrides Sub CustomButton1Clicked()
        ' The custom button "Add Folder" goes straight to the folder branch of the Add button.
        fbdAdd.Description = textRes.GetString("MSG_SELECT_FOLDERS")
        If fbdAdd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            AddItems(New String() {fbdAdd.SelectedPath})
        End If
    End Sub
#End Region

#Region " Add Button "
    Public Overrides Sub AddButtonClicked()
        Dim a As New SelectFolderOrFile

        If a.ShowDialog = Windows.Forms.DialogResult.OK Then
            If a.AddFolders Then
                fbdAdd.Description = textRes.GetString("MSG_SELECT_FOLDERS")

                If fbdAdd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' A folder dialog returns a single path, so AddItems asks for no
                    ' confirmation.
                    Dim iString(0) As String
                    iString(0) = fbdAdd.SelectedPath
                    AddItems(iString)
                End If
            Else
                ofdAdd.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
                ofdAdd.Title = textRes.GetString("MSG_SELECT_FILES")

                If ofdAdd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    AddItems(ofdAdd.FileNames)
                End If
            End If
        End If
        a.Dispose()

    End Sub
#End Region

#Region " Edit Button "
    Public Overrides Sub EditButtonClicked()
        'use Edit.ShowDialog() method, if ok returned then add changes to db and rebuild data grid
        If lvwItems.SelectedItems.Count > 0 Then
            Dim lrdr() As DataRow
            Dim checkid As Integer = Integer.Parse(lvwItems.SelectedItems(0).SubItems(1).Text)

            lrdr = ds.Tables(0).Select("id = " & checkid.ToString)

            If lrdr.Length > 0 Then
                Dim dr As DataRow = lrdr(0)
                Dim e As New Edit

                e.Description = dr("description").ToString
                e.Path = dr("path").ToString
                e.IncludeSubFolders = Convert.ToBoolean(dr("includesubdirs"))
                e.IsFile = Convert.ToBoolean(dr("file"))
                e.iPodDrive = iPodDrive
                e.DestinationFolder = dr("destinationfolder").ToString

                If e.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dr("description") = e.Description
                    dr("path") = e.Path
                    dr("includesubdirs") = e.IncludeSubFolders
                    dr("destinationfolder") = e.DestinationFolder

                    Me.Save()
                    RefreshData()
                End If

                ' A form shown with ShowDialog is not disposed when it closes, so it is
                ' disposed here.
                e.Dispose()
            End If
        End If


    End Sub
#End Region

#End Region

#Region " ListView "
    Private Sub lvwItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwItems.ItemCheck
        'modify the data on it's Sync status
        Dim lrdr() As DataRow
        ' ItemCheck runs before the checkbox changes, so the new state is taken from
        ' e.NewValue rather than from the item.
        Dim checkid As Integer = Integer.Parse(lvwItems.Items(e.Index).SubItems(1).Text)

        lrdr = ds.Tables(0).Select("id = " & checkid.ToString)

        If lrdr.Length > 0 Then
            lrdr(0)("sync") = e.NewValue
            Me.Save()
        End If
    End Sub

    Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
        Utilities.ResizeLastListViewColumn(Me.lvwItems)
    End Sub

    Private Sub lvwPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPreview.Resize
        Utilities.ResizeLastListViewColumn(Me.lvwPreview)
    End Sub

    Private Sub FolderFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshData()
    End Sub

    Private Sub lvwItems_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwItems.DragOver
        'set whether or not a copy will be allowed depending on the type of object being dragged over
        If Not e.Data.GetDataPresent("FileDrop") Then
            e.Effect = DragDropEffects.None
        Else
            ' Any FileDrop payload is accepted, and AddItems decides per path whether it is a
            ' file or a folder.
            e.Effect = DragDropEffects.All Or DragDropEffects.Copy
        End If
    End Sub

    Private Sub lvwItems_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwItems.DragDrop
        Dim o As Object
        'do the actual copy to the varible that we set the above code to allow
        o = e.Data.GetData("FileDrop")
        If Not o Is Nothing Then
            ' FileDrop data is an array of full paths.
            Dim ioFileDrop() As String = CType(o, String())
            AddItems(ioFileDrop)
        End If
    End Sub

    Private Sub lvwItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.SelectedIndexChanged
        DisplayPreview()
    End Sub
#End Region

#End Region

#End Region

#Region " Settings Control "
    Public Overrides Function GetSettingsControl() As PluginSettingsControl
        Dim settingsControl As New Settings
        Return settingsControl
    End Function
#End Region

#Region " Override Procedures "
    Public Overrides Sub Synchronize()
        Dim sdb As New SettingsDB
        Dim n As Integer = 0
        Dim selCount As Integer = 0
        Dim dr As DataRow

        For Each dr In ds.Tables(0).Rows
            If Convert.ToBoolean(dr.Item("sync")) Then
                selCount = selCount + 1
            End If
        Next

        Try
            'loop through all data for this plugin and build a datatable that
            'contains the files that need to be copied to the iPod.
            'No tables are cloned to this dataset, the returned tables
            'from the individual items are merged into it
            Dim fcds As New DataSet

            OnProgressStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_SYNC_FILES"), 0, selCount, 0, True)

            For Each dr In ds.Tables(0).Rows
                If Not ProgressCancelled Then
                    If Convert.ToBoolean(dr("sync")) Then
                        n = n + 1
                        Dim folderFileDescription As String = dr("description").ToString
                        Dim folderFileDir As String = dr("path").ToString
                        Dim isfile As Boolean = Convert.ToBoolean(dr("file"))
                        Dim includesubdirs As Boolean = Convert.ToBoolean(dr("includesubdirs"))
                        Dim destinationfolder As String = dr("destinationfolder").ToString
                        Dim xInt As Integer = destinationfolder.IndexOf("\")
                        ' The leading "iPod" segment of the stored folder is swapped for the
                        ' drive. For example, "iPod\App Files" with iPodDrive "E:\" becomes
                        ' "E:\App Files". GetFilesToCopy strips and re-adds the root again,
                        ' which gives the same string.
                        destinationfolder = iPodDrive & destinationfolder.Substring(xInt + 1)


                        Dim filesToCopyDT As DataTable = GetFilesToCopy(folderFileDir, folderFileDescription, isfile, includesubdirs, destinationfolder)

                        ' Clone keeps the table name "filestocopy", so every merge appends
                        ' into the same fcds.Tables(0). When no item is set to sync, nothing
                        ' is merged and fcds has no tables.
                        fcds.Merge(filesToCopyDT)
                    End If
                End If
            Next

            If fcds IsNot Nothing AndAlso fcds.Tables.Count > 0 Then
                For Each dr1 As DataRow In fcds.Tables(0).Rows
                    If Convert.ToBoolean(dr1("copy")) Then
                        'only copy a file if it's set to copy, preview copy showed this file needed to be copied
                        ' this either because it doesn't exist or  because the source file is newer then the 
                        ' destination file
                        Dim destPath, sPath As String, destDir As Object
                        Dim xInt As Integer
                        destPath = dr1("destinationpath").ToString
                        sPath = dr1("sourcepath").ToString
                        'The destinationpath is in the form of X:\path\to\file and
                        'we'll change the X:\ to the iPodDrive
                        xInt = destPath.IndexOf(IO.Path.DirectorySeparatorChar)
                        If destPath.StartsWith(iPodDrive) Then xInt = iPodDrive.Length - 1
                        destPath = iPodDrive & destPath.Substring(xInt + 1)
                        xInt = destPath.LastIndexOf(IO.Path.DirectorySeparatorChar)
                        ' The text before the last backslash is the folder that has to exist
                        ' before the copy.
                        destDir = destPath.Substring(0, xInt)

                        OnProgressUpdate(textRes.GetString("MSG_SYNC_FILES") & Environment.NewLine & sPath, n)

                        If Not Directory.Exists(destDir) Then
                            'check to see if the destination file directory exists and if not create it
                            Directory.CreateDirectory(destDir)
                        End If
                        'copy the file to the iPod with overwrite on
                        File.Copy(sPath, destPath, True)
                    End If
                Next

            End If

            ' The setting is stored as text. The default "false" leaves files that are no
            ' longer listed on the player, and so does a cancelled sync.
            If Not ProgressCancelled AndAlso Boolean.Parse(sdb.GetSetting("FolderFile", "RemoveMissingFiles", "false")) Then
                'only clean the directory if the user wants to
                CleanDirectory(iPodDrive & Application.ProductName & " Files", fcds)
            End If

            ' The preview is rebuilt, so files that were just copied drop out of it.
            DisplayPreview()

        Catch ex As Exception
            LogFile.WriteLog("FolderFilePlugin.FolderFile.Synchronize", ex.Message, True, True)
        Finally
            OnProgressStop()
        End Try

    End Sub

    Protected Overrides Sub ShowPreviewChanged()
        lvwPreview.Visible = Me.ShowPreview
        splSplitter.Visible = Me.ShowPreview
        ' With the preview shown, the list keeps its top height. Otherwise it fills the
        ' control.
        If Me.ShowPreview Then
            lvwItems.Dock = DockStyle.Top
        Else
            lvwItems.Dock = DockStyle.Fill
        End If
    End Sub
#End Region

End Class
