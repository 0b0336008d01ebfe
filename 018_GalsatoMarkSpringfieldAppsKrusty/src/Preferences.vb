''' <summary>
''' Shows a preferences dialog that loads stored settings into its controls when it opens and writes
''' them back only when OK is pressed. Preferences_Load reads each value from a SettingsDB instance
''' with a fallback default. It also reads profile names from the current user's registry and fills
''' a fixed list of English cultures. btnOK_Click reads the controls and calls SetSetting for the
''' same sections and keys, so each key name must match between the two methods. Callers fill the
''' sync list through AddPlugin, whose items carry their plugin in the Tag for saving, and
''' CheckedChanged handlers keep dependent controls enabled or mutually exclusive.
''' </summary>
Public Class Preferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Supplies localized message and dialog-title strings from the named resource set in this
    ''' assembly; the proxy restart notice and the browse dialog title use it.
    ''' </summary>
    Private textRes As New Resources.ResourceManager("Galsato.Mark.Springfield.Apps.Krusty.AppText", System.Reflection.Assembly.GetExecutingAssembly)

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent creates the controls before anything touches them, and the Handles
    ''' clauses below hook up as the controls are assigned, so the handlers start firing as soon as
    ''' the load code sets control values.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


#End Region

    ''' <summary>
    ''' CheckedChanged fires only when the value actually changes, so if Load assigns the value the
    ''' box already holds, the four fields keep the enabled state the designer gave them.
    ''' </summary>
    Private Sub chkProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProxy.CheckedChanged
        txtAddress.Enabled = chkProxy.Checked
        txtPort.Enabled = chkProxy.Checked
        txtUserName.Enabled = chkProxy.Checked
        txtPassword.Enabled = chkProxy.Checked
    End Sub

    ''' <summary>
    ''' Everything runs inside one Try, so the first unreadable stored value, such as "yes" for a
    ''' flag (which Boolean.Parse rejects) or time text DateTime.Parse cannot read, stops the load
    ''' at that point; controls after it keep their designer values and the message is shown
    ''' instead.
    ''' </summary>
    Private Sub Preferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Load the settings object
            Dim objSettings As New Libraries.PluginLibrary.SettingsDB()

            'Load the proxy settings
            Dim blnProxyInitial As Boolean = Boolean.Parse(objSettings.GetSetting("Proxy", "ProxyUsed", "false"))
            ' btnOK_Click stores this flag with Boolean.ToString as "True" or "False", which
            ' Boolean.Parse reads back without regard to case.
            chkProxy.Checked = blnProxyInitial
            txtAddress.Text = objSettings.GetSetting("Proxy", "ProxyAddress", "")
            txtPort.Text = objSettings.GetSetting("Proxy", "ProxyPort", "")
            txtUserName.Text = objSettings.GetSetting("Proxy", "ProxyUserName", "")
            txtPassword.Text = objSettings.GetSetting("Proxy", "ProxyPassword", "")

            'Get the two outlook profile settings from the registry
            Dim strOutlookDefaultProfile As String = ""
            ' Starts with one empty entry, so the profile combo still gets a single blank item
            ' when the registry lookup finds nothing or throws.
            Dim strOLProfileList() As String = {""}
            Try
                Dim regKey As Microsoft.Win32.RegistryKey
                'get user settings
                regKey = Microsoft.Win32.Registry.CurrentUser
                ' The first step calls OpenSubKey directly, so the CurrentUser root itself is not
                ' closed; every later step goes through OpenChildKey, which closes the parent, and
                ' a missing key yields Nothing, which skips the remaining steps.
                If Not regKey Is Nothing Then regKey = regKey.OpenSubKey("Software", False)
                If Not regKey Is Nothing Then regKey = OpenChildKey(regKey, "Microsoft")
                If Not regKey Is Nothing Then regKey = OpenChildKey(regKey, "Windows NT")
                If Not regKey Is Nothing Then regKey = OpenChildKey(regKey, "CurrentVersion")
                If Not regKey Is Nothing Then regKey = OpenChildKey(regKey, "Windows Messaging Subsystem")
                If Not regKey Is Nothing Then regKey = OpenChildKey(regKey, "Profiles")
                If Not regKey Is Nothing Then
                    ' The default profile is read before the subkey names. If DefaultProfile is
                    ' missing, GetValue returns the empty default, so the subkey names are still
                    ' read.
                    strOutlookDefaultProfile = regKey.GetValue("DefaultProfile", "").ToString
                    ' Each subkey name under Profiles is taken as one profile name, replacing the
                    ' single empty entry.
                    strOLProfileList = regKey.GetSubKeyNames
                    regKey.Close()
                End If
            Catch 'Ignore this error
            End Try
            'Populate Outlook profile combobox
            For Each strProfile As String In strOLProfileList
                ' The combo receives either the registry names or the one blank entry; the saved
                ' profile is shown later by setting Text.
                cboOutlookProfile.Items.Add(strProfile)
            Next

            'Notes Library Settings
            Dim strNoteLocation As String = objSettings.GetSetting("Notes Library", "NoteLocation", "N")
            ' Any stored value other than "N" selects the contacts option; btnOK_Click only ever
            ' writes "N" or "C".
            If strNoteLocation = "N" Then radNotesNotes.Checked = True Else radNotesContacts.Checked = True
            ' The label's designer text is used as a format string, and the product name is
            ' substituted for its {0} placeholder.
            lblIncludeAppNameCheckedExample.Text = String.Format(lblIncludeAppNameCheckedExample.Text, Application.ProductName)
            ' Convert.ToBoolean on a string accepts "True" or "False" in any case, like
            ' Boolean.Parse, and other text throws into the outer catch.
            chkIncludeAppFolder.Checked = Convert.ToBoolean(objSettings.GetSetting("Notes Library", "IncludeAppFolder", "False"))

            'Display settings
            chkMinimizeOnLaunch.Checked = Convert.ToBoolean(objSettings.GetSetting(Application.ProductName, "MinOnLaunch", "False"))
            ' Unlike the minimize flag, these display flags default to "True", so a missing key
            ' leaves the message or preview turned on.
            chkPluginDesc.Checked = Convert.ToBoolean(objSettings.GetSetting(Application.ProductName, "PluginDescriptions", "True"))
            chkDisplayiPodNotFoundMessage.Checked = Convert.ToBoolean(objSettings.GetSetting(Application.ProductName, "DisplayiPodNotFoundMessage", "True"))
            chkDisplaySystemTrayMessage.Checked = Convert.ToBoolean(objSettings.GetSetting(Application.ProductName, "DisplayTrayMessage", "True"))
            chkShowPreview.Checked = Convert.ToBoolean(objSettings.GetSetting(Application.ProductName, "ShowPreview", "True"))
            chkDisplayiTunesSyncWarning.Checked = Convert.ToBoolean(objSettings.GetSetting(Application.ProductName, "DisplayiTunesSyncMsg", "True"))

            'Get a datatable containing all the supported cultures
            Dim dtbCultures As New DataTable
            dtbCultures.Columns.Add("Name")
            dtbCultures.Columns.Add("Code")
            ' Name is the text shown in the combo, and Code is the culture name later matched
            ' against the thread culture and saved.
            dtbCultures.Rows.Add(New Object() {"English (Australia)", "en-AU"})
            dtbCultures.Rows.Add(New Object() {"English (Belize)", "en-BZ"})
            dtbCultures.Rows.Add(New Object() {"English (Canada)", "en-CA"})
            dtbCultures.Rows.Add(New Object() {"English (Caribbean)", "en-CB"})
            dtbCultures.Rows.Add(New Object() {"English (Ireland)", "en-IE"})
            dtbCultures.Rows.Add(New Object() {"English (Jamaica)", "en-JM"})
            dtbCultures.Rows.Add(New Object() {"English (New Zealand)", "en-NZ"})
            dtbCultures.Rows.Add(New Object() {"English (Philippines)", "en-PH"})
            dtbCultures.Rows.Add(New Object() {"English (South Africa)", "en-ZA"})
            dtbCultures.Rows.Add(New Object() {"English (Trinidad and Tobago)", "en-TT"})
            dtbCultures.Rows.Add(New Object() {"English (United Kingdom)", "en-GB"})
            dtbCultures.Rows.Add(New Object() {"English (United States)", "en-US"})
            dtbCultures.Rows.Add(New Object() {"English (Zimbabwe)", "en-ZW"})
            ' ValueMember must be set before SelectedValue is assigned below, because
            ' SelectedValue is looked up in that column.
            cboRegion.DataSource = dtbCultures
            cboRegion.DisplayMember = "Name"
            cboRegion.ValueMember = "Code"
            Try
                'Select the current culture
                cboRegion.SelectedValue = Threading.Thread.CurrentThread.CurrentCulture.Name
                If cboRegion.SelectedIndex = -1 Then cboRegion.SelectedValue = "en-US"
            Catch ex As Exception
                'In case the current culture was'nt in the list, select United States
                cboRegion.SelectedValue = "en-US"
            End Try

            'Store the ClickYes settings
            chkLaunchExpressClickYes.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "LaunchClickYes", "false"))
            txtExpressClickYesLocation.Text = objSettings.GetSetting(Application.ProductName, "ClickYesLocation", "")
            chkUseExpressClickYes.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "UseClickYes", "false"))
            chkDeactivateExpressClickYes.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "DeactivateClickYes", "false"))
            chkCloseExpressClickYes.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "CloseClickYes", "false"))

            'Get ther Outlook profile information and display it
            Dim strOLProfile As String = objSettings.GetSetting(Application.ProductName, "OutlookProfile", strOutlookDefaultProfile)
            Dim blnOLAskForProfile As Boolean = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "OutlookProfilePrompt", "true"))
            ' Setting Text rather than SelectedItem shows the stored name even when it is not
            ' among the registry profiles.
            cboOutlookProfile.Text = strOLProfile
            ' Checking either radio raises its CheckedChanged, which calls SetProfileAccess, so
            ' the combo is enabled only in use-profile mode.
            If blnOLAskForProfile Then radProfilePrompt.Checked = True Else radProfileUse.Checked = True

            'Load whether or not we should synchronize on dock
            chkSyncOnDock.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncOnDock", "false"))

            'Check which days are selected
            chkSyncSun.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncSun", "false"))
            ' Each day box that changes raises its handler, which enables or disables that day's
            ' time picker and eject box.
            chkSyncMon.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncMon", "false"))
            chkSyncTue.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncTue", "false"))
            chkSyncWed.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncWed", "false"))
            chkSyncThu.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncThu", "false"))
            chkSyncFri.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncFri", "false"))
            chkSyncSat.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncSat", "false"))

            'Load what the time synchronization will occur each day
            dtpSun.Value = DateTime.Parse(objSettings.GetSetting(Application.ProductName, "SyncTimeSun", "12:00 AM"))
            ' "12:00 AM" parses to midnight on the current date, and only the time part matters.
            ' Parsing here and ToShortTimeString in btnOK_Click both use the thread's current
            ' culture, so a time is read back in whatever culture is current when the dialog next
            ' loads.
            dtpMon.Value = DateTime.Parse(objSettings.GetSetting(Application.ProductName, "SyncTimeMon", "12:00 AM"))
            dtpTue.Value = DateTime.Parse(objSettings.GetSetting(Application.ProductName, "SyncTimeTue", "12:00 AM"))
            dtpWed.Value = DateTime.Parse(objSettings.GetSetting(Application.ProductName, "SyncTimeWed", "12:00 AM"))
            dtpThu.Value = DateTime.Parse(objSettings.GetSetting(Application.ProductName, "SyncTimeThu", "12:00 AM"))
            dtpFri.Value = DateTime.Parse(objSettings.GetSetting(Application.ProductName, "SyncTimeFri", "12:00 AM"))
            dtpSat.Value = DateTime.Parse(objSettings.GetSetting(Application.ProductName, "SyncTimeSat", "12:00 AM"))

            'See if the eject after sync is check for any day
            chkEjectSun.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncEjectSun", "false"))
            chkEjectMon.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncEjectMon", "false"))
            chkEjectTue.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncEjectTue", "false"))
            chkEjectWed.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncEjectWed", "false"))
            chkEjectThu.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncEjectThu", "false"))
            chkEjectFri.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncEjectFri", "false"))
            chkEjectSat.Checked = Boolean.Parse(objSettings.GetSetting(Application.ProductName, "SyncEjectSat", "false"))

        Catch ex As Exception
            ' The dialog stays open showing whatever was loaded before the failure.
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written to SettingsDB; the caller of ShowDialog receives Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Close the dialog, do not save changes
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The Finally below restores the cursor on both success and failure.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            'Load the settings object
            Dim objSettings As New Libraries.PluginLibrary.SettingsDB()

            'Proxy
            Dim blnProxyInital As Boolean = Boolean.Parse(objSettings.GetSetting("Proxy", "ProxyUsed", "false"))
            Dim blnProxyNew As Boolean = chkProxy.Checked
            ' The stored flag was read just above, before these lines overwrite it, so the old and
            ' new values can be compared at the restart check.
            objSettings.SetSetting("Proxy", "ProxyUsed", chkProxy.Checked.ToString)
            objSettings.SetSetting("Proxy", "ProxyAddress", txtAddress.Text)
            objSettings.SetSetting("Proxy", "ProxyPort", txtPort.Text)
            objSettings.SetSetting("Proxy", "ProxyUserName", txtUserName.Text)
            objSettings.SetSetting("Proxy", "ProxyPassword", txtPassword.Text)
            ' The notice appears only when the proxy goes from on to off; for example, stored
            ' "True" with the box now cleared shows it, while turning the proxy on shows nothing.
            If blnProxyInital AndAlso Not blnProxyNew Then
                MessageBox.Show(String.Format(textRes.GetString("MSG_PROXY_RESTART"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            'General Tab
            'Sync All Plugins
            For Each itmSync As ListViewItem In lvwSyncAll.Items
                ' Each item's Tag holds the BasePlugin that AddPlugin put there, and its Name
                ' selects the settings section, so each plugin keeps its own IncludeInSyncAll
                ' flag.
                objSettings.SetSetting(DirectCast(itmSync.Tag, Libraries.PluginLibrary.BasePlugin).Name, "IncludeInSyncAll", itmSync.Checked.ToString)
            Next

            'Notes Library
            Dim strNoteLocation As String
            ' Preferences_Load treats anything but "N" as contacts, so these two codes are the
            ' only values it needs to recognize.
            If radNotesNotes.Checked Then strNoteLocation = "N" Else strNoteLocation = "C"
            objSettings.SetSetting("Notes Library", "NoteLocation", strNoteLocation)
            objSettings.SetSetting("Notes Library", "IncludeAppFolder", chkIncludeAppFolder.Checked.ToString)

            'Save the start minimizied settings
            objSettings.SetSetting(Application.ProductName, "MinOnLaunch", chkMinimizeOnLaunch.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "PluginDescriptions", chkPluginDesc.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "DisplayiPodNotFoundMessage", chkDisplayiPodNotFoundMessage.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "DisplayTrayMessage", chkDisplaySystemTrayMessage.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "ShowPreview", chkShowPreview.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "DisplayiTunesSyncMsg", chkDisplayiTunesSyncWarning.Checked.ToString)

            'Set the new culture
            Dim strCurrentCultureInfo As String = cboRegion.SelectedValue
            ' Because of the ValueMember set in Preferences_Load, SelectedValue is the Code
            ' column, such as "en-GB".
            objSettings.SetSetting(Application.ProductName, "Culture", strCurrentCultureInfo)
            'Set the current culture to the new one
            Dim objCultureInfo As New System.Globalization.CultureInfo(strCurrentCultureInfo)
            ' This thread's formatting and UI cultures change together, and because it happens
            ' before the times are saved below, ToShortTimeString writes them in the newly chosen
            ' culture's format.
            Threading.Thread.CurrentThread.CurrentCulture = objCultureInfo
            Threading.Thread.CurrentThread.CurrentUICulture = objCultureInfo

            'Save the preferences for the ClickYes program
            objSettings.SetSetting(Application.ProductName, "LaunchClickYes", chkLaunchExpressClickYes.Checked.ToString)
            ' Trimmed, so spaces around the path are not stored.
            objSettings.SetSetting(Application.ProductName, "ClickYesLocation", txtExpressClickYesLocation.Text.Trim)
            objSettings.SetSetting(Application.ProductName, "UseClickYes", chkUseExpressClickYes.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "DeactivateClickYes", chkDeactivateExpressClickYes.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "CloseClickYes", chkCloseExpressClickYes.Checked.ToString)

            'Set the outlook profile information
            objSettings.SetSetting(Application.ProductName, "OutlookProfile", cboOutlookProfile.Text)
            ' Preferences_Load reads this flag with a default of "true", so prompt mode applies
            ' until the user saves otherwise.
            objSettings.SetSetting(Application.ProductName, "OutlookProfilePrompt", radProfilePrompt.Checked.ToString)

            'Set the scheduled synchronization times
            objSettings.SetSetting(Application.ProductName, "SyncOnDock", chkSyncOnDock.Checked.ToString)

            'Save which days are selected
            objSettings.SetSetting(Application.ProductName, "SyncSun", chkSyncSun.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncMon", chkSyncMon.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncTue", chkSyncTue.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncWed", chkSyncWed.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncThu", chkSyncThu.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncFri", chkSyncFri.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncSat", chkSyncSat.Checked.ToString)

            'Save what the time synchronization will occur each day
            objSettings.SetSetting(Application.ProductName, "SyncTimeSun", dtpSun.Value.ToShortTimeString)
            ' Only short time text is stored, for example "9:30 PM" under en-US; the date part is
            ' dropped, and Preferences_Load places it on the current date when parsing.
            objSettings.SetSetting(Application.ProductName, "SyncTimeMon", dtpMon.Value.ToShortTimeString)
            objSettings.SetSetting(Application.ProductName, "SyncTimeTue", dtpTue.Value.ToShortTimeString)
            objSettings.SetSetting(Application.ProductName, "SyncTimeWed", dtpWed.Value.ToShortTimeString)
            objSettings.SetSetting(Application.ProductName, "SyncTimeThu", dtpThu.Value.ToShortTimeString)
            objSettings.SetSetting(Application.ProductName, "SyncTimeFri", dtpFri.Value.ToShortTimeString)
            objSettings.SetSetting(Application.ProductName, "SyncTimeSat", dtpSat.Value.ToShortTimeString)

            'Save the eject after sync
            objSettings.SetSetting(Application.ProductName, "SyncEjectSun", chkEjectSun.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncEjectMon", chkEjectMon.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncEjectTue", chkEjectTue.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncEjectWed", chkEjectWed.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncEjectThu", chkEjectThu.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncEjectFri", chkEjectFri.Checked.ToString)
            objSettings.SetSetting(Application.ProductName, "SyncEjectSat", chkEjectSat.Checked.ToString)

            'Close the dialog, and set the DialogResult so it will propigate down
            Me.DialogResult = DialogResult.OK
            ' The caller of ShowDialog receives OK.
            Me.Close()

        Catch ex As Exception
            ' Any exception, such as a culture code the CultureInfo constructor rejects, leaves
            ' the dialog open and skips the remaining steps, while nothing here undoes the
            ' SetSetting calls made before the failing step.
            MessageBox.Show(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' btnOK_Click saves only the items present in lvwSyncAll, so plugins must be added before the
    ''' user presses OK. The IncludeInSyncAll flag defaults to "True", so a plugin with no saved
    ''' flag starts checked.
    ''' </summary>
    Public Sub AddPlugin(ByVal Plugin As Libraries.PluginLibrary.BasePlugin)
        Dim objSettings As New Libraries.PluginLibrary.SettingsDB
        Dim blnSyncAll = Convert.ToBoolean(objSettings.GetSetting(Plugin.Name, "IncludeInSyncAll", "True"))

        'Add the item itself
        Dim itmPlugin As New ListViewItem(Plugin.Caption)
        ' Builds the icon at the image list's ImageSize from the plugin's icon, so each entry's
        ' image matches the list's size.
        Dim icoPlugin As New System.Drawing.Icon(Plugin.PluginIcon, imlPlugins.ImageSize)
        imlPlugins.Images.Add(icoPlugin)
        ' The image just added is the last one, so its index is Count - 1; for example, with an
        ' image list that started empty, the third plugin added gets index 2.
        Dim intImage As Integer = imlPlugins.Images.Count - 1
        itmPlugin.ImageIndex = intImage
        ' btnOK_Click casts this Tag back to BasePlugin to find the plugin's settings section.
        itmPlugin.Tag = Plugin
        itmPlugin.Checked = blnSyncAll
        Dim itmListEntry As ListViewItem = lvwSyncAll.Items.Add(itmPlugin)
    End Sub

    Private Sub chkLaunchExpressClickYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLaunchExpressClickYes.CheckedChanged
        'Enable the UI
        txtExpressClickYesLocation.Enabled = chkLaunchExpressClickYes.Checked
        ' The button copies the text box's enabled state, so the two always change together.
        btnBrowseClickYes.Enabled = txtExpressClickYesLocation.Enabled
    End Sub

    Private Sub btnBrowseClickYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseClickYes.Click
        'Show the browse dialog
        dlgBrowse.Title = textRes.GetString("DLG_BROWSE_CLICKYES")
        ' The text box may hold a full file path from an earlier browse, not only a folder, and
        ' that text becomes the starting location.
        dlgBrowse.InitialDirectory = txtExpressClickYesLocation.Text.Trim
        dlgBrowse.FileName = "ClickYes.exe"
        ' vbCancel has the same value, 2, as DialogResult.Cancel, so any other result, such as OK,
        ' copies the chosen path into the box.
        If dlgBrowse.ShowDialog() <> vbCancel Then
            txtExpressClickYesLocation.Text = dlgBrowse.FileName
        End If
    End Sub

    Private Sub lnkExpressClickYesWebsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkExpressClickYesWebsite.LinkClicked
        Try
            ' Opens the web page through the shell; a failure to start it is reported in a message
            ' box rather than thrown.
            System.Diagnostics.Process.Start("http://www.contextmagic.com/express-clickyes/")
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' The seven day handlers all follow this pattern: a day's time picker and eject box are usable
    ''' only while that day is selected, though btnOK_Click saves their values either way.
    ''' </summary>
    Private Sub chkSyncSun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSyncSun.CheckedChanged
        dtpSun.Enabled = chkSyncSun.Checked
        chkEjectSun.Enabled = chkSyncSun.Checked
    End Sub

    Private Sub chkSyncMon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSyncMon.CheckedChanged
        dtpMon.Enabled = chkSyncMon.Checked
        chkEjectMon.Enabled = chkSyncMon.Checked
    End Sub

    Private Sub chkSyncTue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSyncTue.CheckedChanged
        dtpTue.Enabled = chkSyncTue.Checked
        chkEjectTue.Enabled = chkSyncTue.Checked
    End Sub

    Private Sub chkSyncWed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSyncWed.CheckedChanged
        dtpWed.Enabled = chkSyncWed.Checked
        chkEjectWed.Enabled = chkSyncWed.Checked
    End Sub

    Private Sub chkSyncThu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSyncThu.CheckedChanged
        dtpThu.Enabled = chkSyncThu.Checked
        chkEjectThu.Enabled = chkSyncThu.Checked
    End Sub

    Private Sub chkSyncFri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSyncFri.CheckedChanged
        dtpFri.Enabled = chkSyncFri.Checked
        chkEjectFri.Enabled = chkSyncFri.Checked
    End Sub

    Private Sub chkSyncSat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSyncSat.CheckedChanged
        dtpSat.Enabled = chkSyncSat.Checked
        chkEjectSat.Enabled = chkSyncSat.Checked
    End Sub

    Private Sub chkDeactivateExpressClickYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeactivateExpressClickYes.CheckedChanged
        ' Together with the next handler, this keeps the deactivate and close options from both
        ' being checked; clearing the other box raises its handler, which does nothing because
        ' that box is now unchecked, and both may be left unchecked.
        If chkDeactivateExpressClickYes.Checked Then chkCloseExpressClickYes.Checked = False
    End Sub

    Private Sub chkCloseExpressClickYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCloseExpressClickYes.CheckedChanged
        If chkCloseExpressClickYes.Checked Then chkDeactivateExpressClickYes.Checked = False
    End Sub

    ''' <summary>
    ''' Moving the selection fires both radio handlers, once for the radio losing its check and once
    ''' for the one gaining it; SetProfileAccess reads only radProfileUse, so the second call
    ''' changes nothing.
    ''' </summary>
    Private Sub radProfilePrompt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radProfilePrompt.CheckedChanged
        SetProfileAccess()
    End Sub

    Private Sub radProfileUse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radProfileUse.CheckedChanged
        SetProfileAccess()
    End Sub

    Private Sub SetProfileAccess()
        ' In prompt mode the combo is disabled, but its text is still saved by btnOK_Click.
        cboOutlookProfile.Enabled = radProfileUse.Checked
    End Sub

    ''' <summary>
    ''' Returns the named child opened read-only, or Nothing if it does not exist, and the Finally
    ''' closes the parent even when opening throws, so callers must not use the parent afterwards.
    ''' The returned child stays open for the caller to close.
    ''' </summary>
    Private Function OpenChildKey(ByVal Parent As Microsoft.Win32.RegistryKey, ByVal Name As String) As Microsoft.Win32.RegistryKey
        Try
            Return Parent.OpenSubKey(Name, False)
        Finally
            Parent.Close()
        End Try
    End Function
End Class
