Imports Galsato.Mark.Springfield.Libraries
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' Description of Horoscope
''' </summary>
Public Class Horoscope
    Inherits PluginLibrary.InternetPlugin

    Private dbFile As String
    Private ds As DataSet
    Private days As Integer
    ''' <summary>
    ''' GetString returns Nothing for a key missing from the AppText resources.
    ''' </summary>
    Private textRes As Resources.ResourceManager = New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.HoroscopePlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' Initializes a new instance of the <see cref="Horoscope" /> class.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()
    End Sub

    ''' <summary>
    ''' Handles any initialization that must take place after the InitializeComponent call
    ''' </summary>
    Private Sub AfterInitialize()
        ds = New DataSet
        ' The sign table and its ticks live in this XML file in the plugin data path.
        dbFile = DataPath & "\Horoscope.xml"

        If File.Exists(dbFile) Then
            ' ReadSchema keeps the column types, so "select" reads back as Boolean for
            ' Convert.ToBoolean.
            ds.ReadXml(dbFile, XmlReadMode.ReadSchema)

            UpgradeData()
        Else
            Dim dt As DataTable = New DataTable("v" & Me.ProductVersion.Replace(".", "_"))

            dt.Columns.Add(New DataColumn("id", Type.GetType("System.Int32")))
            dt.Columns.Add(New DataColumn("select", Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("sign", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("daterange", Type.GetType("System.String")))

            ds.Tables.Add(dt)

            ' Ids run 1–12 in zodiac order and every sign starts unticked. The date range is only
            ' shown in the list text.
            ds.Tables(0).Rows.Add(New Object() {1, False, "Aries", "March 21 - April 19"})
            ds.Tables(0).Rows.Add(New Object() {2, False, "Taurus", "April 20 - May 20"})
            ds.Tables(0).Rows.Add(New Object() {3, False, "Gemini", "May 21 - June 20"})
            ds.Tables(0).Rows.Add(New Object() {4, False, "Cancer", "June 21 - July 22"})
            ds.Tables(0).Rows.Add(New Object() {5, False, "Leo", "July 23 - August 22"})
            ds.Tables(0).Rows.Add(New Object() {6, False, "Virgo", "August 23 - September 22"})
            ds.Tables(0).Rows.Add(New Object() {7, False, "Libra", "September 23 - October 22"})
            ds.Tables(0).Rows.Add(New Object() {8, False, "Scorpio", "October 23 - November 21"})
            ds.Tables(0).Rows.Add(New Object() {9, False, "Sagittarius", "November 22 - December 21"})
            ds.Tables(0).Rows.Add(New Object() {10, False, "Capricorn", "December 22 - January 19"})
            ds.Tables(0).Rows.Add(New Object() {11, False, "Aquarius", "January 20 - February 18"})
            ds.Tables(0).Rows.Add(New Object() {12, False, "Pisces", "February 19 - March 20"})
        End If
    End Sub

    Private Sub Horoscope_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lvi As ListViewItem
        Dim dr As DataRow

        For Each dr In ds.Tables(0).Rows
            lvi = New ListViewItem
            lvi.Text = dr("sign") + " (" + dr("daterange") + ")"
            ' The tag holds the bare sign name, which the handlers use to find the row and build
            ' the download address.
            lvi.Tag = dr("sign")
            lvi.Checked = Convert.ToBoolean(dr("select"))
            lvwSigns.Items.Add(lvi)
        Next

        ' Runs after the signs are listed so lstDates holds the configured days.
        ReadSettings()
    End Sub

    ''' <summary>
    ''' Upgrades the data from previous formats
    ''' </summary>
    Private Sub UpgradeData()
        Dim tableName As String

        tableName = "v" & Me.ProductVersion.Replace(".", "_")

        ' Only the table name changes; columns and rows stay as read. The file is rewritten once
        ' so the next load matches.
        If Not ds.Tables(0).TableName = tableName Then
            ds.Tables(0).TableName = tableName

            Save()
        End If
    End Sub

    ''' <summary>
    ''' Downloads horoscope and writes it as Notes on the iPod
    ''' </summary>
    Public Overrides Sub Synchronize()
        ProcessHoroscopes(False)
    End Sub

    ''' <summary>
    ''' Deletes all the horoscope notes from the iPod
    ''' </summary>
    Public Overrides Sub RemoveDataFromiPod()
        RemoveAllData()
    End Sub

    ''' <summary>
    ''' Deletes all the horoscope notes
    ''' </summary>
    Private Sub RemoveAllData()
        PluginLibrary.Note.DeleteNoteDirectory(iPodDrive, "Horoscopes")
    End Sub

    ''' <summary>
    ''' Save the settings to disk
    ''' </summary>
    Private Sub Save()
        ds.WriteXml(dbFile, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Downloads horoscope and writes it as Notes on the iPod or displays a preview
    ''' </summary>
    ''' <param name="Preview">if set to <c>true</c> then show a preview.</param>
    Private Sub ProcessHoroscopes(ByVal Preview As Boolean)
        Dim newData As DataSet
        Dim newDataRow As DataRow
        Dim dr As DataRow
        Dim web As Internet = New Internet
        Dim strDate As Date
        Dim dteDay As Date
        Dim strFile As String
        Dim i As Integer
        Dim intDay As Integer
        Dim x As Integer
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim Sign As String
        Dim Forecast As String
        Dim selectedCount As Integer

        'calculate the number of horoscopes that we are going to try to get
        For Each dr In ds.Tables(0).Rows
            ' selectedCount is the progress maximum, one step per ticked sign rather than per day.
            If Convert.ToBoolean(dr("select")) Then
                selectedCount = selectedCount + 1
            End If
        Next

        Try
            OnProgressStart(textRes.GetString("MSG_SYNCING"), "", 0, selectedCount, x, True)

            'remove notes
            If Not Preview Then PluginLibrary.Note.DeleteNoteDirectory(iPodDrive, "Horoscopes")

            'when we have a preview, we only get 1 horoscope for a single sign
            If Preview Then
                'clear old preview
                txtForecast.Text = ""

                'get a single horoscope
                If lvwSigns.SelectedItems.Count > 0 Then
                    ' Clone copies the schema without rows, so the preview table holds only this
                    ' one row.
                    newData = ds.Clone

                    newDataRow = newData.Tables(0).NewRow
                    newDataRow("id") = 0
                    newDataRow("select") = True
                    newDataRow("sign") = lvwSigns.SelectedItems(0).Tag
                    newData.Tables(0).Rows.Add(newDataRow)
                Else
                    ' Leaving here still runs the Finally, so progress is stopped.
                    Exit Sub
                End If
            Else
                'create the sign data
                newData = ds.Copy
            End If

            For Each dr In newData.Tables(0).Rows
                ' Cancellation is checked once per sign. The days of the current sign still
                ' finish.
                If CBool(ProgressCancelled) Then Exit For

                ' make sure the row was marked for downlaoding
                If Convert.ToBoolean(dr("select")) Then
                    x = x + 1
                    Sign = dr("sign").ToString

                    If Preview Then
                        ' The list holds long date strings from ReadSettings, parsed back with the
                        ' current culture.
                        If lstDates.SelectedIndex <> -1 Then strDate = Date.Parse(lstDates.SelectedItem) Else strDate = Date.Today
                        i = 1
                    Else
                        strDate = Date.Today
                        ' With days = 3 this fetches today, tomorrow and the day after.
                        i = days
                    End If

                    ' download the file for the date
                    For intDay = 1 To i
                        ' intDay 1 maps to strDate itself.
                        dteDay = strDate.AddDays(intDay - 1)
                        Me.OnProgressUpdate(String.Format(textRes.GetString("MSG_SYNCING_DATE"), vbCrLf, Sign, dteDay), x)

                        ' The sign name goes into the path as stored, e.g. "Aries", followed by
                        ' the date as yyyyMMdd.
                        strFile = web.WebDownloadToString("http://astrology.yahoo.com/astrology/general/dailyextended/" & Sign & "/" & dteDay.ToString("yyyyMMdd"))

                        ' A result starting with "ERROR:" is logged instead of parsed.
                        If Not strFile.StartsWith("ERROR:") Then
                            Try
                                ' Find the start of the forecast
                                intStart = strFile.IndexOf("Daily Teen Forecast")
                                ' Each search starts just after the previous match, so the markers
                                ' must occur in this order.
                                intStart = strFile.IndexOf("<table", intStart + 1)
                                intStart = strFile.IndexOf("<td>", intStart + 1)
                                intStart = strFile.IndexOf("<br>", intStart + 1)

                                ' Find the end of the forecast
                                intEnd = strFile.IndexOf("</td>", intStart + 1)
                                ' The +5 skips the four-character "<br>" and one more character.
                                ' E.g. "<br>" at 100 and "</td>" at 160 gives Substring(105, 55).
                                Forecast = Utilities.RemoveSpecialChars(strFile.Substring(intStart + 5, intEnd - (intStart + 5)))

                                ' attempt to send the file to the iPod
                                If Preview Then
                                    txtForecast.Text = Forecast
                                Else
                                    ' Notes go in one folder per day. The "/" in the culture's
                                    ' short date becomes "-" so it is not taken as a path
                                    ' separator.
                                    PluginLibrary.Note.TransferNoteToiPod(iPodDrive, Sign, Forecast, "Horoscopes\" & dteDay.ToShortDateString.Replace("/", "-"))
                                End If
                            Catch ex As Exception
                                ' A parse failure for one day is shown and the loop moves on to
                                ' the next day.
                                MessageBox.Show(ex.Message, Application.ProductName)
                            End Try
                        Else
                            PluginLibrary.LogFile.WriteLog("Horoscope.ProcessHoroscopes", textRes.GetString("ERR_WEB_DOWNLOAD") & vbCrLf & strFile, True, True)
                        End If
                    Next
                End If
            Next dr
        Catch ex As Exception
            PluginLibrary.LogFile.WriteLog("Horoscope.ProcessHoroscopes", ex.Message, True, True)
        Finally
            ' Runs on every path, including the early exit for a preview with no sign selected.
            Me.OnProgressStop()
        End Try
    End Sub

    ''' <summary>
    ''' Item the check event.
    ''' </summary>
    Private Sub lvwSigns_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwSigns.ItemCheck
        Dim sign As String
        Dim dr As DataRow()

        sign = lvwSigns.Items(e.Index).Tag
        ' The sign name is placed inside quotes in the filter text. The stored names hold no quote
        ' characters.
        dr = ds.Tables(0).Select("sign = '" & sign & "' ")

        If dr.Length > 0 Then
            ' ItemCheck fires before the item's Checked changes, so the new value comes from
            ' e.NewValue. Each toggle rewrites the file.
            dr(0)("select") = e.NewValue
            Save()
        End If
    End Sub

    ''' <summary>
    ''' Create a settings control
    ''' </summary>
    ''' <returns>a settings control</returns>
    Public Overrides Function GetSettingsControl() As PluginLibrary.PluginSettingsControl
        Return New Settings
    End Function

    ''' <summary>
    ''' Display a preview of the data
    ''' </summary>
    Private Sub DisplayPreview()
        'show preview
        If Me.ShowPreview Then ProcessHoroscopes(True)
    End Sub


    ''' <summary>
    ''' settings changed
    ''' </summary>
    Public Overrides Sub SettingsChanged()
        ReadSettings()
        DisplayPreview()
    End Sub

    ''' <summary>
    ''' Reads the settings
    ''' </summary>
    Private Sub ReadSettings()
        Dim sdb As SettingsDB = New SettingsDB
        Dim strDate As Date
        Dim intCount As Integer

        ' Falls back to 3 days when nothing is stored.
        days = Convert.ToInt32(sdb.GetSetting("Horoscope", "Days", "3"))

        lstDates.Items.Clear()
        ' days = 3 lists today and the next two days, the same range a sync fetches.
        For intCount = 0 To days - 1
            strDate = Date.Today.AddDays(intCount)
            lstDates.Items.Add(strDate.ToLongDateString)
        Next
    End Sub

    ''' <summary>
    ''' Selected sign changed
    ''' </summary>
    Private Sub lvwSigns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwSigns.SelectedIndexChanged
        ' A deselection also raises this event, with nothing selected, so no preview is made.
        If lvwSigns.SelectedItems.Count > 0 Then
            DisplayPreview()
        End If
    End Sub

    ''' <summary>
    ''' Selected date changed
    ''' </summary>
    Private Sub lstDates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDates.SelectedIndexChanged
        If lstDates.SelectedItems.Count > 0 Then
            If lvwSigns.SelectedItems.Count > 0 Then
                DisplayPreview()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Event fired to update the UI when the ShowPreview property is changed
    ''' </summary>
    ''' <remarks>Add code to this sub to handle showing and hiding the preview</remarks>
    Protected Overrides Sub ShowPreviewChanged()
        lstDates.Visible = Me.ShowPreview
        txtForecast.Visible = Me.ShowPreview
        splSplitter.Visible = Me.ShowPreview

        If Me.ShowPreview Then
            lvwSigns.Dock = DockStyle.Top
        Else
            ' With the preview hidden, the sign list takes the whole control.
            lvwSigns.Dock = DockStyle.Fill
        End If
    End Sub
End Class
