' Shows a dialog that collects a description and a from and to address, each with street text,
' city/state/zip text and a US or Canada choice, then downloads a text-only driving directions
' page and scrapes it. Setters fill the controls before the dialog is shown, and the constructor
' presets the country buttons from a stored setting. On OK, a description is required; then
' GetDirections copies the trimmed control values into the fields, builds the query and parses
' start, arrival, distance, time and step text into the read-only properties. The dialog closes
' with OK only when that parsing completes; otherwise it stays open.
Imports System.Text
Imports System.Web

Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class Parameters

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        AfterInitialize()
    End Sub

    ''' <summary>
    ''' Looks up user-facing message text by key from the resource embedded in the running assembly.
    ''' </summary>
    Private textRes As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.DirectionsYahooUSPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)

    Private _description As String
    ''' <summary>
    ''' Setting a property here also fills its text box, but the getter returns the field, which is
    ''' refreshed from the trimmed text box only when OK is pressed.
    ''' </summary>
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
            txtDescription.Text = Value
        End Set
    End Property

    Private _fromAddress As String
    Public Property FromAddress() As String
        Get
            Return _fromAddress
        End Get
        Set(ByVal Value As String)
            _fromAddress = Value
            txtFromAddress.Text = Value
        End Set
    End Property

    Private _fromCSZ As String
    Public Property FromCSZ() As String
        Get
            Return _fromCSZ
        End Get
        Set(ByVal Value As String)
            _fromCSZ = Value
            txtFromCSZ.Text = Value
        End Set
    End Property

    Private _fromCountry As String
    ''' <summary>
    ''' Only the exact lowercase value "us" selects the USA button; any other value, including
    ''' Nothing or "USA", selects Canada. GetDirections writes back "us" or "ca".
    ''' </summary>
    Public Property FromCountry() As String
        Get
            Return _fromCountry
        End Get
        Set(ByVal Value As String)
            _fromCountry = Value
            If (Value = "us") Then
                radFromUSA.Checked = True
            Else
                radFromCAN.Checked = True
            End If
        End Set
    End Property

    Private _toAddress As String
    Public Property ToAddress() As String
        Get
            Return _toAddress
        End Get
        Set(ByVal Value As String)
            _toAddress = Value
            txtToAddress.Text = Value
        End Set
    End Property

    Private _toCSZ As String
    Public Property ToCSZ() As String
        Get
            Return _toCSZ
        End Get
        Set(ByVal Value As String)
            _toCSZ = Value
            txtToCSZ.Text = Value
        End Set
    End Property

    Private _toCountry As String
    Public Property ToCountry() As String
        Get
            Return _toCountry
        End Get
        Set(ByVal Value As String)
            _toCountry = Value
            If (Value = "us") Then
                radToUSA.Checked = True
            Else
                radToCanada.Checked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' These results stay Nothing until GetDirections parses a page.
    ''' </summary>
    Private _startFrom As String
    Public ReadOnly Property StartFrom() As String
        Get
            Return _startFrom
        End Get
    End Property

    Private _arriveAt As String
    Public ReadOnly Property ArriveAt() As String
        Get
            Return _arriveAt
        End Get
    End Property

    Private _distance As String
    Public ReadOnly Property Distance() As String
        Get
            Return _distance
        End Get
    End Property

    Private _travelTime As String
    Public ReadOnly Property TravelTime() As String
        Get
            Return _travelTime
        End Get
    End Property

    Private _drivingDirections As String
    Public ReadOnly Property DrivingDirections() As String
        Get
            Return _drivingDirections
        End Get
    End Property

    ''' <summary>
    ''' Defaults to "USA" when no Country setting is saved, and any other stored value selects
    ''' Canada. It runs in the constructor, so FromCountry or ToCountry set afterwards overrides it.
    ''' </summary>
    Private Sub AfterInitialize()
        Dim settings As New SettingsDB
        Dim country As String = settings.GetSetting("Directions - Yahoo - US", "Country", "USA")
        If (country = "USA") Then
            radFromUSA.Checked = True
            radToUSA.Checked = True
        Else
            radFromCAN.Checked = True
            radToCanada.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        _description = txtDescription.Text.Trim
        ' A blank or all-space description shows a message and returns focus to the box without
        ' any download.
        If (_description.Length > 0) Then
            If (GetDirections()) Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            MessageBox.Show(textRes.GetString("MSG_NO_DESC"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtDescription.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only after the route markers are found and every value is parsed. A service
    ''' error, a warning page or an exception leaves it False, so the dialog stays open.
    ''' </summary>
    Private Function GetDirections() As Boolean
        Dim internet As New Internet
        Dim success As Boolean = False
        Try
            _fromAddress = txtFromAddress.Text.Trim
            _fromCSZ = txtFromCSZ.Text.Trim
            _toAddress = txtToAddress.Text.Trim
            _toCSZ = txtToCSZ.Text.Trim
            If (radFromUSA.Checked) Then
                _fromCountry = "us"
            Else
                _fromCountry = "ca"
            End If
            If (radToUSA.Checked) Then
                _toCountry = "us"
            Else
                _toCountry = "ca"
            End If
            ' Free-text fields are URL-encoded; the country codes are fixed two-letter values and
            ' go in as they are.
            Dim web As String = internet.WebDownloadToString("http://maps.yahoo.com/dd_result?newaddr=" + HttpUtility.UrlEncode(_fromAddress) + "&taddr=" + HttpUtility.UrlEncode(_toAddress) + "&csz=" + HttpUtility.UrlEncode(_fromCSZ) + "&country=" + _fromCountry + "&tcsz=" + HttpUtility.UrlEncode(_toCSZ) + "&tcountry=" + _toCountry + "&oerr=3003&textonly=1")
            ' The download helper reports failure as a string starting with "ERROR:" rather than
            ' by throwing, and that text is logged.
            If (Not web.StartsWith("ERROR:")) Then
                Dim startPos As Integer
                Dim endPos As Integer
                Dim range As Integer
                Dim dira As String
                Dim dirb As String
                If (web.IndexOf("ymaprtpts") > 0) Then
                    Dim direct As New StringBuilder
                    ' Each of the first four values is found by walking from a ymaprtpts marker to
                    ' the next tag, its closing '>' and the next '<'. Substring(startPos + 1,
                    ' endPos - startPos - 1) keeps the text between: with '>' at 10 and '<' at 17
                    ' it takes the 6 characters at 11 to 16. Each later search starts after the
                    ' previous endPos so the next marker is reached.
                    startPos = web.IndexOf("ymaprtpts")
                    startPos = web.IndexOf("<img", startPos)
                    startPos = web.IndexOf(">", startPos)
                    endPos = web.IndexOf("<", startPos)
                    _startFrom = web.Substring(startPos + 1, endPos - startPos - 1).Trim
                    startPos = web.IndexOf("ymaprtpts", endPos + 1)
                    startPos = web.IndexOf("<img", startPos)
                    startPos = web.IndexOf(">", startPos)
                    endPos = web.IndexOf("<", startPos)
                    _arriveAt = web.Substring(startPos + 1, endPos - startPos - 1).Trim
                    startPos = web.IndexOf("ymaprtpts", endPos + 1)
                    startPos = web.IndexOf("<td", startPos)
                    startPos = web.IndexOf(">", startPos)
                    endPos = web.IndexOf("<", startPos)
                    _distance = web.Substring(startPos + 1, endPos - startPos - 1).Trim
                    startPos = web.IndexOf("ymaprtpts", endPos + 1)
                    startPos = web.IndexOf("<td", startPos)
                    startPos = web.IndexOf(">", startPos)
                    endPos = web.IndexOf("<", startPos)
                    _travelTime = web.Substring(startPos + 1, endPos - startPos - 1).Trim.Replace(vbTab, " ")
                    ' The steps are in the ymapdir block; the scan skips to its second table and
                    ' stops at the first </div> after it, so cells outside the list are not read.
                    startPos = web.IndexOf("<div id=""ymapdir"">")
                    startPos = web.IndexOf("<table", startPos + 1)
                    startPos = web.IndexOf("<table", startPos + 1)
                    range = web.IndexOf("</div>", startPos)
                    ' Cells are read in pairs: the first is the step label, the second the
                    ' instruction with bold tags removed and the &lt; and &gt; entities unescaped,
                    ' joined by a space and followed by a blank line. With '<td>' at 100 and
                    ' '</td>' at 112, Substring(104, 8) takes the 8 characters after the tag.
                    Do
                        startPos = web.IndexOf("<td>", startPos + 1)
                        ' The loop ends once no further '<td>' exists or the next one lies at or
                        ' past range.
                        If (startPos > -1) AndAlso (startPos < range) Then
                            endPos = web.IndexOf("</td>", startPos + 1)
                            dira = web.Substring(startPos + 4, endPos - startPos - 4).Trim
                            startPos = web.IndexOf("<td>", endPos + 1)
                            endPos = web.IndexOf("</td>", startPos + 1)
                            dirb = web.Substring(startPos + 4, endPos - startPos - 4).Trim.Replace("<b>", "").Replace("</b>", "").Replace("&lt;", "<").Replace("&gt;", ">")
                            direct.Append(dira + " " + dirb + vbCrLf + vbCrLf)
                        End If
                    Loop Until (startPos = -1) OrElse (startPos >= range)
                    _drivingDirections = direct.ToString
                    success = True
                Else
                    ' Without route markers, a warning icon marks an error message on the page.
                    ' Its text runs from just after the next </div> (6 characters, hence the +6)
                    ' to the next <tr>, and is shown after turning <br> into line breaks and
                    ' stripping formatting tags. With no warning icon a generic bad-address
                    ' message is shown instead.
                    startPos = web.IndexOf("iwarn.gif")
                    If (startPos > -1) Then
                        startPos = web.IndexOf("</div>", startPos + 1)
                        endPos = web.IndexOf("<tr>", startPos + 1)
                        Dim message As String = web.Substring(startPos + 6, endPos - startPos - 6)
                        message = message.Replace("<br>", vbNewLine).Replace("<em class=""ymaperrmsg"">", "").Replace("</em>", "").Replace("<b>", "").Replace("</b>", "").Replace("</td>", "").Replace("</tr>", "").Replace("<nobr>", "").Replace("</nobr>", "")
                        MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(textRes.GetString("MSG_BAD_ADDRESS"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Else
                LogFile.WriteLog("DirectionsYahooUS.Parameters.GetDirections", web, True, True)
            End If
        Catch ex As Exception
            ' If any expected marker is absent, IndexOf yields -1 and a later IndexOf or Substring
            ' throws; the exception message is logged and the function returns False.
            LogFile.WriteLog("DirectionsYahooUS.Parameters.GetDirections", ex.Message, True, True)
        End Try
        Return success
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The fields are not refreshed from the controls here, so they keep whatever the setters
        ' or an earlier OK attempt stored.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
