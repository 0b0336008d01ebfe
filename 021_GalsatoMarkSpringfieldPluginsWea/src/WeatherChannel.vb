' Keeps a list of weather locations in an XML-backed DataSet, shows it in a checkbox list view,
' and turns each checked location into a text note under the iPodDrive path. AfterInitialize loads
' the stored rows and RefreshData draws them. Every add, edit, remove or check change writes the
' whole DataSet back through Save. Synchronize and the preview selection both go through
' GetWeather, which downloads one location's feed into the shared doc field. GetForecast then
' reads that same document, so it must only run after GetWeather has loaded it. In preview mode
' only forecast rows are built, into lvwPreview, and no note is written.
#Region " Imports "

Imports System.Xml
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

#End Region

''' <summary>
''' Plugin page whose base class supplies DataPath, iPodDrive, ShowPreview and the progress and
''' message calls used below; it overrides the add, edit, remove, synchronize and preview hooks.
''' </summary>
Public Class WeatherChannel

#Region " Constructor "

  Public Sub New()
    MyBase.New()
    InitializeComponent()
    ' AfterInitialize runs after InitializeComponent and still inside the constructor, so ds
    ' exists before the Load event calls RefreshData.
    AfterInitialize()
  End Sub

#End Region

#Region " Private Variables "

  ''' <summary>
  ''' Looks up the MSG_, OUT_ and ERR_ texts used for messages and note labels from the AppText
  ''' resources embedded in the executing assembly.
  ''' </summary>
  Private textRes As New Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.WeatherChannelPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly())

  ''' <summary>
  ''' Full path of the stored location list, set in AfterInitialize from the base DataPath.
  ''' </summary>
  Private dbFile As String
  ''' <summary>
  ''' All methods read and write only Tables(0) of this DataSet.
  ''' </summary>
  Private ds As DataSet
  ''' <summary>
  ''' Reused by GetWeather and GetForecast for each tag search, so whichever ran last leaves its own
  ''' node list here.
  ''' </summary>
  Private items As XmlNodeList
  ''' <summary>
  ''' Loaded by GetWeather and read afterwards by GetForecast; it holds the most recently downloaded
  ''' feed.
  ''' </summary>
  Private doc As New XmlDocument

#End Region

#Region " AfterInitialize Method "

  Private Sub AfterInitialize()

    ds = New DataSet

    dbFile = MyBase.DataPath & "\Weather Channel.xml"

    If IO.File.Exists(dbFile) = True Then
      ds.ReadXml(dbFile, XmlReadMode.ReadSchema)
      UpgradeData()
    Else

      Dim dt As DataTable = New DataTable("v" & Me.ProductVersion.Replace(".", "_"))
      ' Keep id as the first column: AddButtonClicked reads the highest id through Item(0).
      dt.Columns.Add(New DataColumn("id", Type.GetType("System.Int32")))
      dt.Columns.Add(New DataColumn("sync", Type.GetType("System.Boolean")))
      dt.Columns.Add(New DataColumn("code", Type.GetType("System.String")))
      dt.Columns.Add(New DataColumn("days", Type.GetType("System.Int32")))
      dt.Columns.Add(New DataColumn("scale", Type.GetType("System.String")))
      dt.Columns.Add(New DataColumn("description", Type.GetType("System.String")))

      ds.Tables.Add(dt)
    End If

  End Sub

#End Region

#Region " Load Event Handler "

  Private Sub WeatherChannel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    RefreshData()
  End Sub

#End Region

#Region " Upgrade Data Methods "

  Private Sub UpgradeData()

    Dim TableName As String = "v" & Me.ProductVersion.Replace(".", "_")

    If ds.Tables(0).TableName <> TableName Then
      ds.Tables(0).TableName = TableName
      Save()
    End If

  End Sub

#End Region

#Region " Save Method "

  Private Sub Save()
    ' Overwrites the whole file each time and includes the schema, which the ReadSchema mode in
    ' AfterInitialize relies on to restore the column types.
    ds.WriteXml(dbFile, XmlWriteMode.WriteSchema)
  End Sub

