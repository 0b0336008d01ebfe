' Reads appointments from the Outlook calendar folders the user has checked, limited to a
' configurable date window. It either lists them in a preview grid or writes them as iCalendar
' (.ics) text under the Calendars folder of the player drive. Load and folder-selection changes
' call ProcessAppointments in preview mode. Synchronize calls it twice: a counting pass that also
' clears old output, then a writing pass driven by a progress display. Each appointment becomes
' its own VCALENDAR block, which is saved as a separate file or trimmed and merged into one file,
' with the body encoded by ConvertToQuotedPrintable.
Option Explicit On 

Imports System.IO
Imports System.Resources

Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary.Utilities

Public Class OutlookCalendar

#Region " Class Variables/Constants "
    ''' <summary>
    ''' Synchronize looks up its progress texts through this manager, which reads the AppText
    ''' resources embedded in the running assembly. GetString returns Nothing for a key it cannot
    ''' find.
    ''' </summary>
    Private textRes As New ResourceManager("Galsato.Mark.Springfield.Plugins.OutlookCalendarPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly())
#End Region

    ''' <summary>
    ''' InitializeComponent creates the designer controls (ofcFolders, xdgAppointments,
    ''' splSplitter), so it has to run before the Load handler touches them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region " Method Overrides "
    ''' <summary>
    ''' Runs once when the form loads. The folder picker gets the Outlook application and namespace
    ''' held by the base plugin, and is limited to appointment folders before its list is refreshed.
    ''' The preview pass after that fills the grid only when ShowPreview is on.
    ''' </summary>
    Private Sub OutlookCalendar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Hook up folder control with Outlook
        Me.ofcFolders.OutlookApp = MyBase.oApp
        Me.ofcFolders.OutlookNS = MyBase.oNS
        Me.ofcFolders.OutlookItemType = Outlook.OlItemType.olAppointmentItem
        Me.ofcFolders.RefreshFolders()

        'Display appointments
        Me.ProcessAppointments(True, False)
    End Sub

    ''' <summary>
    ''' Removes everything a previous sync left behind: the per-appointment folder tree on the
    ''' player drive, the combined calendar file, and a TransferredCalendars.xml record in the
    ''' user's application-data folder. Returns True only when all three steps finish without an
    ''' exception.
    ''' </summary>
    Private Function DeleteCalendarsFromiPod() As Boolean
        Dim sSourceDir, sBaseDir, sTempFilePath, sTempFileName As String
        Dim bSuccess As Boolean = False

        'Setup filenames
        sTempFileName = "TransferredCalendars.xml"
        sBaseDir = Application.UserAppDataPath
        ' The record file lives on the local machine, not on the player, so it is deleted
        ' separately from the drive contents.
        sTempFilePath = sBaseDir & "\" & sTempFileName

        ' iPodDrive is joined directly to "Calendars" with no separator, so the base value must
        ' already end in a path separator. This tree is the same sTransferPath that
        ' ProcessAppointments fills in per-file mode.
        sSourceDir = MyBase.iPodDrive & "Calendars" & "\" & Application.ProductName & "\Calendars"
        Try
            ' The recursive delete also removes every subfolder created for individual Outlook
            ' folders.
            If Directory.Exists(sSourceDir) Then Directory.Delete(sSourceDir, True)
            If File.Exists(sTempFilePath) Then File.Delete(sTempFilePath)
            Dim sIPodFilePath As String
            sIPodFilePath = MyBase.iPodDrive & "Calendars\" & "Calendar_" & Application.ProductName & ".ics"
            If File.Exists(sIPodFilePath) Then File.Delete(sIPodFilePath)
            ' This flag is reached only after every delete has run. Any exception is logged and
            ' the method returns False, but deletions that already happened stay done.
            bSuccess = True
        Catch ex As Exception
            LogFile.WriteLog("OutlookCalendars.DeleteCalendarsFromiPod", ex.Message, True, True)
        End Try
        Return bSuccess

    End Function

    ''' <summary>
    ''' One routine with three modes. Preview True fills the grid only. Preview False with CountOnly
    ''' True counts matching appointments, but it still clears old output and creates the Calendars
    ''' folder. Preview False with CountOnly False builds and writes the .ics text. The return value
    ''' counts appointment items whose start lies inside the window, summed over all checked
    ''' folders.
    ''' </summary>
    Private Function ProcessAppointments(ByVal Preview As Boolean, ByVal CountOnly As Boolean) As Integer
        Dim iNumber As Integer = 0
        Dim dtCalendars As DataTable
        ' Declared without a type so it stays Nothing when the preview gate skips everything. The
        ' Finally block relies on that to decide whether ClickYesStop is needed.
        Dim lCookie
        Dim enIncludeFuture As Double
        Dim bIncludeRecurring As Boolean
        Dim bIncludePast As Boolean
        Dim bFailMessage As Boolean
        Dim dtEndDate As Date
        Dim dtStartDate As Date
        Dim oFolder As Outlook.MAPIFolder
        Dim ofc As OutlookFolderControl
        Dim dPastVal As Double
        Dim dtAppointments As DataTable
        'Single calendar file support
        Dim sTransferPath, sFileName As String
        Dim myIniSettings As SettingsDB
        Dim bSingleFile As Boolean
        Dim sPath As String
        Dim bIsFirstEntry As Boolean
        Dim sTempPath As String
        Dim sb As System.Text.StringBuilder
        Dim drNewRow As DataRow
        Dim sFilterString As String
        Dim oCalendarItems As Outlook.Items
        Dim oAppointment, oAppMessageClass As Object
        Dim oAnApp As Outlook.AppointmentItem
        Dim dtAppEnd, dtAppStart As Date
        Dim sAppDescription As String
        Dim sAlarmDesc As String
        Dim dtAlarmTime As Date
        Dim sSubFolder As String
        Dim sDestinationDir As String
        Dim swFile As StreamWriter
        Dim iSpot As Integer
        Dim sAppData As String
        Dim ex As System.Exception
        Try

            ' When a preview is requested but ShowPreview is off, the method does no work at all
            ' and returns 0. The non-preview passes from Synchronize always go through.
            If Preview = False OrElse MyBase.ShowPreview = True Then
                'Setup appointments table
                dtAppointments = New DataTable("appointment")
                ' The placeholder column is filled with "DUMMY" for each row so that the subject
                ' column shows up in the grid.
                dtAppointments.Columns.Add("dummy", GetType(String))
                dtAppointments.Columns.Add("subject", GetType(String))
                dtAppointments.Columns.Add("startdate", GetType(Date))
                dtAppointments.Columns.Add("starttime", GetType(Date))
                dtAppointments.Columns.Add("enddate", GetType(Date))
                dtAppointments.Columns.Add("endtime", GetType(Date))

                'Setup arguments
                lCookie = Me.ClickYesStart

                myIniSettings = New SettingsDB
                bSingleFile = Boolean.Parse(myIniSettings.GetSetting( _
              "Outlook Calendar", "SingleCalendarFiles", "false"))
                bIncludePast = Boolean.Parse(myIniSettings.GetSetting( _
                "Outlook Calendar", "IncludePastAppointments", "false"))
                bIncludeRecurring = Boolean.Parse(myIniSettings.GetSetting( _
                "Outlook Calendar", "IncludeRecurringAppointments", "true"))
                bFailMessage = Boolean.Parse(myIniSettings.GetSetting( _
                "Outlook Calendar", "FailMessage", "true"))
                enIncludeFuture = Convert.ToDouble(myIniSettings.GetSetting( _
                "Outlook Calendar", "IncludeFutureDays", "3"))
                dPastVal = Convert.ToDouble(myIniSettings.GetSetting( _
                "Outlook Calendar", "IncludePastDays", "3"))

                ' A future-days value of 0 means two years ahead. For example, with the default 3
                ' the end limit is the current moment plus three days.
                If enIncludeFuture = 0 Then
                    dtEndDate = Date.Now.AddYears(2)
                Else
                    dtEndDate = Date.Now.AddDays(enIncludeFuture)

                End If
                ' Past appointments are included only when the flag is set. In that case 0 past
                ' days means two years back and, for example, 3 means the current moment minus
                ' three days. Otherwise the window starts now.
                If bIncludePast Then
                    If dPastVal = 0 Then
                        dtStartDate = Date.Now.AddYears(-2)
                    Else
                        dtStartDate = Date.Now.AddDays(dPastVal * -1)
                    End If
                Else
                    dtStartDate = Date.Now
                End If

                'Get calendars to process
                ofc = New OutlookFolderControl
                ' The checked folders come from a separate, newly created OutlookFolderControl
                ' rather than the form's ofcFolders. It is disposed right away, so only the
                ' returned table, with its entryid and storeid columns, is used afterwards.
                dtCalendars = ofc.GetCheckedFolderDataSet(Outlook.OlItemType.olAppointmentItem).Tables(0)
                ofc.Dispose()

                ' Unbinding first means a preview that finds no checked folders leaves the grid
                ' empty instead of showing stale rows.
                If Preview Then xdgAppointments.DataSource = Nothing
                ' With no checked folders the whole block is skipped. Nothing is deleted or
                ' written, and 0 is returned.
                If dtCalendars.Rows.Count > 0 Then
                    ' These two live outside the folder loop. In merged mode, only the very first
                    ' event across all folders keeps the VCALENDAR header, and every folder's
                    ' events go into the same buffer.
                    Dim bFirstEntry As Boolean = True
                    Dim sCalendarData As New System.Text.StringBuilder
                    'Setup information for either saving cal data to one file
                    'or to it's own file
                    If Not Preview Then
                        ' sPath is the Calendars folder on the drive. sTransferPath is the
                        ' per-file tree. sFileName is the merged file, and in per-file mode it is
                        ' later reused for each individual file.
                        sPath = MyBase.iPodDrive & "Calendars"
                        sTransferPath = sPath & "\" & Application.ProductName & "\" & "Calendars"
                        sFileName = sPath & "\" & "Calendar_" & _
                        Application.ProductName & ".ics"
                        ' Old output is removed before anything new is written. Its Boolean result
                        ' is ignored, so a failed delete does not stop the sync.
                        DeleteCalendarsFromiPod()
                        If Not Directory.Exists(sPath) Then _
                          Directory.CreateDirectory(sPath)
                        ' Nothing in this routine writes to this path. It is only deleted after
                        ' the merged file is written.
                        sTempPath = sPath & "\" & "temp_calendar.ics"
                    End If

                    'Loop thru all the folders
                    For Each drCalendar As DataRow In dtCalendars.Rows
                        ' Cancellation is checked before each folder and again before each item,
                        ' so a cancel stops the current loop at the next check.
                        If Not MyBase.ProgressCancelled Then
                            Try
                                'Process all the items in the folder
                                oFolder = oNS.GetFolderFromID(drCalendar.Item("entryid").ToString, drCalendar.Item("storeid").ToString)

                                oCalendarItems = oFolder.Items
                                'sort in ascending order
                                oCalendarItems.Sort("[Start]", False)
                                ' The collection is sorted by [Start] before IncludeRecurrences is
                                ' set, which the Outlook object model expects when recurring
                                ' appointments are expanded into separate occurrences.
                                oCalendarItems.IncludeRecurrences = bIncludeRecurring


                                ' The filter widens the window to whole days. For example, if now
                                ' is 10:00 on day D and the future setting is 3, the filter admits
                                ' items from 12:00 am on D up to 11:59 pm on D+3.
                                sFilterString = "[Start] >= '" & _
                                dtStartDate.ToShortDateString & _
                                " 12:00 am' AND [Start] <= '" & _
                                dtEndDate.ToShortDateString & " 11:59 pm'"

                                'Restrict the items to the date range and sort them again
                                oCalendarItems = oCalendarItems.Restrict(sFilterString)
                                ' Restrict returns a new collection, so it is sorted again. The
                                ' early exit inside the loop only works if items arrive in
                                ' ascending start order.
                                oCalendarItems.Sort("[Start]", False)

                                'Add the appointments in the folder to the list
                                bIsFirstEntry = True
                                ' Each pass handles one item, either an appointment or an expanded
                                ' occurrence of a recurring one.
                                For Each oAppointment In oCalendarItems
                                    ' Pumping the message queue between items keeps the form
                                    ' responsive during long folders, so a cancel request can be
                                    ' seen by the ProgressCancelled checks.
                                    Windows.Forms.Application.DoEvents()
                                    If Not MyBase.ProgressCancelled Then
                                        Try
                                            ' The property is read late-bound before the type
                                            ' check. If an item has no MessageClass property,
                                            ' InvokeMember throws and the outer handler for this
                                            ' item reports the error and moves on.
                                            oAppMessageClass = oAppointment.GetType.InvokeMember(
                                             "MessageClass", Reflection.BindingFlags.GetProperty, Nothing,
                                             oAppointment, Nothing)
                                            'Check if the item is an appointment
                                            'Split this apart for safety reasons
                                            If TypeOf oAppointment Is Outlook.AppointmentItem Then
                                                ' Items that are not AppointmentItem objects are
                                                ' skipped silently and are not counted.
                                                oAnApp = oAppointment

                                                'Once we have past the end date we need to break out.
                                                'The items are sorted by start date, so the rest
                                                'are past the end date too.
                                                If oAnApp.Start > dtEndDate Then
                                                    ' This trims the widened filter back to the exact
                                                    ' end moment. In the example above, an item at 3:00
                                                    ' pm on D+3 passes the filter but starts after 10:00
                                                    ' on D+3, so it and every later item in this folder
                                                    ' are dropped.
                                                    Exit For
                                                End If
                                                ' The count is raised before the inner Try, so an
                                                ' appointment whose conversion or write fails still
                                                ' counts toward the total and the progress range.
                                                iNumber += 1
                                                If Not CountOnly Then
                                                    Try
                                                        'Start date/time 
                                                        ' Creation date 
                                                        ' etc...
                                                        sAppDescription = ""
                                                        ' Assigning Nothing to a Date gives its default
                                                        ' value. That default is what reaches the grid when
                                                        ' a start or end is skipped by the year-4501 checks
                                                        ' below.
                                                        dtAppEnd = Nothing
                                                        dtAppStart = Nothing

                                                        ' For example, subject "Review" with location "Room
                                                        ' 4" gives "Review (Room 4)". With an empty subject,
                                                        ' the result is just " (Room 4)".
                                                        If Not oAnApp.Subject Is Nothing AndAlso oAnApp.Subject.Length > 0 Then
                                                            sAppDescription &= oAnApp.Subject
                                                        End If
                                                        If Not oAnApp.Location Is Nothing AndAlso oAnApp.Location.Length > 0 Then
                                                            sAppDescription &= " (" & oAnApp.Location & ")"
                                                        End If

                                                        ' A start in year 4501 is not copied, so dtAppStart
                                                        ' keeps its default.
                                                        If oAnApp.Start.Year = 4501 Then
                                                            'Ignore this as it is probably a recurring event
                                                        Else
                                                            dtAppStart = oAnApp.Start
                                                        End If
                                                        If oAnApp.End.Year = 4501 Then
                                                            'Ignore this as it is probably a recurring event
                                                        Else
                                                            dtAppEnd = oAnApp.End
                                                        End If
                                                        If Preview Then
                                                            'Add dummy row so second column shows up in preview
                                                            drNewRow = dtAppointments.NewRow()
                                                            drNewRow.Item("dummy") = "DUMMY"
                                                            drNewRow.Item("subject") = sAppDescription
                                                            ' Only the starttime and endtime columns are filled,
                                                            ' each with the full date and time. The startdate
                                                            ' and enddate columns are left unset.
                                                            drNewRow.Item("starttime") = dtAppStart
                                                            drNewRow.Item("endtime") = dtAppEnd
                                                            dtAppointments.Rows.Add(drNewRow)
                                                        Else
                                                            sb = New System.Text.StringBuilder
                                                            ' Every appointment gets a complete VCALENDAR
                                                            ' wrapper so it can stand alone in per-file mode.
                                                            ' Merged mode cuts the wrapper back down further on.
                                                            sb.Append("BEGIN:VCALENDAR" & vbCrLf)
                                                            sb.Append("X-WR-CALNAME;VALUE=TEXT:Calendar" & vbCrLf)
                                                            ' The PRODID line is built from the running
                                                            ' application's company and product names.
                                                            sb.Append("PRODID:-//" & Application.CompanyName & "//" & Application.ProductName & " MIMEDIR//EN" & vbCrLf)
                                                            sb.Append("VERSION:2.0" & vbCrLf)
                                                            sb.Append("METHOD:PUBLISH" & vbCrLf)
                                                            sb.Append("BEGIN:VEVENT" & vbCrLf)

                                                            ' SUMMARY uses the preview text built above, so the
                                                            ' location also appears in parentheses after the
                                                            ' subject.
                                                            sb.Append("SUMMARY:" & sAppDescription & vbCrLf)
                                                            If Not oAnApp.Location Is Nothing AndAlso oAnApp.Location.Length > 0 Then
                                                                sb.Append("LOCATION:" & oAnApp.Location & vbCrLf)
                                                            End If
                                                            ' Expanded occurrences of a recurring series share
                                                            ' one EntryID. Adding "-" and the occurrence start
                                                            ' time gives each occurrence a separate UID.
                                                            ' Non-recurring items use the bare EntryID.
                                                            sb.Append("UID:" & oAnApp.EntryID & If(oAnApp.IsRecurring, "-" & Utilities.ConvertToiCalDateTime(oAnApp.Start), "") & vbCrLf)
                                                            ' Outlook sensitivity is mapped to CLASS. Personal
                                                            ' and Private both become PRIVATE, and Normal or any
                                                            ' unlisted value becomes PUBLIC.
                                                            Select Case oAnApp.Sensitivity
                                                                Case Outlook.OlSensitivity.olConfidential
                                                                    sb.Append("CLASS:CONFIDENTIAL" & vbCrLf)
                                                                Case Outlook.OlSensitivity.olNormal
                                                                    sb.Append("CLASS:PUBLIC" & vbCrLf)
                                                                Case Outlook.OlSensitivity.olPersonal
                                                                    sb.Append("CLASS:PRIVATE" & vbCrLf)
                                                                Case Outlook.OlSensitivity.olPrivate
                                                                    sb.Append("CLASS:PRIVATE" & vbCrLf)
                                                                Case Else
                                                                    sb.Append("CLASS:PUBLIC" & vbCrLf)
                                                            End Select

                                                            ' CREATED, DTSTART and DTEND are written only when
                                                            ' their year is not 4501. An item can therefore lack
                                                            ' any of these lines.
                                                            If oAnApp.CreationTime.Year = 4501 Then
                                                                'Ignore this as it is probably a recurring event
                                                            Else
                                                                sb.Append("CREATED:" & Utilities.ConvertToiCalDateTime(oAnApp.CreationTime) & vbCrLf)
                                                            End If
                                                            If oAnApp.Start.Year = 4501 Then
                                                                'Ignore this as it is probably a recurring event
                                                            Else
                                                                sb.Append("DTSTART:" & Utilities.ConvertToiCalDateTime(oAnApp.Start) & vbCrLf)
                                                            End If
                                                            If oAnApp.End.Year = 4501 Then
                                                                'Ignore this as it is probably a recurring event
                                                            Else
                                                                sb.Append("DTEND:" & Utilities.ConvertToiCalDateTime(oAnApp.End) & vbCrLf)
                                                            End If
                                                            ' Outlook importance is mapped to PRIORITY: high 1,
                                                            ' normal 5, low 9, and any other value 0.
                                                            Select Case oAnApp.Importance
                                                                Case Outlook.OlImportance.olImportanceHigh
                                                                    sb.Append("PRIORITY:1" & vbCrLf)
                                                                Case Outlook.OlImportance.olImportanceLow
                                                                    sb.Append("PRIORITY:9" & vbCrLf)
                                                                Case Outlook.OlImportance.olImportanceNormal
                                                                    sb.Append("PRIORITY:5" & vbCrLf)
                                                                Case Else
                                                                    sb.Append("PRIORITY:0" & vbCrLf)
                                                            End Select

                                                            ' The same variable is reused for DESCRIPTION, which
                                                            ' is built as "Location - " plus the location and a
                                                            ' line break, followed by the body. It is omitted
                                                            ' when both parts are empty.
                                                            sAppDescription = ""
                                                            If Not oAnApp.Location Is Nothing AndAlso oAnApp.Location.Length > 0 Then
                                                                sAppDescription = "Location - " & oAnApp.Location & vbCrLf
                                                            End If
                                                            If Not oAnApp.Body Is Nothing AndAlso oAnApp.Body.Length > 0 Then
                                                                sAppDescription &= oAnApp.Body
                                                            End If
                                                            If sAppDescription.Length > 0 Then
                                                                ' The text is passed through
                                                                ' ConvertToQuotedPrintable, so line breaks and
                                                                ' non-ASCII characters in the body become =XX
                                                                ' escapes on soft-wrapped lines.
                                                                sb.Append("DESCRIPTION;ENCODING=QUOTED-PRINTABLE:" & _
                                                                ConvertToQuotedPrintable(sAppDescription) & vbCrLf)
                                                            End If

                                                            ' The Categories string is copied as Outlook returns
                                                            ' it.
                                                            If Not oAnApp.Categories Is Nothing AndAlso oAnApp.Categories.Length > 0 Then
                                                                sb.Append("CATEGORIES:" & oAnApp.Categories & vbCrLf)
                                                            End If

                                                            ' A reminder produces both an older DALARM line and
                                                            ' a VALARM block. The alarm description is the
                                                            ' subject, or empty when there is no subject.
                                                            If oAnApp.ReminderSet Then
                                                                sAlarmDesc = ""
                                                                If Not oAnApp.Subject Is Nothing AndAlso oAnApp.Subject.Length > 0 Then
                                                                    sAlarmDesc = oAnApp.Subject
                                                                End If
                                                                ' For example, a 9:00 start with a 15-minute
                                                                ' reminder gives an alarm time of 8:45.
                                                                dtAlarmTime = oAnApp.Start.AddMinutes(oAnApp.ReminderMinutesBeforeStart * -1.0)
                                                                sb.Append("DALARM:" & _
                                                                     Utilities.ConvertToiCalDateTime(dtAlarmTime) & vbCrLf)
                                                                sb.Append("BEGIN:VALARM" & vbCrLf)
                                                                ' The same offset is written as a relative trigger.
                                                                ' With 15 minutes this becomes TRIGGER:-PT15M.
                                                                sb.Append("TRIGGER:-PT" & _
                                                                          oAnApp.ReminderMinutesBeforeStart.ToString & "M" & vbCrLf)
                                                                sb.Append("ACTION:Display" & vbCrLf)
                                                                sb.Append("DESCRIPTION:" & sAlarmDesc & vbCrLf)
                                                                sb.Append("END:VALARM" & vbCrLf)

                                                            End If

                                                            sb.Append("END:VEVENT" & vbCrLf)

                                                            sb.Append("END:VCALENDAR" & vbCrLf)

                                                            ' In this branch each appointment goes to its own
                                                            ' .ics file, in a subfolder named after its Outlook
                                                            ' folder.
                                                            If bSingleFile Then
                                                                sSubFolder = GetFolderPath(oFolder)

                                                                ' A folder path such as "\\Mailbox\Calendar" becomes
                                                                ' "Mailbox\Calendar" before it is made safe for the
                                                                ' file system.
                                                                If sSubFolder.StartsWith("\\") Then
                                                                    sSubFolder = sSubFolder.Substring(2)
                                                                ElseIf sSubFolder.StartsWith("\") Then
                                                                    sSubFolder = sSubFolder.Substring(1)
                                                                End If

                                                                sSubFolder = Utilities.MakeValidFileSystemName(sSubFolder, True)
                                                                ' The subfolder is created the first time an item
                                                                ' from that Outlook folder is written.
                                                                sDestinationDir = sTransferPath & "\" & sSubFolder
                                                                If Not Directory.Exists(sDestinationDir) Then
                                                                    Directory.CreateDirectory(sDestinationDir)
                                                                End If

                                                                'Save ics file
                                                                sFileName = sDestinationDir & "\" & oAnApp.EntryID.GetHashCode.ToString & ".ics"
                                                                ' The name comes from the hash of the EntryID. It
                                                                ' then goes through Utilities.MakeUniqueFileName
                                                                ' before the file is opened.
                                                                sFileName = Utilities.MakeUniqueFileName(sFileName)
                                                                ' append is False, so any existing file at the
                                                                ' chosen name is overwritten. The Finally block
                                                                ' closes the writer even if the write fails.
                                                                swFile = New StreamWriter(sFileName, False, System.Text.Encoding.UTF8)
                                                                Try
                                                                    swFile.WriteLine(sb.ToString)
                                                                Finally
                                                                    swFile.Close()
                                                                End Try
                                                            Else
                                                                ' In merged mode the wrapper lines are trimmed so
                                                                ' that all events end up inside one VCALENDAR.
                                                                sAppData = sb.ToString()
                                                                If Not bFirstEntry Then
                                                                    'need to strip everything up through the summary line
                                                                    iSpot = sAppData.IndexOf("BEGIN", 2)
                                                                    If iSpot > -1 Then
                                                                        sAppData = sAppData.Substring(iSpot)
                                                                    End If
                                                                Else
                                                                    bFirstEntry = False
                                                                End If
                                                                'need to strip the end tag so it is an incomplete calendar
                                                                iSpot = sAppData.IndexOf("END:VCALENDAR")
                                                                ' Removing the closing tag from every block leaves
                                                                ' the buffer open. A single END:VCALENDAR is added
                                                                ' once, when the file is written.
                                                                If iSpot > -1 Then
                                                                    sAppData = sAppData.Substring(0, iSpot)
                                                                End If
                                                                sCalendarData.Append(sAppData)
                                                            End If
                                                        End If
                                                    Catch ex
                                                        'Ignore error on a single entry so the process
                                                        'continues on with the rest of the user's data
                                                        If Not ex.InnerException Is Nothing Then
                                                        End If
                                                        ' With FailMessage each failed item shows a modal
                                                        ' message, and the loop then goes on with the next item.
                                                        If bFailMessage Then MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    End Try
                                                End If
                                            End If
                                        Catch ex
                                            'Outer try/catch.  Ignore error on a single entry so the 
                                            'process continues on with the rest of the user's data
                                            If Not ex.InnerException Is Nothing Then
                                            End If
                                            ' This handler catches failures outside the
                                            ' conversion, such as the MessageClass lookup or the
                                            ' type check. With FailMessage on it shows a modal
                                            ' message, and the loop goes on with the next item
                                            ' either way.
                                            If bFailMessage Then MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End Try
                                    Else
                                        'Operation was canceled
                                        Exit For
                                    End If
                                Next
                            Catch ex
                                'Middle try/catch.  Ignore error on a single entry so the 
                                'process continues on with the rest of the user's data
                                If Not ex.InnerException Is Nothing Then
                                End If

                                ' An error here, for example when a folder cannot be opened by its
                                ' IDs, skips the rest of that folder. Processing continues with
                                ' the next checked folder.
                                If bFailMessage Then MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End Try
                        Else
                            'Operation was canceled
                            Exit For
                        End If
                    Next
                    ' Reached only when at least one folder is checked, in the writing pass.
                    If Not Preview AndAlso Not CountOnly AndAlso Not bSingleFile Then
                        'write combined calendar data to file
                        Dim swiFile As StreamWriter
                        ' The merged file is written even when no appointment matched. It then
                        ' holds only the closing tag.
                        swiFile = New StreamWriter(sFileName, False, System.Text.Encoding.UTF8)
                        Try
                            swiFile.WriteLine(sCalendarData.ToString)
                            ' This is the one closing tag for the calendar that the first event
                            ' opened.
                            swiFile.WriteLine("END:VCALENDAR")
                        Finally
                            swiFile.Close()
                        End Try
                        If File.Exists(sTempPath) Then
                            File.Delete(sTempPath)
                        End If
                    End If

                    ' The grid is bound through a DataView with AllowNew off, so the user cannot
                    ' add rows in the preview.
                    If Preview Then
                        Dim dvAppointments As DataView
                        dvAppointments = New DataView(dtAppointments)
                        dvAppointments.AllowNew = False
                        xdgAppointments.DataSource = dvAppointments
                    End If

                End If
                'End of if it has any rows
            End If

        Catch ex
            If Not ex.InnerException Is Nothing Then
            End If

            ' Errors that escape the per-folder and per-item handlers, such as a bad setting or
            ' the final file write, always show a message whatever FailMessage says. The method
            ' then returns the count reached so far.
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' This runs on success, failure and cancellation alike, so every successful
            ' ClickYesStart is matched by a stop.
            If Not lCookie Is Nothing Then ClickYesStop(lCookie)
        End Try

        Return iNumber
    End Function

    ''' <summary>
    ''' Checking or unchecking a folder rebuilds the preview. If ShowPreview is off, the call
    ''' returns at once.
    ''' </summary>
    Private Sub ofcFolders_FolderSelectionChanged() Handles ofcFolders.FolderSelectionChanged
        Me.ProcessAppointments(True, False)
    End Sub

    ''' <summary>
    ''' The first pass only counts, and its result sets the progress range. The writing pass runs
    ''' only when at least one appointment matched and the user has not cancelled.
    ''' </summary>
    Public Overrides Sub Synchronize()
        'Non-Recursive Call!!!
        Dim sPleaseWait, sSynchronizing, sSyncing As String
        sSynchronizing = textRes.GetString("MSG_SYNCHRONIZING")
        sPleaseWait = textRes.GetString("MSG_CHECKING")
        ' The checking message stays up for the whole counting pass and is removed before the
        ' progress display starts.
        MyBase.OnMessageStart(sSynchronizing, sPleaseWait, True)
        ' This counting pass also runs with Preview False. It already clears earlier calendars
        ' from the player; the second pass writes the new ones.
        Dim iTransferNumber As Integer = ProcessAppointments(False, True)
        MyBase.OnMessageStop()

        If iTransferNumber > 0 Then
            If Not ProgressCancelled Then
                sSyncing = textRes.GetString("MSG_SYNCING")
                ' The progress range runs from 0 to the counted total. The writing pass sees the
                ' same window and folders, unless Outlook data changes between the two passes.
                MyBase.OnProgressStart(sSynchronizing, sSyncing, 0, _
                iTransferNumber, 0, True)
                ProcessAppointments(False, False)
                MyBase.OnProgressStop()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each call returns a new Settings control. The options shown there are the ones
    ''' ProcessAppointments reads on each run.
    ''' </summary>
    Public Overrides Function GetSettingsControl() As PluginSettingsControl
        Return New Settings
    End Function

    ''' <summary>
    ''' The Boolean result of the delete is discarded. Failures only reach the log.
    ''' </summary>
    Public Overrides Sub RemoveDataFromiPod()
        DeleteCalendarsFromiPod()
    End Sub

    ''' <summary>
    ''' With the preview off, the grid and splitter are hidden and the folder list fills the form.
    ''' With it on, the folder list docks to the top and the grid takes the rest.
    ''' </summary>
    Protected Overrides Sub ShowPreviewChanged()
        'Set dockstyle of folder control so the datagrid can fill the entire space
        'This is a bit of a hack, but it works
        xdgAppointments.Visible = MyBase.ShowPreview
        splSplitter.Visible = MyBase.ShowPreview
        If MyBase.ShowPreview Then
            ofcFolders.Dock = DockStyle.Top
        Else
            ofcFolders.Dock = DockStyle.Fill
        End If

    End Sub
#End Region

#Region " Class Subs and Functions "
    ''' <summary>
    ''' Encodes text as quoted-printable over its UTF-8 bytes, then folds the result into lines with
    ''' soft breaks. Nothing is returned as Nothing, and any exception returns the input unchanged.
    ''' </summary>
    Private Function ConvertToQuotedPrintable(ByVal InString As String) As String
        Dim iEndPos As Integer
        Dim iStartPos As Integer
        Dim bRequiresQP As Integer
        Dim sEncoded As String
        Dim sOutput As System.Text.StringBuilder
        Dim bItem As Byte
        Try
            If Not InString Is Nothing Then
                'Has to be in utf8 format
                Dim bInData() As Byte
                bInData = System.Text.Encoding.UTF8.GetBytes(InString)
                iStartPos = 0
                sOutput = New System.Text.StringBuilder

                ' Only printable ASCII other than "=" is kept as is. Space, tab, CR, LF, control
                ' bytes and every byte of a multi-byte character are escaped.
                For Each bItem In bInData
                    bRequiresQP = 0
                    If bItem < 33 OrElse bItem > 126 Then
                        bRequiresQP = 1
                    End If
                    If bItem = Asc("=") Then
                        bRequiresQP = 1
                    End If
                    If bRequiresQP > 0 Then
                        ' The byte's hex value is padded to two digits. For example, "a=b c"
                        ' becomes "a=3Db=20c", and a line break becomes "=0D=0A".
                        sOutput.Append("=" & bItem.ToString("X").PadLeft(2, "0"c))
                    Else
                        ' The bytes that reach here are all in the 33 to 126 range, so each one
                        ' decodes to a single ASCII character.
                        sOutput.Append(System.Text.Encoding.UTF8.GetString(New Byte() {bItem}))
                    End If
                Next

                sEncoded = sOutput.ToString
                sOutput = New System.Text.StringBuilder
                ' The loop takes lines of at most 75 encoded characters. Each one except the last
                ' gets a trailing "=" and CRLF soft break, so no physical line is longer than 76
                ' characters.
                Do While iStartPos < sEncoded.Length
                    ' Only a tail shorter than 75 characters skips the soft break. When exactly 75
                    ' characters remain, the else branch runs and the text ends with "=" and CRLF.
                    If iStartPos + 75 > sEncoded.Length Then
                        'Remaining text does not require a soft break
                        sOutput.Append(sEncoded.Substring(iStartPos))
                        iStartPos += 75
                    Else
                        'remaining text requires a soft break
                        'perform check for = sign at the 74th character.  if exists, end line there
                        iEndPos = sEncoded.Substring(iStartPos + 72, 3).LastIndexOf("=")
                        ' If the "=" is found at index k of that three-character window, the line
                        ' is cut to 72 + k characters. For example, a window of "A=4" gives k = 1
                        ' and a 73-character line, so "=4..." starts the next line.
                        If iEndPos = -1 Then
                            'no = sign at soft break, so take the rest of the line
                            iEndPos = 75
                        Else
                            'an = sign was found, so truncate the line
                            iEndPos = 75 - (3 - iEndPos)
                        End If

                        'Add soft break
                        sOutput.Append(sEncoded.Substring(iStartPos, iEndPos))
                        ' The "=" followed by CRLF is the soft line break that a quoted-printable
                        ' decoder removes.
                        sOutput.Append("=" & vbCrLf)

                        iStartPos = iStartPos + iEndPos
                    End If
                Loop
                ' The return value is assigned to the function name rather than by Return, so the
                ' Catch block can still replace it with the input.
                ConvertToQuotedPrintable = sOutput.ToString
            Else
                ConvertToQuotedPrintable = InString
            End If
        Catch ex As Exception
            'Can't convert it, so just return passed in string
            ConvertToQuotedPrintable = InString
        End Try
    End Function

    ''' <summary>
    ''' Returns the Base64 form of the text's UTF-8 bytes. Both Nothing input and any conversion
    ''' error give an empty string.
    ''' </summary>
    Private Function ConvertToBase64(ByVal inString As String) As String
        Try
            If Not inString Is Nothing Then
                Dim bInData() As Byte = System.Text.Encoding.UTF8.GetBytes(inString)
                Dim sOutString As String = _
                System.Convert.ToBase64String(bInData)
                Return sOutString
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

End Class
