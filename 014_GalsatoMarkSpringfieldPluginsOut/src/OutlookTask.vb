' Exports Outlook tasks from the folders checked in the folder picker, either into a preview grid
' or as iCalendar VTODO text on the drive held in iPodDrive. ProcessTasks does all the work: the
' form load and folder-selection events call it in preview mode to fill xdgTasks, while
' Synchronize calls it twice, first only to count qualifying tasks so a progress range can be set,
' then again to clear the old output and write files. Settings read from SettingsDB decide whether
' completed tasks are kept, whether each task gets its own .ics file in a per-folder tree or all
' tasks share one combined file, whether the due date prefixes the subject, and whether per-item
' failures show a message. RemoveAllData deletes both output forms so a full write starts from an
' empty location.
Option Explicit On 

Imports System.Resources
Imports System.IO
Imports System.Text
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.Runtime.InteropServices

Public Class OutlookTask
    Inherits OutlookPlugin

    ''' <summary>
    ''' Supplies the localized progress captions that Synchronize shows, read from the AppText
    ''' resources embedded in this assembly.
    ''' </summary>
    Dim textRes As New ResourceManager("Galsato.Mark.Springfield.Plugins.OutlookTaskPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' The picker gets the plugin's Outlook application, namespace and the task item type before
    ''' RefreshFolders is called, so the refresh lists task folders from this session; the preview
    ''' is then built for the initial selection.
    ''' </summary>
    Private Sub OutlookTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ofcFolders.OutlookApp = Me.oApp
        Me.ofcFolders.OutlookNS = Me.oNS
        Me.ofcFolders.OutlookItemType = Outlook.OlItemType.olTaskItem

        Me.ofcFolders.RefreshFolders()

        Me.ProcessTasks(True, False)
    End Sub

    ''' <summary>
    ''' Rebuilds the preview each time the checked folders change; ProcessTasks returns at once with
    ''' 0 here unless ShowPreview is on.
    ''' </summary>
    Private Sub ofcFolders_FolderSelectionChanged() Handles ofcFolders.FolderSelectionChanged
        Me.ProcessTasks(True, False)
    End Sub

    ''' <summary>
    ''' Deletes both output forms, the per-task folder tree (recursively) and the combined
    ''' Tasks_&lt;ProductName&gt;.ics file, so switching the SingleTaskFiles setting leaves no stale
    ''' files of the other form behind. Paths are built by plain concatenation, so iPodDrive must
    ''' already end with a path separator, e.g. "E:\" gives "E:\Calendars\...". Errors are logged
    ''' rather than raised, so synchronization goes on.
    ''' </summary>
    Private Sub RemoveAllData()
        Dim TasksFolder As String
        Dim TaskFile As String

        TasksFolder = Me.iPodDrive & "Calendars\" & Application.ProductName & "\Tasks"
        Try
            If Directory.Exists(TasksFolder) Then Directory.Delete(TasksFolder, True)
            ' The file delete shares the Try with the folder delete, so if removing the folder
            ' throws, the combined file is left in place.
            TaskFile = Me.iPodDrive & "Calendars\Tasks_" & Application.ProductName & ".ics"
            If File.Exists(TaskFile) Then File.Delete(TaskFile)
        Catch ex As Exception
            LogFile.WriteLog("OutlookTask.btnDeleteAll_Click", ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Walks every item of every checked task folder and returns how many tasks qualified.
    ''' Preview=True fills TaskData for the grid; Preview=False with CountOnly=True only counts;
    ''' Preview=False with CountOnly=False removes old output and writes iCalendar text. It returns
    ''' 0 when preview is asked for while ShowPreview is off, or when no folder is checked. Errors
    ''' are shown in message boxes rather than thrown, and the count reached so far is still
    ''' returned.
    ''' </summary>
    Private Function ProcessTasks(ByVal Preview As Boolean, ByVal CountOnly As Boolean) As Integer
        Dim iCount As Integer
        Dim TaskData As New DataTable("task")

        Dim blnAppendDate As Boolean
        Dim OutlookFolder As Outlook.MAPIFolder
        Dim CurrentRow As DataRow
        Dim ComItem As Object
        Dim ComItemClass As Object

        Dim blnIncludeCompleted As Boolean
        Dim blnSingleTaskFiles As Boolean
        Dim blnTasksFailMessage As Boolean
        Dim ProgressID As IntPtr

        Dim dtFolders As DataTable
        Dim ofcTR As OutlookFolderControl
        Dim MyTaskItem As Outlook.TaskItem
        Dim NewRow As DataRow

        'Create the columns for the datatable
        TaskData.Columns.Add("dummy", GetType(String))
        TaskData.Columns.Add("subject", GetType(String))
        ' Date columns are typed DateTime and are left DBNull for a task whose date has the year
        ' 4501, which the code treats as unset.
        TaskData.Columns.Add("createddate", GetType(DateTime))
        TaskData.Columns.Add("importance", GetType(String))
        TaskData.Columns.Add("duedate", GetType(DateTime))

        iCount = 0

        Try
            'If we are not previewing then do the processing
            If Preview = False OrElse Me.ShowPreview Then
                ' ClickYesStart hands back a handle that the Finally block passes to ClickYesStop.
                ' When this branch is skipped, ProgressID stays IntPtr.Zero and ClickYesStop is
                ' still called with it.
                ProgressID = Me.ClickYesStart()
                Dim settings As New SettingsDB

                ' Boolean.Parse accepts only true/false text, so a bad stored value throws, is
                ' caught by the outermost handler and ends the run with a message. With the
                ' defaults, completed tasks are skipped, all tasks go into one combined file,
                ' per-item failures are reported and no date prefix is added.
                blnIncludeCompleted = Boolean.Parse(settings.GetSetting("Outlook Task", "IncludeCompletedTasks", "false"))
                blnSingleTaskFiles = Boolean.Parse(settings.GetSetting("Outlook Task", "SingleTaskFiles", "false"))
                blnTasksFailMessage = Boolean.Parse(settings.GetSetting("Outlook Task", "TasksFailMessage", "true"))
                blnAppendDate = Boolean.Parse(settings.GetSetting("Outlook Task", "AppendDate", "false"))

                'Get a list of folders for the current item
                ofcTR = New OutlookFolderControl
                ' A temporary OutlookFolderControl is created only to read the checked folders and
                ' is disposed at once; the list comes from it, not from ofcFolders. Each row must
                ' carry entryid and storeid, which the loop below uses to fetch the folder again.
                dtFolders = ofcTR.GetCheckedFolderDataSet(Outlook.OlItemType.olTaskItem).Tables(0)
                ofcTR.Dispose()

                'Reset the data source if we are previewing
                If Preview Then
                    ' The grid is unbound before rebuilding so it does not show old rows while
                    ' TaskData is being filled.
                    Me.xdgTasks.DataSource = Nothing
                End If

                ' With no checked folders nothing is written and the earlier output is not deleted
                ' either, since RemoveAllData is only reached inside this branch.
                If dtFolders.Rows.Count > 0 Then
                    Dim sbAllTasks As New StringBuilder
                    Dim strTasksFile As String
                    Dim strTasksFolder As String

                    ' strTasksFile is a folder, <drive>Calendars\<ProductName>\Tasks, and
                    ' strTasksSingleFile is <drive>Calendars\Tasks_<ProductName>.ics; both are the
                    ' same paths RemoveAllData deletes.
                    strTasksFolder = Me.iPodDrive & "Calendars"
                    strTasksFile = strTasksFolder & "\" & Application.ProductName & "\Tasks"

                    'Code for single file
                    Dim sbEachTask As New stringBuilder
                    Dim strTasksSingleFile As String
                    strTasksSingleFile = strTasksFolder & "\Tasks_" & Application.ProductName & ".ics"

                    'If we are not previewing then delete all the data in the current location
                    If Preview = False AndAlso CountOnly = False Then RemoveAllData()

                    ' Errors that escape the folder loop are reported here, and control still goes
                    ' on to bind the preview or write the combined file with whatever was
                    ' gathered.
                    Try
                        For Each CurrentRow In dtFolders.Rows
                            ' Cancellation is checked before each folder and each item. Once
                            ' cancelled, later items are skipped, but in combined mode the file is
                            ' still written with the tasks gathered before the cancel.
                            If Not Me.ProgressCancelled Then
                                ' A folder that cannot be fetched or enumerated is skipped
                                ' silently and the loop moves on to the next checked folder.
                                Try
                                    'Refetch the folder and crank through all the items
                                    OutlookFolder = CType(Me.oNS.GetFolderFromID(CurrentRow("entryid").ToString, CurrentRow("storeid").ToString), Outlook.MAPIFolder)

                                    For Each ComItem In OutlookFolder.Items
                                        If Not Me.ProgressCancelled Then
                                            Try
                                                ' Lets the form handle pending messages between
                                                ' items so the window stays responsive during long
                                                ' folders.
                                                Application.DoEvents()

                                                'Look at the item type and act appropriately
                                                ComItemClass = ComItem.GetType().InvokeMember("MessageClass", Reflection.BindingFlags.GetProperty, Nothing, ComItem, Nothing)

                                                Dim isComplete As Boolean

                                                ' Items that are not TaskItem objects are skipped
                                                ' without being counted.
                                                If TypeOf (ComItem) Is Outlook.TaskItem Then
                                                    MyTaskItem = DirectCast(ComItem, Outlook.TaskItem)

                                                    ' isComplete becomes True only when completed tasks
                                                    ' are excluded and the task is marked Complete; with
                                                    ' IncludeCompletedTasks on, every task qualifies.
                                                    isComplete = False

                                                    'If we are not including completed tasks then see if the task is completed and if so
                                                    'do not include it
                                                    If Not blnIncludeCompleted AndAlso MyTaskItem.Complete Then isComplete = True

                                                    'Don't forget that we assume non-complete by default.
                                                    If Not isComplete Then
                                                        ' The count rises before the CountOnly test, so the
                                                        ' counting pass and the writing pass count the same
                                                        ' tasks as long as the folders do not change in
                                                        ' between; Synchronize relies on this for its
                                                        ' progress range.
                                                        iCount += 1

                                                        If CountOnly = False Then
                                                            If Preview Then
                                                                'Create a new row in the datatable
                                                                NewRow = TaskData.NewRow()

                                                                'Populate the columns with the necessary info
                                                                NewRow("dummy") = "DUMMY"
                                                                NewRow("subject") = MyTaskItem.Subject

                                                                ' Outlook dates are checked by year; a year of 4501
                                                                ' is treated as unset and the cell stays DBNull.
                                                                If MyTaskItem.CreationTime.Year <> 4501 Then
                                                                    NewRow("createddate") = MyTaskItem.CreationTime
                                                                End If

                                                                ' Any importance value outside the three known ones
                                                                ' is shown as Normal.
                                                                Select Case MyTaskItem.Importance
                                                                    Case Outlook.OlImportance.olImportanceHigh
                                                                        NewRow("importance") = "High"
                                                                    Case Outlook.OlImportance.olImportanceLow
                                                                        NewRow("importance") = "Low"
                                                                    Case Outlook.OlImportance.olImportanceNormal
                                                                        NewRow("importance") = "Normal"
                                                                    Case Else
                                                                        NewRow("importance") = "Normal"
                                                                End Select

                                                                If MyTaskItem.DueDate.Year <> 4501 Then NewRow("duedate") = MyTaskItem.DueDate

                                                                'Add the data row to the datatable
                                                                TaskData.Rows.Add(NewRow)
                                                            Else
                                                                Dim strSubject As String
                                                                Dim strPath As String
                                                                Dim strFileName As String
                                                                Dim sw As StreamWriter
                                                                Dim strBody As String

                                                                'Clear out the StringBuilder since this one can be live
                                                                sbAllTasks = New StringBuilder
                                                                ' sbAllTasks is replaced for each task so it holds
                                                                ' only the current VTODO; that text is then either
                                                                ' written to its own file or copied into sbEachTask.
                                                                sbAllTasks.Append("BEGIN:VTODO" & Environment.NewLine)

                                                                strSubject = MyTaskItem.Subject
                                                                ' The prefix is the due date formatted yyMMdd plus
                                                                ' an underscore, so subject "Call" becomes a
                                                                ' six-digit date, "_", then "Call"; tasks whose due
                                                                ' date equals the 1/1/4501 value keep the bare
                                                                ' subject.
                                                                If blnAppendDate AndAlso MyTaskItem.DueDate <> Date.Parse("1/1/4501") Then
                                                                    strSubject = MyTaskItem.DueDate.ToString("yyMMdd") & "_" & strSubject
                                                                End If

                                                                sbAllTasks.Append("SUMMARY:" & strSubject & Environment.NewLine)
                                                                ' The Outlook EntryID becomes the UID, so the same
                                                                ' task keeps the same identifier from one run to the
                                                                ' next.
                                                                sbAllTasks.Append("UID:" & MyTaskItem.EntryID.ToString & Environment.NewLine)

                                                                ' Confidential maps to CONFIDENTIAL, both Personal
                                                                ' and Private map to PRIVATE, and Normal or any
                                                                ' other value maps to PUBLIC.
                                                                Select Case MyTaskItem.Sensitivity
                                                                    Case Outlook.OlSensitivity.olConfidential
                                                                        sbAllTasks.Append("CLASS:CONFIDENTIAL" & Environment.NewLine)
                                                                    Case Outlook.OlSensitivity.olNormal
                                                                        sbAllTasks.Append("CLASS:PUBLIC" & Environment.NewLine)
                                                                    Case Outlook.OlSensitivity.olPersonal
                                                                        sbAllTasks.Append("CLASS:PRIVATE" & Environment.NewLine)
                                                                    Case Outlook.OlSensitivity.olPrivate
                                                                        sbAllTasks.Append("CLASS:PRIVATE" & Environment.NewLine)
                                                                    Case Else
                                                                        sbAllTasks.Append("CLASS:PUBLIC" & Environment.NewLine)
                                                                End Select

                                                                ' COMPLETED, CREATED, DTSTART, LAST-MOD and DUE are
                                                                ' each written only when the matching Outlook date
                                                                ' is not in year 4501.
                                                                If MyTaskItem.DateCompleted.Year <> 4501 Then
                                                                    sbAllTasks.Append("COMPLETED:" & Utilities.ConvertToiCalDateTime(MyTaskItem.DateCompleted) & Environment.NewLine)
                                                                End If

                                                                If MyTaskItem.CreationTime.Year <> 4501 Then
                                                                    sbAllTasks.Append("CREATED:" & Utilities.ConvertToiCalDateTime(MyTaskItem.CreationTime) & Environment.NewLine)
                                                                End If

                                                                ' DTSTAMP is the export time, so every run writes a
                                                                ' new value even for tasks that have not changed.
                                                                sbAllTasks.Append("DTSTAMP:" & Utilities.ConvertToiCalDateTime(Date.Now) & Environment.NewLine)

                                                                If MyTaskItem.StartDate.Year <> 4501 Then
                                                                    sbAllTasks.Append("DTSTART:" & Utilities.ConvertToiCalDateTime(MyTaskItem.StartDate) & Environment.NewLine)
                                                                End If

                                                                If MyTaskItem.LastModificationTime.Year <> 4501 Then
                                                                    sbAllTasks.Append("LAST-MOD:" & Utilities.ConvertToiCalDateTime(MyTaskItem.LastModificationTime) & Environment.NewLine)
                                                                End If

                                                                sbAllTasks.Append("PERCENT-COMPLETE:" & MyTaskItem.PercentComplete.ToString & Environment.NewLine)

                                                                ' In iCalendar terms 1 is the highest priority and 9
                                                                ' the lowest: High gives 1, Normal 5, Low 9, and any
                                                                ' other value 0, which marks the priority as
                                                                ' undefined.
                                                                Select Case MyTaskItem.Importance
                                                                    Case Outlook.OlImportance.olImportanceHigh
                                                                        sbAllTasks.Append("PRIORITY:1" & Environment.NewLine)
                                                                    Case Outlook.OlImportance.olImportanceLow
                                                                        sbAllTasks.Append("PRIORITY:9" & Environment.NewLine)
                                                                    Case Outlook.OlImportance.olImportanceNormal
                                                                        sbAllTasks.Append("PRIORITY:5" & Environment.NewLine)
                                                                    Case Else
                                                                        sbAllTasks.Append("PRIORITY:0" & Environment.NewLine)
                                                                End Select

                                                                ' Deferred is exported as CANCELLED and Waiting as
                                                                ' NEEDS-ACTION like Not Started; a status outside
                                                                ' these five writes no STATUS line.
                                                                Select Case MyTaskItem.Status
                                                                    Case Outlook.OlTaskStatus.olTaskComplete
                                                                        sbAllTasks.Append("STATUS:COMPLETED" & Environment.NewLine)
                                                                    Case Outlook.OlTaskStatus.olTaskDeferred
                                                                        sbAllTasks.Append("STATUS:CANCELLED" & Environment.NewLine)
                                                                    Case Outlook.OlTaskStatus.olTaskInProgress
                                                                        sbAllTasks.Append("STATUS:IN-PROCESS" & Environment.NewLine)
                                                                    Case Outlook.OlTaskStatus.olTaskNotStarted
                                                                        sbAllTasks.Append("STATUS:NEEDS-ACTION" & Environment.NewLine)
                                                                    Case Outlook.OlTaskStatus.olTaskWaiting
                                                                        sbAllTasks.Append("STATUS:NEEDS-ACTION" & Environment.NewLine)
                                                                End Select

                                                                ' Each CRLF in the body becomes the two characters
                                                                ' \n so the description stays on one line; "a" CRLF
                                                                ' "b" becomes "a\nb". A lone CR or LF is left as is.
                                                                strBody = MyTaskItem.Body
                                                                If strBody IsNot Nothing AndAlso strBody.Length > 0 Then
                                                                    strBody = strBody.Replace(vbCrLf, "\n")
                                                                    sbAllTasks.Append("DESCRIPTION:" & strBody & vbCrLf)
                                                                End If

                                                                If MyTaskItem.DueDate.Year <> 4501 Then
                                                                    sbAllTasks.Append("DUE:" & Utilities.ConvertToiCalDateTime(MyTaskItem.DueDate) & Environment.NewLine)
                                                                End If

                                                                sbAllTasks.Append("END:VTODO" & Environment.NewLine)

                                                                'Code for single file
                                                                If blnSingleTaskFiles = True Then
                                                                    ' In single-file mode the Outlook folder path is
                                                                    ' made relative by dropping one or two leading
                                                                    ' backslashes, e.g. "\\Store\Tasks" becomes
                                                                    ' "Store\Tasks", then passed through
                                                                    ' MakeValidFileSystemName and placed under the Tasks
                                                                    ' folder.
                                                                    strPath = Me.GetFolderPath(OutlookFolder)

                                                                    If strPath.StartsWith("\\") Then
                                                                        strPath = strPath.Substring(2)
                                                                    ElseIf strPath.StartsWith("\") Then
                                                                        strPath = strPath.Substring(1)
                                                                    End If
                                                                    strPath = Utilities.MakeValidFileSystemName(strPath, True)
                                                                    strPath = strTasksFile & "\" & strPath

                                                                    'This will create all the folders for us
                                                                    If Directory.Exists(strPath) = False Then
                                                                        ' CreateDirectory also creates any missing parent
                                                                        ' folders, including Calendars and the product
                                                                        ' folder.
                                                                        Directory.CreateDirectory(strPath)
                                                                    End If
                                                                    ' The file name is derived from the EntryID hash.
                                                                    ' A numbered suffix is added when a file with the
                                                                    ' same name already exists.
                                                                    strFileName = strPath & "\" & MyTaskItem.EntryID.GetHashCode.ToString & ".ics"
                                                                    strFileName = Utilities.MakeUniqueFileName(strFileName)

                                                                    'Code for single file
                                                                    sw = New IO.StreamWriter(strFileName, False, Encoding.UTF8)
                                                                    ' Every task file gets its own VCALENDAR header and
                                                                    ' footer around a single VTODO. The Finally closes
                                                                    ' the writer even if a write fails; that error then
                                                                    ' reaches the per-item handler below.
                                                                    Try
                                                                        sw.WriteLine("BEGIN:VCALENDAR")
                                                                        sw.WriteLine("X-WR-CALNAME;VALUE=TEXT:Calendar")
                                                                        sw.WriteLine("METHOD:PUBLISH")
                                                                        sw.WriteLine("PRODID://" & Application.CompanyName & " //" & Application.ProductName & " 1.0//EN")
                                                                        sw.WriteLine("VERSION:2.0")
                                                                        sw.Write(sbAllTasks.ToString)
                                                                        sw.WriteLine("END:VCALENDAR")
                                                                    Finally
                                                                        sw.Close()
                                                                    End Try
                                                                Else
                                                                    ' In combined mode the VTODO is appended to
                                                                    ' sbEachTask, which is written once after all
                                                                    ' folders are done.
                                                                    sbEachTask.Append(sbAllTasks.ToString)
                                                                End If
                                                            End If
                                                        End If 'If countonly = false
                                                    End If 'If isComplete = False
                                                End If
                                            Catch ex As Exception
                                                ' A failing item is skipped and the loop continues;
                                                ' with TasksFailMessage on, each failing item shows
                                                ' its own message box, so a repeated failure can
                                                ' show many boxes.
                                                If ex.InnerException IsNot Nothing Then

                                                End If

                                                If blnTasksFailMessage Then
                                                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                End If
                                            End Try
                                        End If
                                    Next
                                Catch ex As Exception
                                    ' Folder-level errors are swallowed without any message or log
                                    ' entry.
                                    If ex.InnerException IsNot Nothing Then

                                    End If
                                End Try
                            End If
                        Next

                    Catch ex As Exception
                        ' This handler shows the message whatever the TasksFailMessage setting is.
                        If ex.InnerException IsNot Nothing Then

                        End If

                        MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try

                    'If we are doing preview then let's write to the datatable
                    If Preview Then
                        ' The grid is bound through a DataView with AllowNew off, so the grid
                        ' offers no row for adding tasks.
                        Dim dvData As New DataView(TaskData)
                        dvData.AllowNew = False
                        Me.xdgTasks.DataSource = dvData
                    Else
                        'Output the file
                        If CountOnly = False Then
                            ' The combined file is written even when no task qualified, giving a
                            ' calendar that holds only the header lines. WriteLine after the
                            ' gathered text adds one extra line break before END:VCALENDAR.
                            If blnSingleTaskFiles = False Then
                                If Not Directory.Exists(strTasksFolder) Then Directory.CreateDirectory(strTasksFolder)
                                Dim swCombined As New StreamWriter(strTasksSingleFile, False, Encoding.UTF8)

                                Try
                                    swCombined.WriteLine("BEGIN:VCALENDAR")
                                    swCombined.WriteLine("X-WR-CALNAME;VALUE=TEXT:Calendar")
                                    swCombined.WriteLine("METHOD:PUBLISH")
                                    swCombined.WriteLine("PRODID://" & Application.CompanyName & " //" & Application.ProductName & " 1.0//EN")
                                    swCombined.WriteLine("VERSION:2.0")
                                    swCombined.WriteLine(sbEachTask.ToString)
                                    swCombined.WriteLine("END:VCALENDAR")
                                Finally
                                    swCombined.Close()
                                End Try
                            End If
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            ' Reached for failures outside the folder loop, such as an unreadable setting or a
            ' failure while reading the checked folders; nothing is written after this point.
            If ex.InnerException IsNot Nothing Then

            End If

            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' ClickYesStop runs on every path, including errors and the skipped preview case.
            Me.ClickYesStop(ProgressID)
        End Try

        Return iCount
    End Function

    ''' <summary>
    ''' Deletes both the per-task folder tree and the combined file.
    ''' </summary>
    Public Overrides Sub RemoveDataFromiPod()
        Me.RemoveAllData()
    End Sub

    ''' <summary>
    ''' Runs two passes: a counting pass under a plain message, then, if at least one task qualifies
    ''' and the user has not cancelled, a writing pass whose progress range runs from 0 to that
    ''' count.
    ''' </summary>
    Public Overrides Sub Synchronize()
        'Do the initial message
        Me.OnMessageStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_CHECKING"), True)

        Dim iCount As Integer
        iCount = Me.ProcessTasks(False, True)

        Me.OnMessageStop()

        ' When the count is 0, the writing pass never runs, so RemoveAllData is not called and any
        ' earlier output stays on the drive.
        If iCount > 0 Then

            If Not Me.ProgressCancelled Then
                'Now that we have counted, do the full processing
                Me.OnProgressStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_SYNCING"), 0, iCount, 0, True)
                Me.ProcessTasks(False, False)
                Me.OnProgressStop()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns a new Settings control on each call.
    ''' </summary>
    Public Overrides Function GetSettingsControl() As PluginSettingsControl
        Dim settingsControl As New Settings
        Return settingsControl
    End Function

    ''' <summary>
    ''' Hides the grid and splitter when preview is off and lets the folder picker fill the whole
    ''' area; with preview on, the picker docks to the top above the grid. The grid contents are not
    ''' rebuilt here.
    ''' </summary>
    Protected Overrides Sub ShowPreviewChanged()
        Me.xdgTasks.Visible = Me.ShowPreview
        Me.splSplitter.Visible = Me.ShowPreview

        If Me.ShowPreview Then
            Me.ofcFolders.Dock = System.Windows.Forms.DockStyle.Top
        Else
            Me.ofcFolders.Dock = System.Windows.Forms.DockStyle.Fill
        End If
    End Sub

End Class
