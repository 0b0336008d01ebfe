' Keeps a list of saved driving-direction entries in a DataSet, stored as an XML file with its
' schema, and shows them in a checkable list view. Entries marked for sync are written to the iPod
' as notes. The constructor loads or creates the table. The add, edit, remove and check handlers
' change rows, then call Save and usually RefreshData, so the file and the list follow the
' DataSet. Each list item carries its row id in its second subitem, and every handler finds its
' row by that id.
Imports System.Text
Imports System.IO
Imports System.Resources
Imports System.Reflection

Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Partial Public Class DirectionsYahooUS

#Region "Member Variables"

	''' <summary>
	''' Full path of the XML store, set in AfterInitialize and reused by every Save.
	''' </summary>
	Private dbFile As String

	''' <summary>
	''' Holds a single table; all code reads and writes ds.Tables(0).
	''' </summary>
	Private ds As DataSet

	''' <summary>
	''' Supplies the localized message strings used in prompts and progress text.
	''' </summary>
	Private textRes As ResourceManager = New ResourceManager("Galsato.Mark.Springfield.Plugins.DirectionsYahooUSPlugin.AppText", [Assembly].GetExecutingAssembly())

#End Region

#Region "Members"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
		' Runs after InitializeComponent so the data is ready before Load calls RefreshData.
		AfterInitialize()
    End Sub

	Private Sub AfterInitialize()
		' setup the lookup
		ds = New DataSet()

		' Both this file's load and every later Save use this one path.
		dbFile = DataPath & "\Directions_USA_CAN.xml"

		If File.Exists(dbFile) Then
			ds.ReadXml(dbFile, XmlReadMode.ReadSchema)

			' Runs only for an existing file, since a newly built table already carries the
			' current version name.
			UpgradeData()
		Else
			' The table name encodes the product version, e.g. version 1.2.0 gives "v1_2_0".
			Dim dt As DataTable = New DataTable("v" & Me.ProductVersion.Replace(".", "_"))
			dt.Columns.Add(New DataColumn("id", Type.GetType("System.Int32")))
			dt.Columns.Add(New DataColumn("description", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("fromaddress", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("fromcsz", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("fromcountry", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("toaddress", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("tocsz", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("tocountry", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("startfrom", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("arriveat", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("distance", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("traveltime", Type.GetType("System.String")))
			dt.Columns.Add(New DataColumn("directions", Type.GetType("System.String")))
			' The sync flag decides whether Synchronize sends the entry to the iPod; it is also
			' the list item's check state.
			dt.Columns.Add(New DataColumn("sync", Type.GetType("System.Boolean")))
			ds.Tables.Add(dt)
		End If
	End Sub

	Private Sub DirectionsYahooUS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		RefreshData()
    End Sub

	''' <summary>
	''' Renames a table loaded from an older file to the current version name and resaves, so the
	''' file is rewritten once per version change.
	''' </summary>
	Private Sub UpgradeData()
		' see if we need to upgrade
		Dim tableName As String = "v" & Me.ProductVersion.Replace(".", "_")

		If ds.Tables(0).TableName <> tableName Then
			ds.Tables(0).TableName = tableName
			Save()
		End If
	End Sub

	''' <summary>
	''' Writes the whole DataSet with its schema so ReadXml with ReadSchema restores the column
	''' types.
	''' </summary>
	Private Sub Save()
		ds.WriteXml(dbFile, XmlWriteMode.WriteSchema)
	End Sub

	Public Overrides Sub AddButtonClicked()
		Dim dlg As Parameters = New Parameters

		If dlg.ShowDialog() = DialogResult.OK Then
			' get the next id
			Dim id As Int32 = 0

			' Sorts all rows by id descending so the first row holds the highest id in use.
			Dim drows() As DataRow = ds.Tables(0).Select("", "id DESC")

			If drows.Length > 0 Then
				' Reads column 0, which is id in the table built by AfterInitialize.
				id = Convert.ToInt32(drows(0)(0))
			End If

			' New id is one above the current maximum, e.g. ids 1, 2, 5 give 6; an empty table
			' gives 1.
			id += 1

			Dim dr As DataRow = ds.Tables(0).NewRow()
			dr("id") = id
			dr("description") = dlg.Description
			dr("fromaddress") = dlg.FromAddress
			dr("fromcsz") = dlg.FromCSZ
			dr("fromcountry") = dlg.FromCountry
			dr("toaddress") = dlg.ToAddress
			dr("tocsz") = dlg.ToCSZ
			dr("tocountry") = dlg.ToCountry
			dr("startfrom") = dlg.StartFrom
			dr("arriveat") = dlg.ArriveAt
			dr("distance") = dlg.Distance
			dr("traveltime") = dlg.TravelTime
			dr("directions") = dlg.DrivingDirections
			' New entries start checked for sync.
			dr("sync") = True
			ds.Tables(0).Rows.Add(dr)

			Save()
			RefreshData()
		End If
		dlg.Dispose()
	End Sub

	''' <summary>
	''' Rebuilds the list from scratch, so the list shows the DataSet's current state after each
	''' change.
	''' </summary>
	Private Sub RefreshData()
		Dim grayed As Boolean = False
		lvwItems.Items.Clear()
		For Each dr As DataRow In ds.Tables(0).Rows
			Dim lvi As ListViewItem = New ListViewItem("")
			' treat id as a subitem so that it doesn't get selected
			lvi.SubItems.Add(dr("id").ToString())
			lvi.SubItems.Add(dr("description").ToString())
			' Setting Checked before the item is added to the list.
			lvi.Checked = Convert.ToBoolean(dr("sync"))

			If grayed Then
				lvi.BackColor = Color.FromArgb(237, 243, 254)
			Else
				lvi.BackColor = Color.White
			End If

			' Alternates row shading: the first row is white and the second light blue, and so on.
			grayed = Not grayed

			lvi.UseItemStyleForSubItems = True
			lvwItems.Items.Add(lvi)
		Next
	End Sub

	''' <summary>
	''' Clears this plugin's notes folder on the iPod before the base class does its own removal.
	''' </summary>
	Public Overrides Sub RemoveDataFromiPod()
		RemoveAllData()

		MyBase.RemoveDataFromiPod()
	End Sub

	Public Overrides Sub RemoveButtonClicked()
		If lvwItems.SelectedItems.Count > 0 Then
			' The id is the second subitem, matching the layout built in RefreshData.
			Dim id As Int32 = Int32.Parse(lvwItems.SelectedItems(0).SubItems(1).Text)

			Dim drows() As DataRow = ds.Tables(0).Select("id = " & id.ToString)

			If drows.Length > 0 Then
				' ask for confirmation before deleting
				If MessageBox.Show(String.Format(textRes.GetString("MSG_CONFIRM_REMOVE"), drows(0)("description").ToString()), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
					ds.Tables(0).Rows.Remove(drows(0))
					Save()
					RefreshData()
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Keeps the sync column and the file in step with each check box change.
	''' </summary>
	Private Sub lvwItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwItems.ItemCheck
		Dim id As Int32 = Int32.Parse(lvwItems.Items(e.Index).SubItems(1).Text)

		Dim drows() As DataRow = ds.Tables(0).Select("id = " & id.ToString)

		If drows.Length > 0 Then
			drows(0)("sync") = e.NewValue
			Save()
		End If
	End Sub

	Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
		Utilities.ResizeLastListViewColumn(lvwItems)
	End Sub

	Private Sub RemoveAllData()
		Note.DeleteNoteDirectory(iPodDrive, "Directions - US + Canada")
	End Sub

	Public Overrides Function GetSettingsControl() As PluginSettingsControl
		Dim ctrl As Settings = New Settings
		Return ctrl
	End Function

	''' <summary>
	''' Counts checked rows first so the progress range is known, then removes the notes folder and
	''' writes one note per checked row.
	''' </summary>
	Public Overrides Sub Synchronize()
		Dim ctr As Int32 = 0
		Dim drTotal As Int32 = 0

		Try
			For Each dr As DataRow In ds.Tables(0).Rows
				If Convert.ToBoolean(dr("sync")) Then
					drTotal += 1
				End If
			Next

			' Progress runs from 0 to the number of checked rows, and ctr advances once per
			' transferred note.
			OnProgressStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_SYNC_DIRECTIONS"), 0, drTotal, ctr, True)

			' delete all notes prior to synchronizing
			Note.DeleteNoteDirectory(iPodDrive, "Directions - US + Canada")

			For Each dr As DataRow In ds.Tables(0).Rows
				' After a cancel, the loop still runs but skips every remaining row.
				If Not ProgressCancelled Then
					If Convert.ToBoolean(dr("sync")) Then
						ctr += 1

						OnProgressUpdate(textRes.GetString("MSG_SYNC_DIRECTIONS") & vbCrLf & vbCrLf & dr("description").ToString(), ctr)

						Dim sb As StringBuilder = New StringBuilder
						' Each note shows the route summary, then a divider line, then the full
						' directions text.
						sb.Append("Starting from: " + dr("startfrom") + vbCrLf + vbCrLf)
						sb.Append("Arriving at: " + dr("arriveat") + vbCrLf + vbCrLf)
						sb.Append("Distance: " + dr("distance") + vbCrLf + vbCrLf)
						sb.Append("Travel Time: " + dr("traveltime") + vbCrLf)
						sb.Append(vbCrLf)
						sb.Append("------------------------------" & vbCrLf)
						sb.Append(dr("directions") + vbCrLf)

						' The entry description serves as the note's title.
						Note.TransferNoteToiPod(iPodDrive, CStr(dr("description")), sb.ToString(), "Directions - US + Canada")
					End If
				End If
			Next
		Catch ex As Exception
			' Any failure is logged rather than raised, so notes written before it stay on the
			' iPod.
			LogFile.WriteLog("DirectionsYahooUSPlugin.DirectionsYahooUS.Synchronize", ex.Message, True, True)
		Finally
			' Runs on success, cancel or error, so the progress display is always closed.
			OnProgressStop()
		End Try
	End Sub

	''' <summary>
	''' Fills the preview box from the selected entry; this does nothing while the preview is
	''' hidden.
	''' </summary>
	Private Sub DisplayPreview()
		Try
			If ShowPreview Then
				txtPreview.Text = ""

				If lvwItems.SelectedItems.Count > 0 Then
					' The Finally block restores the default cursor even when the lookup throws.
					Cursor.Current = Cursors.WaitCursor

					Dim id As String = lvwItems.SelectedItems(0).SubItems(1).Text

					' The id text comes from the list item, so it is a number written by
					' RefreshData.
					Dim drows() As DataRow = ds.Tables(0).Select("id = " & id)

					If drows.Length > 0 Then
						Dim sb As StringBuilder = New StringBuilder
						sb.Append("Starting from: " + drows(0)("startfrom") + vbCrLf)
						sb.Append("Arriving at: " + drows(0)("arriveat") + vbCrLf)
						sb.Append("Distance: " + drows(0)("distance") + vbCrLf)
						sb.Append("Travel Time: " + drows(0)("traveltime") + vbCrLf)
						sb.Append(vbCrLf)
						sb.Append(drows(0)("directions") + vbCrLf)

						txtPreview.Text = sb.ToString()
					End If
				End If
			End If
		Catch ex As Exception
			LogFile.WriteLog("DirectionsYahooUSPlugin.DirectionsYahooUS.DisplayPreview", ex.Message, True, True)
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Sub

	Private Sub lvwItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.SelectedIndexChanged
		DisplayPreview()
	End Sub

	''' <summary>
	''' Docks the list to the top when the preview and splitter are shown, and lets it fill the area
	''' when they are hidden.
	''' </summary>
	Protected Overrides Sub ShowPreviewChanged()
		txtPreview.Visible = ShowPreview
		splSpitter.Visible = ShowPreview
		If ShowPreview Then
			lvwItems.Dock = DockStyle.Top
		Else
			lvwItems.Dock = DockStyle.Fill
		End If
	End Sub

	''' <summary>
	''' Loads the selected row's address fields into the dialog, then writes every field back only
	''' if the user confirms.
	''' </summary>
	Public Overrides Sub EditButtonClicked()
		Dim dlg As Parameters = New Parameters

		Try
			If lvwItems.SelectedItems.Count > 0 Then
				Dim id As String = lvwItems.SelectedItems(0).SubItems(1).Text

				Dim drows() As DataRow = ds.Tables(0).Select("id = " & id)

				If drows.Length > 0 Then
					dlg.Description = CStr(drows(0)("description"))
					dlg.FromAddress = CStr(drows(0)("fromaddress"))
					dlg.FromCSZ = CStr(drows(0)("fromcsz"))
					dlg.FromCountry = CStr(drows(0)("fromcountry"))
					dlg.ToAddress = CStr(drows(0)("toaddress"))
					dlg.ToCSZ = CStr(drows(0)("tocsz"))
					dlg.ToCountry = CStr(drows(0)("tocountry"))

					' Cancel leaves the row and the file unchanged.
					If dlg.ShowDialog() = DialogResult.OK Then
						drows(0)("description") = dlg.Description
						drows(0)("fromaddress") = dlg.FromAddress
						drows(0)("fromcsz") = dlg.FromCSZ
						drows(0)("fromcountry") = dlg.FromCountry
						drows(0)("toaddress") = dlg.ToAddress
						drows(0)("tocsz") = dlg.ToCSZ
						drows(0)("tocountry") = dlg.ToCountry
						drows(0)("startfrom") = dlg.StartFrom
						drows(0)("arriveat") = dlg.ArriveAt
						drows(0)("distance") = dlg.Distance
						drows(0)("traveltime") = dlg.TravelTime
						drows(0)("directions") = dlg.DrivingDirections

						Save()
						RefreshData()
					End If
					' Disposal happens only when a matching row was found.
					dlg.Dispose()
				End If
			End If
		Catch ex As Exception
			LogFile.WriteLog("DirectionsYahooUSPlugin.DirectionsYahooUS.EditButtonClicked", ex.Message, True, True)
		End Try
	End Sub

#End Region

End Class