#End Region

#Region " InternetPlugin Methods "

  Public Overrides Sub RemoveDataFromiPod()
    ' Removal deletes the whole "Weather Channel" note folder, the same folder Synchronize writes
    ' into.
    RemoveAllData()
  End Sub

#End Region

#Region " RemoveAllData Method "

  Private Sub RemoveAllData()
    Galsato.Mark.Springfield.Libraries.PluginLibrary.Note.DeleteNoteDirectory(MyBase.iPodDrive, "Weather Channel")
  End Sub

#End Region

#Region " RefreshData Method "

  ''' <summary>
  ''' Rebuilds the list from scratch. The item text stays blank for the check box, and the subitems
  ''' follow a fixed order: 1 id, 2 days, 3 scale, 4 code, 5 description. The edit, remove, check
  ''' and preview handlers read these positions by index, so any reordering must change them too.
  ''' </summary>
  Private Sub RefreshData()

    Dim DoShade As Boolean = False
    lvwItems.Items.Clear()

    For Each dr As DataRow In ds.Tables(0).Rows

      Dim lvi As ListViewItem = New ListViewItem("")

      lvi.SubItems.Add(dr("id").ToString)
      lvi.SubItems.Add(dr("days").ToString)
      lvi.SubItems.Add(dr("scale").ToString)
      lvi.SubItems.Add(dr("code").ToString)
      lvi.SubItems.Add(dr("description").ToString)

      lvi.Checked = Convert.ToBoolean(dr("sync"))

      ' Alternates shading: the first row is white, the second light blue, the third white again.
      If DoShade Then
        lvi.BackColor = Color.FromArgb(237, 243, 254)
      Else
        lvi.BackColor = Color.White
      End If

      DoShade = Not DoShade
      lvi.UseItemStyleForSubItems = True

      lvwItems.Items.Add(lvi)

    Next

  End Sub

#End Region

#Region " EditButtonClicked Method "

  ''' <summary>
  ''' Edits the first selected row. Its id from column 1 finds the DataRow through a filter such as
  ''' "id = 3". Changes are copied back only on OK, then saved and redrawn. The dialog is disposed
  ''' either way.
  ''' </summary>
  Public Overrides Sub EditButtonClicked()

    If lvwItems.SelectedItems.Count > 0 Then

      Dim id As Integer = Int32.Parse(lvwItems.SelectedItems(0).SubItems(1).Text)
      Dim dr As DataRow()
      dr = ds.Tables(0).Select("id = " & id.ToString)

      If dr.Length > 0 Then

        With dr(0)

          Dim edit As Edit
          edit = New Edit
          edit.Code = .Item("code").ToString
          edit.Days = Convert.ToInt32(.Item("days"))
          edit.TemperatureScale = .Item("scale").ToString
          edit.Description = .Item("description").ToString

          If edit.ShowDialog() = Windows.Forms.DialogResult.OK Then
            .Item("code") = edit.Code
            .Item("days") = edit.Days
            .Item("scale") = edit.TemperatureScale
            .Item("description") = edit.Description
            Save()
            RefreshData()
          End If

          edit.Dispose()

        End With

      End If

    End If

  End Sub

#End Region

#Region " AddButtonClicked Method "

  ''' <summary>
  ''' A new id is one above the highest stored id. Sorting by id descending puts the maximum first,
  ''' so ids 1, 2 and 5 give 6, and an empty table gives 1.
  ''' </summary>
  Public Overrides Sub AddButtonClicked()

    Dim edit As Edit
    edit = New Edit

    If edit.ShowDialog() = Windows.Forms.DialogResult.OK Then

      Dim Id As Integer = 0
      Dim dr As DataRow()

      dr = ds.Tables(0).Select("", "id DESC")

      If dr.Length > 0 Then Id = Convert.ToInt32(dr(0).Item(0))

      Id += 1

      Dim row As DataRow

      row = ds.Tables(0).NewRow()

      row("id") = Id
      row("code") = edit.Code
      row("days") = edit.Days
      row("scale") = edit.TemperatureScale
      row("description") = edit.Description
      ' New locations start checked, so the next Synchronize includes them.
      row("sync") = True

      ds.Tables(0).Rows.Add(row)
      Save()
      RefreshData()

    End If
    ' Disposed whether the dialog was accepted or cancelled.
    edit.Dispose()

  End Sub

