' Runs a dialog where the user picks a font and color for each part of an exported music listing
' and sees it on a sample label. On construction it fills the item dropdown and loads each style
' from the "Export Listing" settings section, or uses defaults where none are stored. The font and
' color arrays, indexed by the item constants, are the shared working copy: choosing an item shows
' its style, and the style button changes it. Saving writes every entry back. Preview saves first,
' then writes an HTML file from the sample songs and opens it.
Option Strict On
Option Explicit On 

Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Resources
Imports System.Reflection

''' <summary>
''' Each combo entry's value is one of the constants below, and the same number indexes both style
''' arrays, so the combo rows, array slots and settings keys must stay in step.
''' </summary>
Public Class StyleEditor

    ''' <summary>
    ''' Looks up localized display text by key, used for the combo captions and the placeholder text
    ''' in previews.
    ''' </summary>
    Dim textRes As ResourceManager = New ResourceManager("Galsato.Mark.Springfield.Plugins.MusicListingPlugin.AppText", Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' Reads and writes string values by section and key; all state here lives under the "Export
    ''' Listing" section.
    ''' </summary>
    Dim settingsLib As New SettingsDB

    ''' <summary>
    ''' Background has a color but no font; every other item from TITLE to PLAYCOUNT gets both a
    ''' font and a color.
    ''' </summary>
    Private Const BACKGROUND As Integer = 0
    Private Const TITLE As Integer = 1
    Private Const SUBTITLE As Integer = 2
    Private Const GENRE As Integer = 3
    Private Const ARTIST As Integer = 4
    Private Const ALBUM As Integer = 5
    Private Const SONG As Integer = 6
    Private Const YEAR As Integer = 7
    Private Const BITRATE As Integer = 8
    Private Const TRACK As Integer = 9
    Private Const FONTSIZE As Integer = 10
    Private Const RATING As Integer = 11
    Private Const PLAYCOUNT As Integer = 12
    ''' <summary>
    ''' Used as the upper bound when the style arrays are sized. It is one past the last item,
    ''' PLAYCOUNT = 12.
    ''' </summary>
    Private Const ITEMCOUNT As Integer = 13

    ''' <summary>
    ''' Fonts per item, indexed by the constants above; slot 0 (background) is never assigned.
    ''' </summary>
    Dim itemFont() As Font
    ''' <summary>
    ''' Colors per item; slot 0 holds the sample background color rather than a text color.
    ''' </summary>
    Dim itemColor() As Color

    ''' <summary>
    ''' The rows written to the preview file; the preview step edits them in place.
    ''' </summary>
    Dim sampleSongs() As DataRow

    ''' <summary>
    ''' The sample rows are passed on after InitializeComponent because the setup touches controls
    ''' the designer creates.
    ''' </summary>
    Public Sub New(ByVal SampleSongs() As DataRow)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        AfterInitialize(SampleSongs)

    End Sub
    ''' <summary>
    ''' Binds the item list, then loads the title, colors and fonts, and finally selects the first
    ''' item so the sample label shows a style.
    ''' </summary>
    Private Sub AfterInitialize(ByVal PreviewSampleSongs() As DataRow)

        sampleSongs = PreviewSampleSongs
        ' ReDim takes an upper bound, so both arrays get indices 0 through 13; the loads below
        ' fill 0 through 12.
        ReDim itemFont(ITEMCOUNT)
        ReDim itemColor(ITEMCOUNT)

        'Create table for preview style
        Dim m_dtbBox As New DataTable("items")
        ' Column types are given so that itemnum comes back as a number that can index the style
        ' arrays.
        m_dtbBox.Columns.Add("itemname", Type.GetType("System.String"))
        m_dtbBox.Columns.Add("itemnum", Type.GetType("System.Int32"))
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_BACKGROUND"), BACKGROUND})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_TITLE"), TITLE})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_SUBTITLE"), SUBTITLE})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_GENRE"), GENRE})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_ARTIST"), ARTIST})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_ALBUM"), ALBUM})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_SONG"), SONG})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_YEAR"), YEAR})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_BITRATE"), BITRATE})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_TRACK"), TRACK})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_SIZE"), FONTSIZE})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_RATING"), RATING})
        m_dtbBox.Rows.Add(New Object() {textRes.GetString("TXT_PLAYCOUNT"), PLAYCOUNT})
        ' The DataSource is set before DisplayMember and ValueMember, so selection events can fire
        ' while SelectedValue is still the whole row; the change handler guards against that.
        cboItems.DataSource = m_dtbBox
        cboItems.DisplayMember = "itemname"
        cboItems.ValueMember = "itemnum"

        ' The stored title goes into the text box; a fixed default string is used when no title
        ' has been saved.
        txtListTitle.Text = settingsLib.GetSetting("Export Listing", "ListingTitle", "iPod Music Listing")

        'Load settings

        'Load Colors

        itemColor(0) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingBackground", Color.White.ToArgb.ToString)))
        itemColor(1) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingTitleColor", Color.Black.ToArgb.ToString)))
        itemColor(2) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingSubtitleColor", Color.Black.ToArgb.ToString)))
        itemColor(3) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingGenreColor", Color.Navy.ToArgb.ToString)))
        itemColor(4) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingArtistColor", Color.Maroon.ToArgb.ToString)))
        itemColor(5) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingAlbumColor", Color.Green.ToArgb.ToString)))
        itemColor(6) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingSongColor", Color.Black.ToArgb.ToString)))
        itemColor(7) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingYearColor", Color.Maroon.ToArgb.ToString)))
        itemColor(8) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingBitrateColor", Color.Maroon.ToArgb.ToString)))
        itemColor(9) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingTrackColor", Color.Maroon.ToArgb.ToString)))
        itemColor(10) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingSizeColor", Color.Maroon.ToArgb.ToString)))
        itemColor(11) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingRatingColor", Color.Maroon.ToArgb.ToString)))
        itemColor(12) = Color.FromArgb(Convert.ToInt32(settingsLib.GetSetting("Export Listing", "ListingPlaycountColor", Color.Maroon.ToArgb.ToString)))

        Dim currFont As String
        ' One formatter serves every font entry below; each stored font is a base64 string of its
        ' serialized bytes.
        Dim currDoc As New BinaryFormatter

        'Load Fonts
        currFont = settingsLib.GetSetting("Export Listing", "ListingTitleFont", "")
        ' An empty string means nothing was saved for this item, so a default font is built
        ' instead. Titles default to size 12, subtitles to 6 and all other items to 8.
        If currFont.Length > 0 Then
            ' This reverses the save step: decode the base64 text to bytes, deserialize from a
            ' memory stream, then cast to Font.
            itemFont(1) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(1) = New Font("Verdana", 12)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingSubtitleFont", "")
        If currFont.Length > 0 Then
            itemFont(2) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(2) = New Font("Verdana", 6)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingGenreFont", "")
        If currFont.Length > 0 Then
            itemFont(3) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(3) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingArtistFont", "")
        If currFont.Length > 0 Then
            itemFont(4) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(4) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingAlbumFont", "")
        If currFont.Length > 0 Then
            itemFont(5) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(5) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingSongFont", "")
        If currFont.Length > 0 Then
            itemFont(6) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(6) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingYearFont", "")
        If currFont.Length > 0 Then
            itemFont(7) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(7) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingBitrateFont", "")
        If currFont.Length > 0 Then
            itemFont(8) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(8) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingTrackFont", "")
        If currFont.Length > 0 Then
            itemFont(9) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(9) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingSizeFont", "")
        If currFont.Length > 0 Then
            itemFont(10) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(10) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingRatingFont", "")
        If currFont.Length > 0 Then
            itemFont(11) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(11) = New Font("Verdana", 8)
        End If

        currFont = settingsLib.GetSetting("Export Listing", "ListingPlaycountFont", "")
        If currFont.Length > 0 Then
            itemFont(12) = CType(currDoc.Deserialize(New MemoryStream(Convert.FromBase64String(currFont))), Font)
        Else
            itemFont(12) = New Font("Verdana", 8)
        End If

        ' Only the background color goes on the label's BackColor; text items set ForeColor and
        ' Font when they are selected.
        lblSample.BackColor = itemColor(BACKGROUND)

        ' Setting the index raises SelectedIndexChanged, which puts the first item's style on the
        ' sample label.
        cboItems.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Shows the selected item's stored font and color on the sample label, using the item constant
    ''' as the array index.
    ''' </summary>
    Private Sub cboItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItems.SelectedIndexChanged
        If cboItems.SelectedIndex > -1 Then
            ' While binding is still in progress, SelectedValue can be the DataRowView itself,
            ' whose ToString is the type name. Converting that to Int32 would throw, so such
            ' events are skipped.
            If cboItems.SelectedValue.ToString <> "System.Data.DataRowView" Then
                Dim styleType As Integer = Convert.ToInt32(cboItems.SelectedValue)
                lblSample.Font = itemFont(styleType)
                lblSample.ForeColor = itemColor(styleType)
            End If
        End If
    End Sub

    Private Sub btnStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStyle.Click
        ' The combo value is the item constant, e.g. choosing the artist entry gives 4, which
        ' indexes the arrays below.
        Dim selectItem As Integer = Convert.ToInt32(cboItems.SelectedValue)
        ' Item 0 is the background, which only has a color, so it gets the color picker; all other
        ' items use the font dialog, which also sets their color.
        If selectItem = 0 Then
            'CHANGE COLOR OF SAMPLE BACKGROUND
            colDialog.Color = lblSample.BackColor
            ' The ShowDialog result is not checked; whatever color the dialog holds afterwards is
            ' applied.
            colDialog.ShowDialog()
            lblSample.BackColor = colDialog.Color
            ' Only the in-memory array changes here; nothing reaches the settings store until
            ' SaveSettings runs.
            itemColor(0) = colDialog.Color
        Else
            'CHANGE FONT AND COLOR
            fntDialog.Font = lblSample.Font
            fntDialog.Color = lblSample.ForeColor
            fntDialog.ShowDialog()
            lblSample.Font = fntDialog.Font
            lblSample.ForeColor = fntDialog.Color
            ' The label and the array slot are updated together, so switching items and back shows
            ' the new style.
            itemFont(selectItem) = fntDialog.Font
            itemColor(selectItem) = fntDialog.Color
        End If
    End Sub

    ''' <summary>
    ''' Preview runs only if saving succeeds, so the stored settings match what the user sees before
    ''' the file is written.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        If SaveSettings() Then
            ' Every include flag is switched on so the preview shows every field that can be
            ' styled.
            Dim optRequest As New Parameters
            Try
                'Set Parameters
                optRequest.includeAlbum = True
                optRequest.includeArtist = True
                optRequest.includeBitrate = True
                optRequest.includeGenre = True
                optRequest.includeSize = True
                optRequest.includeTitle = True
                optRequest.includeTrack = True
                optRequest.includeYear = True
                optRequest.includeRating = True
                optRequest.includePlaycount = True

                Dim strExportFilename As String
                ' A relative name, so the file is created in the process's current directory and
                ' overwritten on each preview.
                strExportFilename = "ExportPreview.html"

                Dim outFile As StreamWriter
                ' CreateText opens the file for writing; the inner Finally closes it before the
                ' browser starts, so the content is flushed to disk first.
                outFile = File.CreateText(strExportFilename)
                Try
                    'Stream song info to the file

                    'Check for empty elements
                    Dim currSong As DataRow
                    ' Blank genre, artist or album values are replaced with a bracketed "no
                    ' element" message built from the field's localized name. DataRow is a
                    ' reference type, so the caller's rows are changed, and later previews see the
                    ' replaced text.
                    For Each currSong In sampleSongs
                        If currSong("genre").ToString.Trim.Length = 0 Then currSong("genre") = "[" & String.Format(textRes.GetString("TXT_NO_ELEMENT"), textRes.GetString("TXT_GENRE")) & "]"
                        If currSong("artist").ToString.Trim.Length = 0 Then currSong("artist") = "[" & String.Format(textRes.GetString("TXT_NO_ELEMENT"), textRes.GetString("TXT_ARTIST")) & "]"
                        If currSong("album").ToString.Trim.Length = 0 Then currSong("album") = "[" & String.Format(textRes.GetString("TXT_NO_ELEMENT"), textRes.GetString("TXT_ALBUM")) & "]"
                    Next

                    ' Writes the HTML listing for the sample rows to the open writer.
                    optRequest.ExportStaticHTML(outFile, sampleSongs)

                Catch outEx As Exception
                    ' A write failure is reported here, but execution still goes on to launch the
                    ' browser on whatever was written.
                    MessageBox.Show(outEx.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Finally
                    'Clean up
                    outFile.Close()
                End Try

                'Start browser
                Dim exportStart As New Process
                Dim startInfo As New System.Diagnostics.ProcessStartInfo
                ' Shell execute opens the HTML file with the program the system has registered for
                ' that file type.
                startInfo.UseShellExecute = True
                startInfo.FileName = strExportFilename
                exportStart.StartInfo = startInfo
                exportStart.Start()

            Catch ex As Exception
                ' Catches failures from file creation or process start, e.g. when no program is
                ' registered for the file.
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                ' The parameters object is disposed whether or not the export and launch succeed.
                optRequest.Dispose()
            End Try
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without saving, so any style changes made since the last save are lost.
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The dialog stays open when saving fails, so the user can see the error and try again.
        If SaveSettings() Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Writes the title, all twelve fonts and all thirteen colors to the settings store, each in
    ''' the same format the load step reads. Returns True when every write succeeds. On an exception
    ''' it shows the message and returns False; any keys written before the failure keep their new
    ''' values.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        Try
            Dim binForm As New BinaryFormatter
            ' The title is trimmed before saving, so leading or trailing spaces typed by the user
            ' are not stored.
            settingsLib.SetSetting("Export Listing", "ListingTitle", txtListTitle.Text.Trim)

            ' Each font is serialized into its own new memory stream; ToArray copies the bytes,
            ' which are then base64-encoded so they can be stored as a text setting.
            Dim currStream As New MemoryStream
            ' If a font slot were Nothing, serializing it would throw and fall into the Catch. The
            ' load step fills slots 1 to 12, so they hold fonts here.
            binForm.Serialize(currStream, itemFont(1))
            settingsLib.SetSetting("Export Listing", "ListingTitleFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(2))
            settingsLib.SetSetting("Export Listing", "ListingSubtitleFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(3))
            settingsLib.SetSetting("Export Listing", "ListingGenreFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(4))
            settingsLib.SetSetting("Export Listing", "ListingArtistFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(5))
            settingsLib.SetSetting("Export Listing", "ListingAlbumFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(6))
            settingsLib.SetSetting("Export Listing", "ListingSongFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(7))
            settingsLib.SetSetting("Export Listing", "ListingYearFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(8))
            settingsLib.SetSetting("Export Listing", "ListingBitrateFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(9))
            settingsLib.SetSetting("Export Listing", "ListingTrackFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(10))
            settingsLib.SetSetting("Export Listing", "ListingSizeFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(11))
            settingsLib.SetSetting("Export Listing", "ListingRatingFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            currStream = New MemoryStream
            binForm.Serialize(currStream, itemFont(12))
            settingsLib.SetSetting("Export Listing", "ListingPlaycountFont", Convert.ToBase64String(currStream.ToArray))
            currStream.Close()

            ' Colors are saved as ARGB integer strings, e.g. a chosen white becomes "-1", which
            ' the load step passes back through Convert.ToInt32 and FromArgb.
            settingsLib.SetSetting("Export Listing", "ListingBackground", itemColor(0).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingTitleColor", itemColor(1).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingSubtitleColor", itemColor(2).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingGenreColor", itemColor(3).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingArtistColor", itemColor(4).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingAlbumColor", itemColor(5).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingSongColor", itemColor(6).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingYearColor", itemColor(7).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingBitrateColor", itemColor(8).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingTrackColor", itemColor(9).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingSizeColor", itemColor(10).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingRatingColor", itemColor(11).ToArgb.ToString)
            settingsLib.SetSetting("Export Listing", "ListingPlaycountColor", itemColor(12).ToArgb.ToString)

            ' Reached only when every font and color write has finished without an exception.
            Return (True)
        Catch ex As Exception
            ' The error is shown to the user and False is returned, so callers skip closing the
            ' dialog or building the preview.
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return (False)
        End Try

    End Function

End Class
