#Region " Imports "

Imports Galsato.Mark.Springfield.Libraries.PluginLibrary.Logfile
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary.Utilities
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary.Internet

Imports System.Windows.Forms
Imports System.Data
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

#End Region

''' <summary>
''' Checks a downloaded plugin catalogue against the installed plugins, lists the new or changed
''' ones, and downloads the checked ones into the Updates folder. CheckVersions drives the flow:
''' GetPluginVersionInfo fetches and parses the catalogue, each catalogue row is matched by plugin
''' name against the installed table, and rows that are new or differ in version go into the shared
''' availableUpdates table with a numeric id. The list shows that id, and btnDownload_Click uses it
''' to find the row again; the form is only shown by CheckVersions, so that table is filled before
''' the download button can be clicked. Message and progress events let a host show status, and
''' ProgressCancelled is read between downloads.
''' </summary>
Public Class CheckForUpdates
	Private textRes As System.Resources.ResourceManager = New System.Resources.ResourceManager("Galsato.Mark.Springfield.Apps.Krusty.AppText", System.Reflection.Assembly.GetExecutingAssembly)
	''' <summary>
	''' Built by CheckVersions as a copy of the catalogue's first table plus id, new and canuse
	''' columns; btnDownload_Click looks rows up here by id.
	''' </summary>
	Private availableUpdates As DataTable
	Private iLib As Libraries.PluginLibrary.Internet = New Libraries.PluginLibrary.Internet
	' Events
	Public Event MessageStart(ByVal Title As String, ByVal Message As String, ByVal DisplayCancelButton As Boolean)
	Public Event MessageUpdate(ByVal Message As String)
	Public Event MessageStop()

	Public Event ProgressStart(ByVal Title As String, ByVal Message As String, ByVal MinimumValue As Integer, ByVal MaximumValue As Integer, ByVal CurrentValue As Integer, ByVal DisplayCancelButton As Boolean)
	Public Event ProgressUpdate(ByVal Message As String, ByVal CurrentValue As Integer)
	Public Event ProgressStop()
	Public Event DownloadStart(ByVal FileSize As Integer)
	Public Event DownloadUpdate(ByVal Progress As Integer)

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	''' <summary>
	''' Nothing in this class resets it, so once it is set True, every later checked item in
	''' btnDownload_Click is skipped.
	''' </summary>
	Private _ProgressCancelled As Boolean = False
	Public Property ProgressCancelled() As Boolean
		Get
			Return _ProgressCancelled
		End Get
		Set(ByVal Value As Boolean)
			_ProgressCancelled = Value
		End Set
	End Property
	''' <summary>
	''' Returns without showing anything when the catalogue could not be read or has no tables;
	''' otherwise it shows this form modally, or a message box when nothing is new or changed.
	''' </summary>
	Public Sub CheckVersions()
		Dim pluginData As DataSet
		Dim updaterVersion As String
		Dim requiredUpdaterVersion As String
		Dim canUseUpdate As Boolean
		Dim dataRows() As DataRow
		Dim id As Integer = 0
		Dim filterString As String
		Dim pluginVersion As String
		Dim pluginPkg As Libraries.PluginLibrary.Plugin
		Dim pluginTable As DataTable
		Dim isNew As Boolean
		Dim isUpdate As Boolean
		Dim dataRow As DataRow
		Dim row As DataRow
		Dim item As ListViewItem
		Dim alternate As Boolean

		pluginData = GetPluginVersionInfo()
		If Not pluginData Is Nothing AndAlso pluginData.Tables.Count > 0 Then

			' Clone copies the columns but not the rows, so the table starts empty with the
			' catalogue's schema.
			availableUpdates = pluginData.Tables(0).Clone
			availableUpdates.Columns.Add("id", System.Type.GetType("System.Int32"))
			availableUpdates.Columns.Add("new", System.Type.GetType("System.Boolean"))
			availableUpdates.Columns.Add("canuse", System.Type.GetType("System.Boolean"))

			' get info for what's installed
			pluginPkg = New Libraries.PluginLibrary.Plugin
			pluginTable = pluginPkg.GetPluginTable()

			For Each row In pluginData.Tables(0).Rows
				pluginVersion = row("version").ToString
				requiredUpdaterVersion = row("applicationversionrequired").ToString
				' try to find this plugin in the installed plugins.
				' if it exists, and the versions don't match then this is an update.
				' if it does not exist, the this is a new plugin
				filterString = "name = '" + row("pluginname").ToString.Replace("'", "''") + "'"
				dataRows = pluginTable.Select(filterString)
				isNew = False
				isUpdate = False
				canUseUpdate = False ' default to false
				' Only the first match is compared, and any difference in the version text, higher
				' or lower, counts as an update.
				If dataRows.GetLength(0) > 0 Then
					dataRow = dataRows(0)
					' compare their versions
					If dataRow("version").ToString <> pluginVersion Then
						isUpdate = True
					End If
				Else
					isNew = True
				End If

				If isNew OrElse isUpdate Then
					' compare the updater version required to the current updater
					updaterVersion = Application.ProductVersion
					' Identical version strings skip the parsing and are usable at once.
					If updaterVersion <> requiredUpdaterVersion Then
						Try

							' Compares part by part as integers, with missing parts counted as
							' zero: current 2.1 against required 2.0.5 gives 1 > 0 in part two, so
							' it is usable; 2.0 against 2.0.0 ties on every part, the loop ends
							' with i equal to n, and it is usable too.
							Dim cur() As String = updaterVersion.Split(System.Convert.ToChar("."))
							Dim req() As String = requiredUpdaterVersion.Split(System.Convert.ToChar("."))

							Dim i As Integer
							Dim cval, rval As Integer
							Dim n As Integer = Math.Max(cur.GetLength(0), req.GetLength(0))
							For i = 0 To n - 1
								cval = 0
								rval = 0
								If i < cur.GetLength(0) Then cval = System.Convert.ToInt32(cur(i))
								If i < req.GetLength(0) Then rval = System.Convert.ToInt32(req(i))
								If cval > rval Then
									canUseUpdate = True
									' no further comparison necessary.
									Exit For
								ElseIf cval < rval Then
									Exit For
								End If
							Next
							If i = n Then
								' all parts equal
								canUseUpdate = True
							End If
						Catch ex As Exception
							Libraries.PluginLibrary.LogFile.WriteLog("Main.UpdateCheck.CheckVersions", ex.Message, True, False)
						End Try
					Else
						canUseUpdate = True
					End If
					' add to the availableUpdates table
					dataRow = availableUpdates.NewRow
					' Ids start at 1 and are unique within one check; they tie each list row back
					' to its availableUpdates row.
					id = id + 1
					dataRow("id") = id
					dataRow("pluginname") = row("pluginname")
					dataRow("name") = row("name")
					dataRow("shortdescription") = row("shortdescription")
					dataRow("version") = row("version")
					dataRow("applicationversionrequired") = row("applicationversionrequired")
					dataRow("downloadurl") = row("downloadurl")
					dataRow("new") = isNew
					dataRow("canuse") = canUseUpdate
					availableUpdates.Rows.Add(dataRow)
				End If
			Next

			lvwItems.Items.Clear()

			If availableUpdates.Rows.Count > 0 Then
				alternate = False
				For Each row In availableUpdates.Rows
					' The empty text fills column zero, so the id lands in sub-item 1 and the
					' display name in sub-item 4, the indexes btnDownload_Click reads.
					item = New ListViewItem("")
					item.SubItems.Add(System.Convert.ToInt32(row("id")).ToString)
					If System.Convert.ToBoolean(row("new")) Then
						item.SubItems.Add("New")
					Else
						item.SubItems.Add("Update")
					End If
					If System.Convert.ToBoolean(row("canuse")) Then
						item.SubItems.Add("OK")
					Else
						item.SubItems.Add("App Upgrade Required")
					End If
					item.SubItems.Add(row("name").ToString)
					item.SubItems.Add(row("shortdescription").ToString)
					item.SubItems.Add(row("version").ToString)
					item.SubItems.Add(row("applicationversionrequired").ToString)

					' Rows alternate between a light blue and white background.
					If alternate Then
						item.BackColor = Color.FromArgb(237, 243, 254)
					Else
						item.BackColor = Color.White
					End If
					alternate = Not alternate

					lvwItems.Items.Add(item)
				Next

				Me.ShowDialog()
			Else
				MessageBox.Show(Me.textRes.GetString("MSG_NO_UPDATES_AVAILABLE"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
		End If

	End Sub
	Private Function GetPluginVersionInfo() As DataSet

		Dim pluginData As New DataSet

		' MessageStart is paired with the MessageStop in the Finally block, so the host's message
		' closes even when the download or the parsing fails.
		RaiseEvent MessageStart(Me.textRes.GetString("MSG_CHECKING_FOR_UPDATES"), String.Format(Me.textRes.GetString("MSG_CONTACTING_UPDATE_WEBSITE"), Application.ProductName), False)
		Try

			Dim result As String
			Dim fromFile As String = "http://www.plugin-updates.example/files/podplus/plugins/PluginVersionInfo.xml"
			' The catalogue is saved under the per-user application data path and then read back
			' from that file.
			Dim toFile As String = Application.UserAppDataPath + "\PluginVersionInfo.xml"
			result = iLib.WebDownloadToFile(fromFile, toFile)
			' Any result other than "OK" is logged and the empty DataSet is returned, which
			' CheckVersions treats as no catalogue.
			If result = "OK" Then
				RaiseEvent MessageUpdate(Me.textRes.GetString("MSG_PROCESSING_FILE"))
				Dim settings As New XmlReaderSettings
				' DTDs are refused and no resolver is set, so reading the file cannot pull in
				' external content; ReadSchema uses an inline schema to type the columns.
				settings.DtdProcessing = DtdProcessing.Prohibit
				settings.XmlResolver = Nothing
				Using reader As XmlReader = XmlReader.Create(toFile, settings)
					pluginData.ReadXml(reader, XmlReadMode.ReadSchema)
				End Using
			Else
				Libraries.PluginLibrary.LogFile.WriteLog("Main.UpdateCheck.GetPluginVersionInfo", result, True, True)
			End If
		Catch ex As Exception
			Libraries.PluginLibrary.LogFile.WriteLog("Main.UpdateCheck.GetPluginVersionInfo", ex.Message, True, True)
		Finally
			RaiseEvent MessageStop()
		End Try

		Return pluginData
	End Function

	Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
		ResizeLastListViewColumn(lvwItems)
	End Sub

	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
		' The checked count is the progress maximum, so the bar reaches its end only if every
		' checked item is processed.
		Dim cnt As Integer = Me.lvwItems.CheckedItems.Count
		Dim updateCount As Integer = 0
		Try
			Try
				Dim ctr As Integer = 0
				Dim item As ListViewItem
				RaiseEvent ProgressStart(Me.textRes.GetString("MSG_DOWNLOADING_UPDATES"), "", 0, cnt, ctr, True)

				For Each item In Me.lvwItems.CheckedItems
					' After cancellation the loop still runs to the end but does nothing, and
					' ProgressStop is still raised.
					If Not Me.ProgressCancelled Then
						Dim filterString As String
						Dim result As String
						Dim dataRows() As DataRow
						Dim developer As String
						Dim pluginName As String
						Dim downloadURL As String
						Dim id As String
						Dim toFile As String
						Dim pos As Integer
						ctr = ctr + 1
						pluginName = item.SubItems(4).Text
						id = item.SubItems(1).Text
						RaiseEvent ProgressUpdate(pluginName, ctr)
						Try
							' The id text was written from an integer, so the filter is a numeric
							' comparison against the id column.
							filterString = "id = " + id
							dataRows = Me.availableUpdates.Select(filterString)
							' Rows marked as needing an app upgrade are skipped without a message,
							' even when checked.
							If dataRows.GetLength(0) > 0 AndAlso System.Convert.ToBoolean(dataRows(0)("canuse")) Then
								downloadURL = dataRows(0)("downloadurl").ToString
								' The saved file name is the text after the last slash or
								' backslash, so a URL ending in /plugins/Foo.zip saves as
								' Updates\Foo.zip; a URL with neither separator is used whole.
								pos = downloadURL.LastIndexOfAny(New Char() {"\"c, "/"c})
								If pos > -1 Then
									developer = downloadURL.Substring(pos + 1)
								Else
									developer = downloadURL
								End If
								toFile = Application.StartupPath + "\Updates\" + developer
								result = Me.iLib.WebDownloadToFile(downloadURL, toFile)
								If result <> "OK" Then
									Libraries.PluginLibrary.LogFile.WriteLog("Main.UpdateCheck.btnDownload_Click", result, True, False)
								Else
									updateCount = updateCount + 1
								End If
							End If
						Catch xEx As Exception
							' A failure on one item is logged and the loop goes on to the next.
							Libraries.PluginLibrary.LogFile.WriteLog("UpdateCheck.btnDownload_Click", xEx.Message, True, True)
						End Try
					End If
				Next

			Catch ex As Exception
				Libraries.PluginLibrary.LogFile.WriteLog("Main.UpdateCheck.btnDownload_Click", ex.Message, True, True)
			End Try
		Finally
			RaiseEvent ProgressStop()
		End Try
		' The restart prompt appears only when at least one download returned "OK".
		If updateCount > 0 Then
			MessageBox.Show(String.Format(Me.textRes.GetString("MSG_RESTART_REQUIRED"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
		End If
	End Sub

End Class