#End Region

#Region " RemoveButtonClicked Method "

  Public Overrides Sub RemoveButtonClicked()

    If lvwItems.SelectedItems.Count > 0 Then

      Dim id As Integer = Int32.Parse(lvwItems.SelectedItems(0).SubItems(1).Text)
      Dim dr As DataRow()
      dr = ds.Tables(0).Select("id = " & id.ToString)

      If dr.Length > 0 Then

        ' The confirmation text gets the location description through String.Format, so the
        ' resource string is expected to hold a {0} placeholder.
        If MessageBox.Show(String.Format(textRes.GetString("MSG_VERIFY_REMOVE"), dr(0).Item("description").ToString()), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          dr(0).Delete()
          ' AcceptChanges takes the deleted row out of Rows. A row left in the deleted state would
          ' make RefreshData throw when it reads its fields.
          ds.Tables(0).AcceptChanges()
          Save()
          RefreshData()
        End If

      End If

    End If

  End Sub

#End Region

#Region " Synchronize Method "

  ''' <summary>
  ''' A first pass counts the checked rows for the progress maximum. With 3 of 5 rows checked, the
  ''' maximum is 3 and the counter steps through 1, 2 and 3.
  ''' </summary>
  Public Overrides Sub Synchronize()

    Dim ProgressCounter As Int32 = 0
    Dim ProgressMaximum As Int32 = 0

    For Each dr As DataRow In ds.Tables(0).Rows
      If Convert.ToBoolean(dr("sync")) Then ProgressMaximum += 1
    Next dr

    Try

      MyBase.OnProgressStart(textRes.GetString("MSG_SYNCHRONIZING"), textRes.GetString("MSG_SYNC_LOC"), 0, ProgressMaximum, ProgressCounter, True)

      ' Clears the folder before writing, so locations unchecked or removed since the last run
      ' lose their old notes; each checked location is then written fresh.
      Galsato.Mark.Springfield.Libraries.PluginLibrary.Note.DeleteNoteDirectory(MyBase.iPodDrive, "Weather Channel")

      For Each dr As DataRow In ds.Tables(0).Rows

        ' Cancelling does not leave the loop; the remaining rows are just skipped.
        If Not MyBase.ProgressCancelled Then

          If Convert.ToBoolean(dr("sync")) Then
            ProgressCounter += 1
            MyBase.OnProgressUpdate(textRes.GetString("MSG_SYNC_LOC") & ControlChars.NewLine & dr("description").ToString, ProgressCounter)
            GetWeather(dr("description").ToString, dr("code").ToString, Convert.ToInt32(dr("days")), dr("scale").ToString, False)
          End If

        End If

      Next

    Catch ex As Exception
      ' Any exception ends the run and is logged. Finally always closes the progress display.
      Galsato.Mark.Springfield.Libraries.PluginLibrary.LogFile.WriteLog("WeatherChannelPlugin.WeatherChannel.Synchronize", ex.Message, True, True)
    Finally
      MyBase.OnProgressStop()
    End Try

  End Sub

#End Region

#Region " GetWeather Method "

  ''' <summary>
  ''' With Preview False, it writes the head, location, current conditions and every forecast day to
  ''' a note named after Description. With Preview True, it skips all of that, and GetForecast only
  ''' fills lvwPreview.
  ''' </summary>
  Private Sub GetWeather(ByVal Description As String, ByVal LocationCode As String, ByVal Days As Integer, ByVal Scale As String, ByVal Preview As Boolean)

    Dim internet As New Libraries.PluginLibrary.Internet

    Try

      Dim UnitDistance As String
      Dim UnitPressure As String
      Dim UnitSpeed As String
      Dim UnitTemperature As String

      ' The scale is compared case-insensitively. Only "METRIC" picks the metric codes; any other
      ' value, including an empty one, gives the imperial set.
      If Scale.ToUpper = "METRIC" Then
        UnitTemperature = "C" '' Choices are F or C
        UnitDistance = "k"
        UnitSpeed = "k"
        UnitPressure = "m" '' Choices are i or m
      Else
        UnitTemperature = "F" '' Choices are F or C
        UnitDistance = "m"
        UnitSpeed = "m"
        UnitPressure = "i" '' Choices are i or m
      End If

      Dim url As String
      Dim weather As String

      Try
        ' The location code and day count go into the query, followed by one parameter per unit
        ' code.
        url = "http://xml.weather.com/weather/local/" & LocationCode & "?cc=*&dayf=" & Days.ToString

        If UnitTemperature.Length > 0 Then url &= "&ut=" & UnitTemperature

        If UnitDistance.Length > 0 Then url &= "&ud=" & UnitDistance

        If UnitSpeed.Length > 0 Then url &= "&us=" & UnitSpeed

        If UnitPressure.Length > 0 Then url &= "&up=" & UnitPressure

        weather = internet.WebDownloadToString(url)

        ' Responses are checked in this order. A leading "ERROR:" is a failure text, and
        ' everything after those six characters is shown. "Invalid location" anywhere brings up
        ' the invalid-location message. Anything not starting with an XML declaration brings up
        ' the not-available message naming Description. These boxes also appear during
        ' Synchronize.
        If Not weather.StartsWith("ERROR:") Then
          If weather.IndexOf("Invalid location") = -1 Then
            If weather.StartsWith("<?xml") Then
              Dim ReplacementCurrentTemps As String
              Dim ReplacementDistance As String
              Dim ReplacementSpeed As String
              Dim ReplacementTemperature As String
              Dim ReplacementPressure As String

              ' Fallback units for a feed without a head element; the head values replace them.
              ReplacementCurrentTemps = "F"
              ReplacementDistance = "mi"
              ReplacementSpeed = "mph"
              ReplacementPressure = "in"
              ReplacementTemperature = "in"

              doc.LoadXml(weather)

              Dim sb As New System.Text.StringBuilder

              If Not Preview Then

                ' Write head information
                items = doc.GetElementsByTagName("head")

                For Each item As XmlNode In items
                  ' DoEvents keeps the window responding while the feed is processed.
                  Application.DoEvents()
                  ReplacementCurrentTemps = item.SelectSingleNode("ut").InnerText
                  ReplacementDistance = item.SelectSingleNode("ud").InnerText
                  ReplacementSpeed = item.SelectSingleNode("us").InnerText
                  ReplacementPressure = item.SelectSingleNode("up").InnerText
                  ReplacementTemperature = item.SelectSingleNode("ur").InnerText
                Next

                ' Write location information

                items = doc.GetElementsByTagName("loc")

                ' Each loc element adds the display name, time, a blank line, sunrise and sunset.
                For Each item As XmlNode In items
                  Application.DoEvents()
                  Dim l_dnam As String = item.SelectSingleNode("dnam").InnerText
                  Dim l_time As String = item.SelectSingleNode("tm").InnerText
                  Dim l_sunrise As String = item.SelectSingleNode("sunr").InnerText
                  Dim l_sunset As String = item.SelectSingleNode("suns").InnerText
                  Dim l_zone As String = item.SelectSingleNode("zone").InnerText

                  sb.Append(l_dnam & System.Environment.NewLine)
                  sb.Append(l_time & System.Environment.NewLine)
                  sb.Append(System.Environment.NewLine)
                  sb.Append(textRes.GetString("OUT_SUNRISE") & ": " & l_sunrise & System.Environment.NewLine)
                  sb.Append(textRes.GetString("OUT_SUNSET") & ": " & l_sunset & System.Environment.NewLine)

                Next

                ' Write current information

                items = doc.GetElementsByTagName("cc")

                For Each item As XmlNode In items
                  Application.DoEvents()
                  ' The current-conditions block takes each field from a fixed child path, so a
                  ' missing element makes InnerText fail. The inner Catch then ends this location.
                  Dim c_lasso As String = item.SelectSingleNode("lsup").InnerText
                  Dim c_observed_at As String = item.SelectSingleNode("obst").InnerText
                  Dim c_temperature As String = item.SelectSingleNode("tmp").InnerText
                  Dim c_feels_like As String = item.SelectSingleNode("flik").InnerText
                  Dim c_conditions As String = item.SelectSingleNode("t").InnerText
                  Dim c_barometer As String = item.SelectSingleNode("bar/r").InnerText
                  Dim c_baro_condition As String = item.SelectSingleNode("bar/d").InnerText
                  Dim c_wind_speed As String = item.SelectSingleNode("wind/s").InnerText
                  Dim c_wind_gusts As String = item.SelectSingleNode("wind/gust").InnerText
                  Dim c_wind_direction As String = item.SelectSingleNode("wind/d").InnerText
                  Dim c_wind_text As String = item.SelectSingleNode("wind/t").InnerText

                  ' Values the feed reports as "N/A" are left bare. Others get an HTML degree
                  ' entity and the unit, so "72" with unit "F" becomes "72&deg;F". The preview
                  ' turns the entity back into the degree character.
                  If c_temperature <> "N/A" Then c_temperature &= "&deg;" & ReplacementCurrentTemps
                  If c_feels_like <> "N/A" Then c_feels_like &= "&deg;" & ReplacementCurrentTemps
                  If c_barometer <> "N/A" Then c_barometer &= " " & ReplacementPressure
                  If c_wind_speed <> "N/A" Then c_wind_speed &= " " & ReplacementSpeed
                  If c_wind_gusts <> "N/A" Then c_wind_gusts &= " " & ReplacementSpeed

                  sb.Append(textRes.GetString("OUT_CURRENT") & System.Environment.NewLine)
                  sb.Append(c_lasso & System.Environment.NewLine)
                  sb.Append(c_observed_at & System.Environment.NewLine)
                  sb.Append("--------------" & System.Environment.NewLine)
                  sb.Append(c_conditions & System.Environment.NewLine)
                  sb.Append(textRes.GetString("OUT_TEMP") & ": " & c_temperature & System.Environment.NewLine)
                  sb.Append(textRes.GetString("OUT_FEELS_LIKE") & ": " & c_feels_like & System.Environment.NewLine)
                  sb.Append(textRes.GetString("OUT_BAROMETER") & ": " & c_barometer & " (" & c_baro_condition & ")" & System.Environment.NewLine)
                  sb.Append(textRes.GetString("OUT_WIND") & ": " & c_wind_speed & " " & c_wind_text & System.Environment.NewLine)
                  sb.Append(textRes.GetString("OUT_WIND_GUSTS") & ": " & c_wind_gusts & System.Environment.NewLine)
                  sb.Append(System.Environment.NewLine)

                Next

              End If

              ' Forecast information

              For x As Integer = 0 To Days - 1

                ' Runs for day offsets 0 to Days − 1. Days 3 asks for 0, 1 and 2; Days 0 adds no
                ' forecast at all.
                If Not Preview Then
                  Dim line As String = GetForecast(x, False)
                  sb.Append(line & System.Environment.NewLine)
                Else
                  ' In preview the returned text is not used; GetForecast adds its row to
                  ' lvwPreview itself.
                  GetForecast(x, True)
                End If

              Next

              If Not Preview Then
                ' The note is titled with Description and stored in the "Weather Channel" folder
                ' that Synchronize cleared first.
                Galsato.Mark.Springfield.Libraries.PluginLibrary.Note.TransferNoteToiPod(MyBase.iPodDrive, Description, sb.ToString, "Weather Channel")
              End If

            Else
              MessageBox.Show(String.Format(textRes.GetString("ERR_FORECAST_NA"), Description), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
          Else
            MessageBox.Show(textRes.GetString("ERR_INVALID_LOCATION"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
          End If
        Else
          MessageBox.Show(weather.Substring(6), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

      Catch ex As Exception
        ' Download and parse failures are shown to the user and not logged, and this location
        ' stops there. The outer Catch logs only what escapes this block.
        MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End Try

    Catch ex As Exception
      Galsato.Mark.Springfield.Libraries.PluginLibrary.LogFile.WriteLog("WeatherChannel.GetWeather", ex.Message, True, True)
    End Try

  End Sub

#End Region

#Region " GetForecast Method "

  ''' <summary>
  ''' Builds one day's text from the doc that GetWeather loaded. It scans every day element and
  ''' handles only the one whose d attribute equals DayIncrement. A non-numeric d throws, and the
  ''' Catch logs it and returns "".
  ''' </summary>
  Private Function GetForecast(ByVal DayIncrement As Integer, ByVal Preview As Boolean) As String

    Try

      ' Used only when the feed has no head element.
      Dim UnitDistance As String = "mi"
      Dim UnitSpeed As String = "mph"
      Dim UnitTemperature As String = "F"
      Dim UnitPressure As String = "in"
      Dim UnitRain As String = "in"
      Dim sb As New System.Text.StringBuilder

      ' Get temperature scale and pressure units

      items = doc.GetElementsByTagName("head")

      For Each item As XmlNode In items
        Application.DoEvents()
        UnitTemperature = item.SelectSingleNode("ut").InnerText
        UnitDistance = item.SelectSingleNode("ud").InnerText
        UnitSpeed = item.SelectSingleNode("us").InnerText
        UnitPressure = item.SelectSingleNode("up").InnerText
        UnitRain = item.SelectSingleNode("ur").InnerText
      Next


      ' Forecast information

      items = doc.GetElementsByTagName("day")

      For Each item As XmlNode In items

        Dim d As String = (item.Attributes.GetNamedItem("d").InnerText)

        If Integer.Parse(d) = DayIncrement Then

          Dim f_date As String = item.Attributes.GetNamedItem("t").InnerText
          Dim f_observed_at As String = item.Attributes.GetNamedItem("dt").InnerText
          Dim f_high As String = item.SelectSingleNode("hi").InnerText
          Dim f_low As String = item.SelectSingleNode("low").InnerText
          Dim f_sunrise As String = item.SelectSingleNode("sunr").InnerText
          Dim f_sunset As String = item.SelectSingleNode("suns").InnerText

          ' As in GetWeather, "N/A" stays bare; other values get the degree entity and the unit.
          If f_high <> "N/A" Then f_high &= "&deg;" & UnitTemperature
          If f_low <> "N/A" Then f_low &= "&deg;" & UnitTemperature

          If Not Preview Then
            sb.Append(f_date & System.Environment.NewLine)
            sb.Append(f_observed_at & System.Environment.NewLine)
            sb.Append("--------------" & System.Environment.NewLine)
            sb.Append(textRes.GetString("OUT_HIGH") & ": " & f_high & System.Environment.NewLine)
            sb.Append(textRes.GetString("OUT_LOW") & ": " & f_low & System.Environment.NewLine)
            sb.Append(textRes.GetString("OUT_SUNRISE") & ": " & f_sunrise & System.Environment.NewLine)
            sb.Append(textRes.GetString("OUT_SUNSET") & ": " & f_sunset & System.Environment.NewLine)
          End If

          Dim Parts As XmlNodeList
          Parts = item.SelectNodes("part")

          Dim Day_SpeedLine As String = ""
          Dim Day_SpeedGust As String = ""
          Dim Day_WindDirection As String = ""
          Dim Day_WindText As String = ""
          Dim Day_PercipText As String = ""
          Dim Day_HumidText As String = ""
          Dim Day_DayText As String = ""

          Dim Night_DayText As String = ""
          Dim Night_SpeedLine As String = ""
          Dim Night_SpeedGust As String = ""
          Dim Night_WindDirection As String = ""
          Dim Night_WindText As String = ""
          Dim Night_PercipText As String = ""
          Dim Night_HumidText As String = ""

          ' A part with p "d" fills the daytime fields and one with "n" the nighttime fields.
          ' Other values are ignored, and a missing part leaves its fields as "".
          For Each PartNode As XmlNode In Parts

            Dim PartType As String = (PartNode.Attributes.GetNamedItem("p").InnerText)

            ' d = Daytime
            ' n = Nighttime

            If PartType = "d" Then

              Day_DayText = PartNode.SelectSingleNode("t").InnerText

              Day_SpeedLine = PartNode.SelectSingleNode("wind/s").InnerText
              Day_SpeedGust = PartNode.SelectSingleNode("wind/gust").InnerText
              Day_WindDirection = PartNode.SelectSingleNode("wind/d").InnerText
              Day_WindText = PartNode.SelectSingleNode("wind/t").InnerText
              Day_PercipText = PartNode.SelectSingleNode("ppcp").InnerText
              Day_HumidText = PartNode.SelectSingleNode("hmid").InnerText

              If Day_SpeedLine <> "N/A" Then Day_SpeedLine &= " " & UnitSpeed
              If Day_SpeedGust <> "N/A" Then Day_SpeedGust &= " " & UnitSpeed
              ' Precipitation and humidity get a percent sign unless they read "N/A".
              If Day_PercipText <> "N/A" Then Day_PercipText &= "%"
              If Day_HumidText <> "N/A" Then Day_HumidText &= "%"

              If Not Preview Then
                sb.Append(System.Environment.NewLine & textRes.GetString("OUT_DAY") & ":" & System.Environment.NewLine)
                sb.Append(Day_DayText & System.Environment.NewLine)
                sb.Append(textRes.GetString("OUT_WIND") & ": " & Day_SpeedLine & " " & Day_WindText & System.Environment.NewLine)
                sb.Append(textRes.GetString("OUT_WIND_GUSTS") & ": " & Day_SpeedGust & System.Environment.NewLine)
                sb.Append(textRes.GetString("OUT_PERCIP") & ": " & Day_PercipText & System.Environment.NewLine)
                sb.Append(textRes.GetString("OUT_HUMIDITY") & ": " & Day_HumidText & System.Environment.NewLine)
              End If
            End If

            If PartType = "n" Then

              Night_DayText = PartNode.SelectSingleNode("t").InnerText

              Night_SpeedLine = PartNode.SelectSingleNode("wind/s").InnerText
              Night_SpeedGust = PartNode.SelectSingleNode("wind/gust").InnerText
              Night_WindDirection = PartNode.SelectSingleNode("wind/d").InnerText
              Night_WindText = PartNode.SelectSingleNode("wind/t").InnerText
              Night_PercipText = PartNode.SelectSingleNode("ppcp").InnerText
              Night_HumidText = PartNode.SelectSingleNode("hmid").InnerText

              If Night_SpeedLine <> "N/A" Then Night_SpeedLine &= " " & UnitSpeed
              If Night_SpeedGust <> "N/A" Then Night_SpeedGust &= " " & UnitSpeed
              If Night_PercipText <> "N/A" Then Night_PercipText &= "%"
              If Night_HumidText <> "N/A" Then Night_HumidText &= "%"

              If Not Preview Then
                sb.Append(System.Environment.NewLine & textRes.GetString("OUT_NIGHT") & ":" & System.Environment.NewLine)
                sb.Append(Night_DayText & System.Environment.NewLine)
                sb.Append(textRes.GetString("OUT_WIND") & ": " & Night_SpeedLine & " " & Night_WindText & System.Environment.NewLine)
                sb.Append(textRes.GetString("OUT_WIND_GUSTS") & ": " & Night_SpeedGust & System.Environment.NewLine)
                sb.Append(textRes.GetString("OUT_PERCIP") & ": " & Night_PercipText & System.Environment.NewLine)
                sb.Append(textRes.GetString("OUT_HUMIDITY") & ": " & Night_HumidText & System.Environment.NewLine)
              End If

            End If

          Next

          ' A preview row holds the date, the high and low with the degree character, then the day
          ' text, day precipitation, night text and night precipitation. Shading follows the count
          ' of rows already present, so it alternates in the same way as the location list.
          If Preview Then
            Dim lvi As New ListViewItem(f_date)

            lvi.SubItems.Add(f_high.Replace("&deg;", Chr(176)))
            lvi.SubItems.Add(f_low.Replace("&deg;", Chr(176)))
            lvi.SubItems.Add(Day_DayText)
            lvi.SubItems.Add(Day_PercipText)
            lvi.SubItems.Add(Night_DayText)
            lvi.SubItems.Add(Night_PercipText)

            If lvwPreview.Items.Count Mod 2 = 0 Then
              lvi.BackColor = Color.FromArgb(237, 243, 254)
            Else
              lvi.BackColor = Color.White
            End If

            lvwPreview.Items.Add(lvi)

          End If

        End If
      Next

      ' In preview nothing is appended, so the returned string is empty.
      Return sb.ToString

    Catch ex As Exception
      Galsato.Mark.Springfield.Libraries.PluginLibrary.LogFile.WriteLog("WeatherChannel.GetForecast", ex.Message, True, True)
      Return ""
    End Try

  End Function

#End Region

#Region " lvwItems Event Handlers "

  ''' <summary>
  ''' ItemCheck gives the new state in e.NewValue. The row is found by the id in column 1 of the
  ''' item at e.Index and saved at once.
  ''' </summary>
  Private Sub lvwItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwItems.ItemCheck

    ' Update the ds when a station checked is changed.

    Dim id As Integer = Int32.Parse(lvwItems.Items(e.Index).SubItems(1).Text)
    Dim dr As DataRow()
    dr = ds.Tables(0).Select("id = " & id.ToString)

    If dr.Length > 0 Then
      dr(0)("sync") = e.NewValue
      Save()
    End If

  End Sub

  Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize
    ' Stretches the last column to fill the list width after each resize.
    Galsato.Mark.Springfield.Libraries.PluginLibrary.Utilities.ResizeLastListViewColumn(lvwItems)
  End Sub

  ''' <summary>
  ''' Fetches a preview only when ShowPreview is set. It reads days, scale, code and description
  ''' from columns 2 to 5 as laid out by RefreshData. Errors are swallowed, and Finally restores the
  ''' cursor and stops the message either way.
  ''' </summary>
  Private Sub lvwItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwItems.SelectedIndexChanged

    If lvwItems.SelectedItems.Count > 0 Then

      Try

        If MyBase.ShowPreview = True Then

          MyBase.OnMessageStart(textRes.GetString("MSG_PREVIEW"), textRes.GetString("MSG_PREVIEW"), False)
          Cursor.Current = Cursors.WaitCursor

          Dim LocationDescription As String = lvwItems.SelectedItems(0).SubItems(5).Text
          Dim LocationCode As String = lvwItems.SelectedItems(0).SubItems(4).Text
          Dim Days As Integer = Convert.ToInt32(lvwItems.SelectedItems(0).SubItems(2).Text)
          Dim Scale As String = lvwItems.SelectedItems(0).SubItems(3).Text

          ' Cleared first so GetForecast's shading count starts at zero for this location.
          lvwPreview.Items.Clear()

          GetWeather(LocationDescription, LocationCode, Days, Scale, True)

        End If

      Catch ex As Exception
      Finally
        Cursor.Current = Cursors.Default
        MyBase.OnMessageStop()
      End Try

    End If

  End Sub

#End Region

#Region " ShowPreviewChanged Method "

  ''' <summary>
  ''' The preview list and splitter are shown or hidden together. Docking the location list to the
  ''' top leaves room for the preview, and Fill gives it the whole area when the preview is hidden.
  ''' </summary>
  Protected Overrides Sub ShowPreviewChanged()
    lvwPreview.Visible = MyBase.ShowPreview
    Splitter1.Visible = MyBase.ShowPreview
    If MyBase.ShowPreview = True Then
      lvwItems.Dock = DockStyle.Top
    Else
      lvwItems.Dock = DockStyle.Fill
    End If
  End Sub

#End Region


End Class
