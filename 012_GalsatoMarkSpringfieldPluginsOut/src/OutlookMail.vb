Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

''' <summary>
''' Plugin page that lists mail folders, previews their mail in a grid and writes each mail of the
''' checked folders received in the last MailDays days (0: all) to the player as a note under "Mail".
''' </summary>
Public Class OutlookMail

    ''' <summary>
    ''' Reads the AppText strings of this assembly; Synchronize takes its progress titles and
    ''' messages from here.
    ''' </summary>
    Dim textRes As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.OutlookMailPlugin.AppText", _
System.Reflection.Assembly.GetExecutingAssembly())

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The folder control gets the shared Outlook application and session before RefreshFolders, so
    ''' it lists folders of the same profile that ProcessMail later reads; the preview is then
    ''' filled once.
    ''' </summary>
    Private Sub OutlookMail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ofcFolders.OutlookApp = oApp
        ofcFolders.OutlookNS = oNS
        ofcFolders.OutlookItemType = Outlook.OlItemType.olMailItem
        ofcFolders.RefreshFolders()
        ProcessMail(True, False)
    End Sub

    Private Sub ofcFolders_FolderSelectionChanged() Handles ofcFolders.FolderSelectionChanged
        ProcessMail(True, False)
    End Sub

    ''' <summary>
    ''' Deletes the whole Mail note folder on the player. A failure is only logged, so a sync goes
    ''' on and writes its notes over what is left.
    ''' </summary>
    Private Sub RemoveAllData()
        Try
            Note.DeleteNoteDirectory(iPodDrive, "Mail")
        Catch exError As Exception
            LogFile.WriteLog("OutlookMail.RemoveAllData", exError.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Preview fills the grid, CountOnly counts, and otherwise the mail in range is written afresh
    ''' as notes. Returns the number of mail items in range.
    ''' </summary>
    Private Function ProcessMail(ByVal Preview As Boolean, ByVal CountOnly As Boolean) As Integer
        ' Counts in-range mail across all checked folders; it is the function's result in every
        ' mode.
        Dim intCount As Integer = 0
        Dim dtMail As New DataTable("mail")
        dtMail.Columns.Add("dummy", GetType(String))
        dtMail.Columns.Add("subject", GetType(String))
        dtMail.Columns.Add("receiveddate", GetType(Date))

        ' Stays IntPtr.Zero when ClickYesStart is never called (a preview with ShowPreview off),
        ' and ClickYesStop returns at once on zero, so the Finally block is harmless then.
        Dim oState As IntPtr
        Try
            ' A preview request with the preview hidden reads nothing and returns 0.
            If Not Preview OrElse ShowPreview Then
                oState = ClickYesStart()
                Dim oSettings As New SettingsDB
                ' The settings are read on each call, so changes made in the Settings control
                ' apply to the next pass; a value Boolean.Parse rejects ends the pass in the outer
                ' Catch.
                Dim bMailFailMessage As Boolean = Boolean.Parse(oSettings.GetSetting("Outlook Mail", "MailFailMessage", "true"))
                Dim iMailDays As Integer = Convert.ToInt32(oSettings.GetSetting("Outlook Mail", "MailDays", "0"))
                Dim bAppendDate As Boolean = Convert.ToBoolean(oSettings.GetSetting("Outlook Mail", "MailAppendDate", "false"))

                Dim ofcControl As New OutlookFolderControl
                ' A short-lived folder control supplies the checked mail folders; each row carries
                ' the entryid and storeid that GetFolderFromID needs.
                Dim dtFolders As DataTable = ofcControl.GetCheckedFolderDataSet(Outlook.OlItemType.olMailItem).Tables(0)
                ofcControl.Dispose()

                If Preview Then Me.xdgMail.DataSource = Nothing
                ' Mail that left Outlook or the day range leaves the player too.
                If Not Preview AndAlso Not CountOnly Then RemoveAllData()

                For Each drMailFolder As DataRow In dtFolders.Rows
                    ' Cancel is checked in both loops, so a sync stops before the next folder or
                    ' item.
                    If ProgressCancelled Then Exit For
                    Try
                        ' A folder that cannot be opened or read is reported (with MailFailMessage
                        ' on) and skipped; the other folders still run.
                        Dim MailFolder As Outlook.MAPIFolder = oNS.GetFolderFromID(drMailFolder("entryid").ToString, drMailFolder("storeid").ToString)
                        For Each obj As Object In MailFolder.Items
                            If ProgressCancelled Then Exit For
                            Try
                                Application.DoEvents()
                                ' Items that are not MailItem are neither counted nor written.
                                If TypeOf obj Is Outlook.MailItem Then
                                    Dim mailItem As Outlook.MailItem = CType(obj, Outlook.MailItem)
                                    ' With MailDays 7 the cut-off is seven days before the current
                                    ' time, and mail received at or after it is kept; 0 keeps all
                                    ' mail.
                                    If iMailDays = 0 OrElse mailItem.ReceivedTime >= Date.Now.AddDays(-iMailDays) Then
                                        ' The count rises in all three modes, so the CountOnly
                                        ' pass yields the same total as the writing pass, which
                                        ' Synchronize uses as the progress maximum.
                                        intCount = intCount + 1
                                        If Preview Then
                                            Dim dr As DataRow = dtMail.NewRow
                                            dr.Item("dummy") = "DUMMY"
                                            dr.Item("subject") = mailItem.Subject
                                            dr.Item("receiveddate") = mailItem.ReceivedTime
                                            dtMail.Rows.Add(dr)
                                        ElseIf Not CountOnly Then
                                            Dim sSubject As String = mailItem.Subject.Trim
                                            ' A subject of 40 characters keeps its first 25; with
                                            ' MailAppendDate the "yyMMdd_" prefix adds 7, giving
                                            ' at most 32.
                                            If sSubject.Length > 25 Then sSubject = sSubject.Substring(0, 25)
                                            If bAppendDate Then sSubject = mailItem.ReceivedTime.ToString("yyMMdd") & "_" & sSubject
                                            ' The note's identifier comes from the hash of the
                                            ' mail's EntryID.
                                            Note.TransferNoteToiPod(iPodDrive, sSubject, mailItem.Body, "Mail", True, mailItem.EntryID.GetHashCode.ToString)
                                            OnProgressUpdate(sSubject, intCount)
                                        End If
                                    End If
                                End If
                            Catch exOut As Exception
                                ' One failing item is reported and skipped; the loop goes on with
                                ' the next.
                                If bMailFailMessage Then MessageBox.Show(exOut.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End Try
                        Next
                    Catch ex As Exception
                        If bMailFailMessage Then MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                Next

                If Preview Then
                    Dim dv As New DataView(dtMail)
                    ' The grid cannot add rows to the preview.
                    dv.AllowNew = False
                    Me.xdgMail.DataSource = dv
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ClickYesStop(oState)
        End Try
        Return intCount
    End Function

    Public Overrides Sub RemoveDataFromiPod()
        RemoveAllData()
    End Sub

    Public Overrides Sub Synchronize()
        OnMessageStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_CHECKING"), True)
        ' A counting pass runs first to size the progress bar. With no mail in range, or after a
        ' cancel, the writing pass and its RemoveAllData are skipped, so notes already on the
        ' player stay.
        Dim intCount As Integer = ProcessMail(False, True)
        OnMessageStop()
        If intCount > 0 Then
            If Not ProgressCancelled Then
                OnProgressStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_SYNCING"), 0, intCount, 0, True)
                ProcessMail(False, False)
                OnProgressStop()
            End If
        End If
    End Sub

    Public Overrides Function GetSettingsControl() As PluginSettingsControl
        Return New Settings
    End Function

    ''' <summary>
    ''' With the preview hidden, the folder list fills the page.
    ''' </summary>
    Protected Overrides Sub ShowPreviewChanged()
        Me.xdgMail.Visible = ShowPreview
        Me.splSplitter.Visible = ShowPreview
        If ShowPreview Then
            ofcFolders.Dock = DockStyle.Top
        Else
            ofcFolders.Dock = DockStyle.Fill
        End If
    End Sub

End Class
