' A user control that lists Outlook folders in a check-box tree and remembers which folders the
' user ticked. It stores them as storeid/entryid rows in an XML file, one file per item type,
' under the user's application data path. OutlookNS and OutlookItemType must be set before
' RefreshFolders, which loads the table and adds the top-level stores, each with a placeholder
' child. Expanding a node swaps the placeholder for real subfolders of the chosen type and ticks
' those found in the table. Ticking a node updates the table, cascades to its children, saves the
' file and raises FolderSelectionChanged.
Imports System.IO
Imports System.xml

Partial Public Class OutlookFolderControl
    Inherits System.Windows.Forms.UserControl


    Public Event FolderSelectionChanged()

#Region " Private Variables "

    Dim settingsLib As New SettingsDB

    ''' <summary>
    ''' Stays Nothing until RefreshFolders runs with a namespace; before that, Save and the tree
    ''' handlers throw and only log the error.
    ''' </summary>
    Dim checkedFolderDataSet As DataSet

    ''' <summary>
    ''' Set as a side effect of GetCheckedFolderDataSet and reused by every later Save.
    ''' </summary>
    Dim dbFile As String

    ''' <summary>
    ''' True only while BeforeExpand fills in children, so that setting Checked there does not edit
    ''' the table, cascade or save.
    ''' </summary>
    Dim expanding As Boolean = False
#End Region

#Region " Control Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Functions & Methods "


#Region " Public Properties "

    Private _OutlookApp As Outlook.Application
    <System.ComponentModel.BrowsableAttribute(False)> Public Property OutlookApp() As Outlook.Application
        Get
            Return Me._OutlookApp
        End Get
        Set(ByVal Value As Outlook.Application)
            _OutlookApp = Value
        End Set
    End Property

    Private _OutlookNS As Outlook.NameSpace
    <System.ComponentModel.BrowsableAttribute(False)> Public Property OutlookNS() As Outlook.NameSpace
        Get
            Return Me._OutlookNS
        End Get
        Set(ByVal Value As Outlook.NameSpace)
            _OutlookNS = Value
        End Set
    End Property

    Private _OutlookItemType As Outlook.OlItemType
    <System.ComponentModel.BrowsableAttribute(False)> Public Property OutlookItemType() As Outlook.OlItemType
        Get
            Return Me._OutlookItemType
        End Get
        Set(ByVal Value As Outlook.OlItemType)
            _OutlookItemType = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False)> Public ReadOnly Property CheckedFolderTable() As DataTable
        Get
            ' Before the first successful RefreshFolders there is no table to return; afterwards
            ' the first table is the only one this control creates.
            If checkedFolderDataSet Is Nothing Then Return Nothing
            Return checkedFolderDataSet.Tables(0)
        End Get
    End Property

#End Region



    ''' <summary>
    ''' Saves on validation as well as after each check change.
    ''' </summary>
    Private Sub OutlookFolderControl_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        Save()
    End Sub

    Private Sub Save()
        Try
            ' WriteSchema keeps the column definitions in the file, so ReadXml rebuilds the same
            ' storeid/entryid columns.
            checkedFolderDataSet.WriteXml(dbFile, XmlWriteMode.WriteSchema)

        Catch ex As Exception
            LogFile.WriteLog("PluginLibrary.OutlookFolderControl.Save", ex.Message, True, True)
        End Try
    End Sub

    Public Function GetCheckedFolderDataSet(ByVal OutlookItemType As Outlook.OlItemType) _
    As DataSet
        ' Each item type gets its own file, e.g. olMailItem gives CheckedFolders_olMailItem.xml,
        ' so selections for mail and contacts never mix.
        Dim dbFileName as String = "CheckedFolders_" & OutlookItemType.ToString() & ".xml"
        dim appDataPath as string = system.windows.forms.application.userappdatapath
        ' From here on, Save writes to the file of the item type loaded last.
        dbFile = appDataPath & "\" & dbFileName

        Dim ds As New dataset("checkedfolderds")

        If File.Exists(dbFile) Then
            ds.ReadXml(dbFile)
            UpgradeData(ds)
        Else
            Dim dt As New DataTable("v" & Me.ProductVersion.Replace(".", "_"))
            dt.Columns.Add("storeid", System.Type.GetType("System.String"))
            dt.Columns.Add("entryid", System.Type.GetType("System.String"))
            ds.Tables.Add(dt)
        End If
        Return ds
    End Function

    ''' <summary>
    ''' Only the first table's name is changed; its rows and columns stay as read, and the new name
    ''' reaches disk on the next Save.
    ''' </summary>
    Private Sub UpgradeData(ByVal ds as DataSet)
        Dim newTableName As String = "v" & Me.ProductVersion.Replace(".", "_")
        'The table is always the first
        If (Not ds.Tables(0).TableName = newTableName) Then
            ds.Tables(0).TableName = newTableName
        End If
    End Sub


    Public Sub RefreshFolders()
        Try
            ' Without a namespace nothing is loaded and the tree keeps its current nodes.
            If Not OutlookNS Is Nothing Then
                checkedFolderDataSet = Me.GetCheckedFolderDataSet(OutlookItemType)
                GetParentFolders()
            End If
        Catch ex As Exception
            LogFile.WriteLog("OutlookFolderControl.RefreshFolders", ex.Message, True, True)
        End Try
    End Sub

    Public Sub GetParentFolders()

        Dim folders As Outlook.Folders

        ' The top level of the namespace holds the stores, and only stores with at least one
        ' subfolder are shown.
        folders = OutlookNS.Folders

        trvFolders.Nodes.Clear()

        For Each folder As Outlook.MAPIFolder In folders
            Try
                If folder.Folders.Count > 0 Then
                    Dim node As New TreeNode(folder.Name)
                    'The Outlook Icon
                    node.ImageIndex = 0
                    node.SelectedImageIndex = 0
                    node.Tag = folder
                    ' The placeholder makes the tree draw an expand marker, so subfolders are read
                    ' from Outlook only when BeforeExpand runs.
                    node.Nodes.Add("dummy node")
                    trvFolders.Nodes.Add(node)
                End If
            Catch
            End Try
        Next
    End Sub

    Private Sub trvFolders_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvFolders.AfterCheck
        Dim dataArray() As DataRow

        If Not expanding Then
            Try
                Dim f As Outlook.MAPIFolder
                Dim numRows As Integer
                Dim folderRowID As String

                ' Expanding a collapsed node runs BeforeExpand first, so the cascade below reaches
                ' real subfolders rather than the placeholder.
                e.Node.Expand()

                f = e.Node.Tag
                folderRowID = f.StoreID & "|" & f.EntryID

                'Keep a track of which folders need to be watched
                dataArray = checkedFolderDataSet.Tables(0).Select( _
                    "storeid = '" & f.StoreID & "' AND entryid = '" & f.EntryID & "'")
                ' The storeid plus entryid pair identifies a folder, and rows are only added when
                ' no match exists, so a match means the folder is already recorded.
                numRows = dataArray.GetLength(0)

                If numRows > 0 And Not e.Node.checked Then
                    'The node was previously watched
                    'and we want to remove it
                    dataArray(0).delete()
                End If

                If numRows = 0 And e.Node.Checked Then
                    'the node was not being watched
                    'and we want to add it
                    checkedFolderDataSet.Tables(0).Rows.Add( _
                        New Object() {f.StoreID, f.EntryID})
                End If

                'Make sure all the children below are the same  as me
                Dim node As TreeNode
                For Each node In e.Node.Nodes
                    ' Setting a child's Checked raises AfterCheck for that child while expanding
                    ' is False. The child then expands, updates its own row, saves and cascades in
                    ' turn, so one click walks the whole subtree.
                    node.Checked = e.Node.Checked
                Next
                'Save the dataset
                Save()

                ' Raised once for every node the cascade visits, not once per click.
                RaiseEvent FolderSelectionChanged()
            Catch ex As Exception
                LogFile.WriteLog("OutlookFolderControl.trvFolders_AfterCheck", ex.Message, True, True)
            End Try
        End If
    End Sub

    Private Sub trvFolders_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvFolders.BeforeExpand
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim nodeFolder As Outlook.MAPIFolder
            Dim dataArray() As DataRow
            nodeFolder = e.Node.Tag

            'Populate any child nodes
            expanding = True
            ' Clearing drops the placeholder and any earlier children, so every expand reloads the
            ' list from Outlook.
            e.Node.Nodes.Clear()

            For Each folder As Outlook.MAPIFolder In nodeFolder.Folders
                Dim hasNoFolders As Boolean = False

                ' Subfolders whose default item type differs are skipped, and so are their own
                ' subfolders.
                If folder.DefaultItemType = OutlookItemType Then

                    Dim node As New TreeNode(folder.Name)

                    ' The icon index follows the item type. Types without their own case get the
                    ' Outlook icon only when they have subfolders; otherwise they are dropped.
                    Select Case folder.DefaultItemType
                        Case Outlook.OlItemType.olMailItem
                            node.ImageIndex = 1
                            node.SelectedImageIndex = 1
                        Case Outlook.OlItemType.olAppointmentItem
                            node.ImageIndex = 2
                            node.SelectedImageIndex = 2
                        Case Outlook.OlItemType.olContactItem
                            node.ImageIndex = 3
                            node.SelectedImageIndex = 3
                        Case Outlook.OlItemType.olTaskItem
                            node.ImageIndex = 4
                            node.SelectedImageIndex = 4
                        Case Outlook.OlItemType.olNoteItem
                            node.ImageIndex = 5
                            node.SelectedImageIndex = 5
                        Case Else
                            If folder.Folders.Count > 0 Then
                                'The outlook icon
                                node.ImageIndex = 0
                                node.SelectedImageIndex = 0
                            Else
                                hasNoFolders = True
                            End If
                    End Select

                    If Not hasNoFolders Then
                        'If the node has no subfolders and is not the right type don't add it
                        node.Tag = folder

                        ' Only folders with subfolders get a placeholder and therefore an expand
                        ' marker.
                        If folder.Folders.Count > 0 Then
                            node.Nodes.Add("dummy node")
                        End If

                        e.Node.Nodes.Add(node)

                        'Keep a track of which folders need to be watched
                        dataArray = checkedFolderDataSet.Tables(0).Select( _
                                "storeid = '" & folder.StoreID & "' AND entryid = '" & folder.EntryID & "'")

                        ' The check state is taken from the table, so folders saved in an earlier
                        ' session appear ticked once their parent is expanded.
                        Dim checked As Boolean = dataArray.GetLength(0) > 0

                        If Not node.Checked = checked Then
                            node.Checked = checked
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            LogFile.WriteLog("OutlookFolderControl.trvFolders_BeforeExpand", ex.Message, True, True)
        Finally
            ' Clearing the flag in Finally matters: if Outlook throws partway through, later user
            ' checks would otherwise be ignored.
            expanding = False
            Cursor.Current = Cursors.Default
        End Try

    End Sub

#End Region
End Class
