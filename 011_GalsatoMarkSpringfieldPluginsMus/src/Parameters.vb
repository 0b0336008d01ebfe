' Collects music-listing export options in a dialog and writes the rows of SongTable to a file as
' static HTML, collapsible HTML, CSV or plain text. The constructor restores the last choices from
' SettingsDB. The OK handler turns the checked element labels into include flags and a sort order,
' fills blank genre, artist and album values with placeholders, opens one StreamWriter and hands
' it to the exporter for the checked format. The HTML exporters first reload title, colours and
' fonts from SettingsDB. Settings are saved back only after the chosen exporter returns, and the
' caller must set SongTable before the style editor or OK button is used.
Imports System.Data
Imports System.Text
Imports System.IO
Imports System.Drawing
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' The form keeps state that its handlers share: the include flags and sort order set by the OK
''' button, the sorted rows and open writer used by the exporters, and style values loaded just
''' before HTML output. Only btnOK_Click resets the flags, the sort and the row array, at the start
''' of each export.
''' </summary>
Public Class Parameters
    Inherits System.Windows.Forms.Form

    ' Localized text
    Private textRes As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Plugins.MusicListingPlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly)

    ' General Objects
    Private destination As String

    ' Properties
    ' Export Elements Parameters
    Public includeGenre As Boolean
    ''' <summary>
    ''' These flags are cleared and set again from the checked list on every OK click. Every
    ''' exporter reads them to decide which headings, summary rows and columns to write, so they
    ''' must be set before ExportStaticHTML or ExportDynamicHTML is called from outside.
    ''' </summary>
    Public includeArtist As Boolean
    Public includeAlbum As Boolean
    Public includeTrack As Boolean
    Public includeTitle As Boolean
    Public includeYear As Boolean
    Public includeBitrate As Boolean
    Public includeSize As Boolean
    Public includeRating As Boolean
    Public includePlaycount As Boolean
    ' General working objects
    Private sort As String
    ''' <summary>
    ''' Rows sorted by btnOK_Click. ExportText and ExportCSV read this field directly, while the
    ''' HTML exporters receive the same array as a parameter.
    ''' </summary>
    Private drArray As Data.DataRow()
    ' Export File parameters
    Private sw As StreamWriter
    ' Style objects (and defaults)
    Private title As String
    ''' <summary>
    ''' These initial values are only fallbacks. GetHTMLFontStyles passes each current value to
    ''' SettingsDB as the default, so a setting that was never stored keeps the value assigned here.
    ''' </summary>
    Private backgroundColor As System.Drawing.Color = System.Drawing.Color.White
    Private titleFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 12, FontStyle.Regular)
    Private subtitleFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 6, FontStyle.Regular)
    Private genreFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private artistFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private albumFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private songFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private yearFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private bitrateFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private trackFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private sizeFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private ratingFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private playcountFont As System.Drawing.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
    Private titleColor As System.Drawing.Color = Color.Black
    Private subtitleColor As System.Drawing.Color = Color.Black
    Private genreColor As System.Drawing.Color = Color.Navy
    Private artistColor As System.Drawing.Color = Color.Maroon
    Private albumColor As System.Drawing.Color = Color.Green
    Private songColor As System.Drawing.Color = Color.Black
    Private yearColor As System.Drawing.Color = Color.Maroon
    Private bitrateColor As System.Drawing.Color = Color.Maroon
    Private trackColor As System.Drawing.Color = Color.Maroon
    Private sizeColor As System.Drawing.Color = Color.Maroon
    Private ratingColor As System.Drawing.Color = Color.Maroon
    Private playcountColor As System.Drawing.Color = Color.Maroon

    ''' <summary>
    ''' InitializeComponent must run first because AfterInitialize fills and checks controls that it
    ''' creates.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Win Form Designer
        InitializeComponent()

        ' Runs any local initialization code
        AfterInitialize()
    End Sub

#Region " General Methods "

    ''' <summary>
    ''' Source of all exported rows. btnOK_Click writes placeholder text into its rows, and the HTML
    ''' exporters clone its schema to count genres, artists and albums.
    ''' </summary>
    Private _SongTable As DataTable
    Public Property SongTable() As DataTable
        Get
            Return _SongTable
        End Get
        Set(ByVal Value As DataTable)
            _SongTable = Value
        End Set
    End Property

    ''' <summary>
    ''' Items are added in a fixed order of ten, and SaveSettings reads the checks back by position
    ''' 0 to 9, so the two lists must stay in the same order. Stored flags are the strings written
    ''' by Boolean.ToString, which Convert.ToBoolean reads back without regard to case.
    ''' </summary>
    Private Sub AfterInitialize()
        ' Loads the last settings of the user and updates the dialogs controls with them

        ' Load settings from the DB, using defaults if they don't exist
        Dim oDB As New SettingsDB

        ' Export elements parameters
        Dim intIndex As Integer
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_GENRE"))
        ' GetSetting receives a default for each key; every element defaults to "true", so on a
        ' first run all ten are checked.
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeGenre", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_ARTIST"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeArtist", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_ALBUM"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeAlbum", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_TRACK"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeTrack", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_TITLE"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeTitle", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_YEAR"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeYear", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_BITRATE"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeBitrate", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_SIZE"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeSize", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_RATING"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludeRating", "true")))
        intIndex = clbElements.Items.Add(textRes.GetString("TXT_PLAYCOUNT"))
        clbElements.SetItemChecked(intIndex, Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingIncludePlaycount", "true")))

        ' Export file parameters
        txtDestination.Text = oDB.GetSetting("Export Listing", "ListingDestinationPath", "")
        ' Because the destination is filled first, each CheckedChanged handler fired by these
        ' assignments rewrites its extension when its button becomes checked. The stored path
        ' therefore ends up with the extension of the last format restored as checked. If no
        ' format flags are stored, only the static HTML button gets a true default.
        radFormatHTMLTree.Checked = Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingFormatDynamic", "false"))
        radFormatCSV.Checked = Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingFormatCSV", "false"))
        radFormatHTMLStatic.Checked = Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingFormatStatic", "true"))
        radFormatText.Checked = Convert.ToBoolean(oDB.GetSetting("Export Listing", "ListingFormatText", "false"))
    End Sub

    ''' <summary>
    ''' Setting DialogResult before Close lets the caller of ShowDialog see Cancel and skip any
    ''' export.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' This button will close the dialog with a cancel code to prevent the exporting of the listing

        ' Mark the dialog as cancelled
        Me.DialogResult = DialogResult.Cancel

        ' Close the dialog immediately
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each of the four handlers acts only when its button becomes checked; when a button is
    ''' unchecked its handler does nothing, so only the newly checked format sets the extension.
    ''' Both HTML formats use "html".
    ''' </summary>
    Private Sub radFormatHTMLStatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFormatHTMLStatic.CheckedChanged
        ' Changes the file extension on the destination path to the proper file type.
        If radFormatHTMLStatic.Checked Then
            ' Example: with the text "D:\out\Music.csv", checking static HTML turns it into
            ' "D:\out\Music.html".
            txtDestination.Text = ChangeExtension(txtDestination.Text, "html")
        End If
    End Sub

    Private Sub radFormatHTMLTree_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFormatHTMLTree.CheckedChanged
        ' Changes the file extension on the destination path to the proper file type.
        If radFormatHTMLTree.Checked Then
            txtDestination.Text = ChangeExtension(txtDestination.Text, "html")
        End If
    End Sub

    Private Sub radFormatCSV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFormatCSV.CheckedChanged
        ' Changes the file extension on the destination path to the proper file type.
        If radFormatCSV.Checked Then
            txtDestination.Text = ChangeExtension(txtDestination.Text, "csv")
        End If
    End Sub

    Private Sub radFormatText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFormatText.CheckedChanged
        ' Changes the file extension on the destination path to the proper file type.
        If radFormatText.Checked Then
            txtDestination.Text = ChangeExtension(txtDestination.Text, "txt")
        End If
    End Sub

    ''' <summary>
    ''' Only the text after the last dot is replaced, and only when that part, dot included, has at
    ''' most five characters, so extensions of one to four characters are swapped. Example:
    ''' "C:\music\list.csv" has its dot at index 13, strExt is ".csv" (4 characters), giving
    ''' "C:\music\list.html". A name with no dot, or with its only dot at index 0, comes back
    ''' unchanged, as does "list.backup", since ".backup" has 7 characters.
    ''' </summary>
    Private Function ChangeExtension(ByVal FileName As String, ByVal NewExtension As String) As String
        ' Swaps extensions if they are of any practical size (3 or 4 letters)
        Dim nIndex As Integer
        Dim strFull As String
        Dim strExt As String

        strFull = FileName
        nIndex = strFull.LastIndexOf(".")
        If nIndex > 0 Then
            strExt = strFull.Substring(nIndex)
            If strExt.Length <= 5 Then
                strFull = strFull.Substring(0, nIndex) & "." & NewExtension
            End If
        End If
        Return strFull
    End Function

    ''' <summary>
    ''' The dialog opens at the current text, which may be a full file path rather than a folder.
    ''' When the user confirms, the chosen folder replaces the text and a resource file name with
    ''' the extension of the checked format is appended; the tree format uses its own file name. If
    ''' no format button is checked, nothing is appended.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Shows the common dialog for selecting a folder/directory

        ' Set up the options of the dialog
        dlgBrowse.Description = textRes.GetString("MSG_SELECT_DIR")
        dlgBrowse.SelectedPath = txtDestination.Text.Trim

        ' Show the dialog
        If dlgBrowse.ShowDialog <> DialogResult.Cancel Then
            txtDestination.Text = dlgBrowse.SelectedPath
            If radFormatText.Checked Then txtDestination.Text &= "\" & textRes.GetString("FIL_MUSIC_LISTING") & ".txt"
            If radFormatCSV.Checked Then txtDestination.Text &= "\" & textRes.GetString("FIL_MUSIC_LISTING") & ".csv"
            If radFormatHTMLStatic.Checked Then txtDestination.Text &= "\" & textRes.GetString("FIL_MUSIC_LISTING") & ".html"
            If radFormatHTMLTree.Checked Then txtDestination.Text &= "\" & textRes.GetString("FIL_MUSIC_LISTING_TREE") & ".html"
        End If
    End Sub

    ''' <summary>
    ''' Sorting by genre, artist, album, track and title gives the editor sample rows grouped as
    ''' they would be in a listing sorted that way.
    ''' </summary>
    Private Sub btnStyleEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStyleEditor.Click
        ' Shows the style editor in order for the user to modify the style of the exported listing

        Dim dr As DataRow() = SongTable.Select("", "genre, artist, album, track, title")
        Dim sed As StyleEditor
        Dim len As Integer
        Dim arrSamples As DataRow()

        ' We need several sample entries in order to see what will change.  We take 40 -- number chosen by trial and error on a small screen (800x600)
        len = dr.Length
        ' At most the first 40 sorted rows are copied. With an empty table len is 0, and ReDim
        ' arrSamples(-1) creates a zero-length array, so the editor still opens, with no samples.
        If len > 40 Then len = 40
        ReDim arrSamples(len - 1)
        For i As Integer = 0 To len - 1
            arrSamples(i) = dr(i)
        Next

        ' Open the dialog for modal editing
        sed = New StyleEditor(arrSamples)
        ' Modal, with this form as owner. Nothing is read back from the editor here; the HTML
        ' exporters take their styles from SettingsDB through GetHTMLFontStyles.
        sed.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Runs only when a destination is entered and at least one element is checked; otherwise a
    ''' message names what is missing and the dialog stays open. The sequence is: rebuild the
    ''' include flags, build the sort, select and patch the rows, open the file, run one exporter,
    ''' close the file, save settings and report completion.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Tries to do the actual job of creating the listing
        Dim value As String                 ' Text value of the checked item
        Dim curCol As String                ' Current column
        Dim ex As Exception                 ' Any exceptions that occur
        Dim i As Integer
        Dim dr As DataRow()

        ' Verify the user has actually entered information to use
        If txtDestination.Text.Trim.Length > 0 Then

            If clbElements.CheckedItems.Count > 0 Then

                ' Exceptions caught here come from Select (for example a sort label that is not a
                ' SongTable column), from opening the file or from the settings store. The
                ' exporters catch their own errors, so a failure inside one of them still returns
                ' here, and the file is then closed and the settings saved.
                Try
                    ' Save the options and load the variables needed for exporting
                    destination = txtDestination.Text.Trim
                    ' All flags are cleared first so that an element unchecked since the previous
                    ' click is left out of this export.
                    includeGenre = False
                    includeArtist = False
                    includeAlbum = False
                    includeTrack = False
                    includeTitle = False
                    includeYear = False
                    includeBitrate = False
                    includeSize = False
                    includeRating = False
                    includePlaycount = False

                    ' Grab the elements to sort the listing
                    sort = ""
                    ' CheckedItems lists items in list order, so the sort follows genre, artist,
                    ' album, track and so on, whatever order they were checked in. Each label is
                    ' appended as a sort column: with the genre and album labels checked, the
                    ' string becomes ", <genre label>, <album label>".
                    For Each value In clbElements.CheckedItems
                        sort &= ", " & value
                        curCol = value
                        ' Each label is compared with the same resource strings used to fill the
                        ' list, so each checked item sets exactly the flag for its element.
                        If curCol = textRes.GetString("TXT_GENRE") Then
                            includeGenre = True
                        ElseIf curCol = textRes.GetString("TXT_ARTIST") Then
                            includeArtist = True
                        ElseIf curCol = textRes.GetString("TXT_ALBUM") Then
                            includeAlbum = True
                        ElseIf curCol = textRes.GetString("TXT_TRACK") Then
                            includeTrack = True
                        ElseIf curCol = textRes.GetString("TXT_TITLE") Then
                            includeTitle = True
                        ElseIf curCol = textRes.GetString("TXT_YEAR") Then
                            includeYear = True
                        ElseIf curCol = textRes.GetString("TXT_BITRATE") Then
                            includeBitrate = True
                        ElseIf curCol = textRes.GetString("TXT_SIZE") Then
                            includeSize = True
                        ElseIf curCol = textRes.GetString("TXT_RATING") Then
                            includeRating = True
                        ElseIf curCol = textRes.GetString("TXT_PLAYCOUNT") Then
                            includePlaycount = True
                        End If
                    Next
                    ' Drops the leading comma left by the first append. At least one item is
                    ' checked, so sort is never empty here; a leading space remains before the
                    ' first column name.
                    sort = sort.Substring(1)

                    ' Get the data in the proper order
                    drArray = SongTable.Select("", sort)

                    ' Do some formatting to account for "empty" rows and placeholders in the listing.
                    Dim drTrack As DataRow
                    ' DataTable.Select returns the table's own rows, not copies, so these
                    ' placeholders are written into SongTable and stay there after the export.
                    ' Filling blank values also keeps the exporters' change detection from
                    ' treating an empty value like the Nothing start state. Example: an artist of
                    ' "  " becomes "[" plus TXT_NO_ELEMENT formatted with the artist label plus
                    ' "]".
                    For Each drTrack In drArray
                        If drTrack("genre").ToString.Trim.Length = 0 Then
                            drTrack("genre") = "[" & String.Format(textRes.GetString("TXT_NO_ELEMENT"), textRes.GetString("TXT_GENRE")) & "]"
                        End If
                        If drTrack("artist").ToString.Trim.Length = 0 Then
                            drTrack("artist") = "[" & String.Format(textRes.GetString("TXT_NO_ELEMENT"), textRes.GetString("TXT_ARTIST")) & "]"
                        End If
                        If drTrack("album").ToString.Trim.Length = 0 Then
                            drTrack("album") = "[" & String.Format(textRes.GetString("TXT_NO_ELEMENT"), textRes.GetString("TXT_ALBUM")) & "]"
                        End If
                    Next

                    ' OK to open/create the file
                    sw = New StreamWriter(destination, False, System.Text.Encoding.Default)

                    ' The writer replaces any existing file and uses the system default encoding.
                    ' Formats are tested in the order CSV, static, tree; anything else, including
                    ' no checked button, falls through to plain text. The CSV and text exporters
                    ' use the sw and drArray fields, and the HTML ones receive them as arguments.
                    If radFormatCSV.Checked Then
                        ExportCSV()
                    ElseIf radFormatHTMLStatic.Checked Then
                        ExportStaticHTML(sw, drArray)
                    ElseIf radFormatHTMLTree.Checked Then
                        ExportDynamicHTML(sw, drArray)
                    Else
                        ExportText()
                    End If
                    ' Closing flushes buffered output. SaveSettings follows, so choices are stored
                    ' only when the export path reaches this point without an exception.
                    sw.Close()
                    SaveSettings()
                    MessageBox.Show(textRes.GetString("MSG_EXPORT_COMPLETE"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex
                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try

            Else
                ' Didn't check elements to sort, can't continue
                MessageBox.Show(textRes.GetString("MSG_NO_CHECKED"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            ' Didn't select a destination folder, can't continue
            MessageBox.Show(textRes.GetString("MSG_SELECT_FOLDER"), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub

    ''' <summary>
    ''' Writes a single HTML table: title and date, summary counts, then, for each row, optional
    ''' genre, artist and album heading rows followed by one detail row. data must already be sorted
    ''' so that equal genres, artists and albums sit next to each other, because a heading is
    ''' written whenever a value differs from the previous row's. The include flags and SongTable
    ''' are read from the form.
    ''' </summary>
    Public Sub ExportStaticHTML(ByVal sw As StreamWriter, ByVal data As DataRow())
        ' Exports a list of songs in an HTML table
        Try
            ' Loads title, colours and fonts from SettingsDB before any CSS is written. A stored
            ' font that cannot be read throws here, and the catch at the end reports it and stops
            ' this export.
            GetHTMLFontStyles()
            Dim album As String                     ' Album, artist, genre of the current row
            Dim artist As String
            Dim genre As String
            Dim curAlbum As String                  ' Current album, genre, artist
            Dim curArtist As String
            Dim curGenre As String
            Dim albumCount As Integer               ' Number of albums, genres, artists present
            Dim artistCount As Integer
            Dim genreCount As Integer
            Dim totalSize As Double                 ' Size of all the files present in KB

            ' Initialize the counters to get some totals for the summary
            albumCount = 0
            artistCount = 0
            genreCount = 0
            totalSize = 0.0#

            ' Set the default for the default album, genre, artist
            curAlbum = Nothing
            curArtist = Nothing
            curGenre = Nothing

            ' Get summary information
            If Not SongTable Is Nothing Then
                ' Provides a secondary table so as not to affect the original in-memory table in case a sort needs to be done again
                ' (since this one might be sorted by file, not by content)
                Dim tblSongs As DataTable = SongTable.Clone
                ' Clone copies only the schema, so each row of data is added to the copy as a new
                ' row built from its values; sorting the copy leaves the caller's array and order
                ' untouched.
                For Each srcRow As DataRow In data
                    tblSongs.Rows.Add(srcRow.ItemArray)
                Next

                ' Get the album count and the total size in KB from the selected rows only
                Dim drArray As DataRow() = tblSongs.Select("", "album")
                ' Distinct values are counted by sorting on the column and counting each change
                ' from the previous row. Example: albums A, A, B, B, C give 3. curAlbum starts as
                ' Nothing, which VB compares equal to an empty string, so the first row is counted
                ' unless its album is empty; btnOK_Click's placeholders keep it from being blank.
                For Each dr As DataRow In drArray
                    If dr.Item("album").ToString <> curAlbum Then
                        curAlbum = dr.Item("album").ToString
                        albumCount += 1
                    End If
                    totalSize += Convert.ToDouble(dr.Item("size"))
                Next
                ' Example: sizes of 3,000,000 and 2,242,880 sum to 5,242,880, which divided by
                ' 1024 gives 5,120 KB.
                totalSize = totalSize / 1024.0#

                ' Artist count
                drArray = tblSongs.Select("", "artist")
                curAlbum = Nothing          ' Re-use the album variable to count the artists
                For Each dr As DataRow In drArray
                    If dr.Item("artist").ToString <> curAlbum Then
                        curAlbum = dr.Item("artist").ToString
                        artistCount += 1
                    End If
                Next

                ' Genre count
                drArray = tblSongs.Select("", "genre")
                curAlbum = Nothing          ' Re-use the album variable to count the genres
                For Each dr As DataRow In drArray
                    If dr.Item("genre").ToString <> curAlbum Then
                        curAlbum = dr.Item("genre").ToString
                        genreCount += 1
                    End If
                Next
            End If

            ' HTML Header and styles
            sw.WriteLine("<html>")
            sw.WriteLine("<head>")
            sw.WriteLine("    <title>" & title & "</title>")
            sw.WriteLine("    <style type=""text/css"">")
            sw.WriteLine("        TD.subtitle { ")
            sw.WriteLine("            " & convertFontToCSS(subtitleFont, subtitleColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.genre {")
            sw.WriteLine("            " & convertFontToCSS(genreFont, genreColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.artist { ")
            sw.WriteLine("            " & convertFontToCSS(artistFont, artistColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.album {")
            sw.WriteLine("            " & convertFontToCSS(albumFont, albumColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.song {")
            sw.WriteLine("            " & convertFontToCSS(songFont, songColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.title {")
            sw.WriteLine("            " & convertFontToCSS(titleFont, titleColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.year { ")
            sw.WriteLine("            " & convertFontToCSS(yearFont, yearColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.bitrate { ")
            sw.WriteLine("            " & convertFontToCSS(bitrateFont, bitrateColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.tracknum { ")
            sw.WriteLine("            " & convertFontToCSS(trackFont, trackColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.size { ")
            sw.WriteLine("            " & convertFontToCSS(sizeFont, sizeColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.rating { ")
            sw.WriteLine("            " & convertFontToCSS(ratingFont, ratingColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.playcount { ")
            sw.WriteLine("            " & convertFontToCSS(playcountFont, playcountColor))
            sw.WriteLine("            }")
            sw.WriteLine("    </style>")
            sw.WriteLine("</head>")
            ' GetHTMLFontStyles rebuilt backgroundColor with FromArgb, so ColorTranslator.ToHtml
            ' renders it as a hex value; opaque white becomes #FFFFFF.
            sw.WriteLine("<body bgcolor=""" & System.Drawing.ColorTranslator.ToHtml(backgroundColor) & """>")

            ' HTML Body with the whole records loaded
            sw.WriteLine("<table border=0 cellspacing=0 cellpadding=0>")

            ' Summary of the listing
            sw.WriteLine("    <tr>")
            sw.WriteLine("        <td colspan=8 align=center class=title>" & title & "</td>")
            sw.WriteLine("    </tr>")
            sw.WriteLine("    <tr>")
            ' This date line uses a fixed English prefix, while the tree export uses
            ' TXT_LISTING_CREATED; the date is the long date format of the current culture.
            sw.WriteLine("        <td class=subtitle colspan=8 align=center>Listing Created: " & DateTime.Today.ToLongDateString & "</td>")
            sw.WriteLine("    </tr>")
            sw.WriteLine("    <tr><td>&nbsp;</td></tr>")

            ' Object counts and data size
            sw.WriteLine("    <tr>")
            sw.WriteLine("        <td colspan=8>")
            sw.WriteLine("            <table border=0 cellspacing=0 cellpadding=0>")
            ' Only levels that are included get a count row. The song count is data.Length and is
            ' always written, as is the total size formatted "#,##0"; for example, 5120.4 shows as
            ' "5,120".
            If includeGenre Then
                sw.WriteLine("                <tr>")
                sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_GENRE")) & " &nbsp;</td>")
                sw.WriteLine("                    <td class=subtitle align=left>" & genreCount.ToString & "</td>")
                sw.WriteLine("                </tr>")
            End If
            If includeArtist Then
                sw.WriteLine("                <tr>")
                sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_ARTIST")) & " &nbsp;</td>")
                sw.WriteLine("                    <td class=subtitle align=left>" & artistCount.ToString & "</td>")
                sw.WriteLine("                </tr>")
            End If
            If includeAlbum Then
                sw.WriteLine("                <tr>")
                sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_ALBUM")) & " &nbsp;</td>")
                sw.WriteLine("                    <td class=subtitle align=left>" & albumCount.ToString & "</td>")
                sw.WriteLine("                </tr>")
            End If
            sw.WriteLine("                <tr>")
            sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_SONG")) & " &nbsp;</td>")
            sw.WriteLine("                    <td class=subtitle align=left>" & (data.Length).ToString & "</td>")
            sw.WriteLine("                </tr>")
            sw.WriteLine("                <tr>")
            sw.WriteLine("                    <td class=subtitle align=left>" & textRes.GetString("TXT_TOTAL_SIZE") & " &nbsp;</td>")
            sw.WriteLine("                    <td class=subtitle align=left>" & totalSize.ToString("#,##0") & " KB</td>")
            sw.WriteLine("                </tr>")
            sw.WriteLine("            </table>")
            sw.WriteLine("        </td>")
            sw.WriteLine("    </tr>")
            sw.WriteLine("    <tr><td colspan=8><hr></td></tr>")

            ' Data load start
            curGenre = Nothing
            curArtist = Nothing
            curAlbum = Nothing
            ' totalSize is reused for each row's own size in KB, because the summary total has
            ' already been written.
            For Each dr As DataRow In data
                genre = dr.Item("genre").ToString
                artist = dr.Item("artist").ToString
                album = dr.Item("album").ToString
                totalSize = Convert.ToDouble(dr.Item("size").ToString)
                totalSize = totalSize / 1024.0#

                ' Use the rating to show as either empty stars or stars with a value in it.  Convert the 100-point scale to a five point scale
                Dim intRating As Integer = Convert.ToInt32(dr.Item("rating")) / 20

                ' Show each category if needed.
                If includeGenre Then
                    ' A new genre resets curArtist and curAlbum, so the artist and album headings
                    ' repeat under each genre even when the names match those under the previous
                    ' genre.
                    If genre <> curGenre Then
                        curGenre = genre
                        curArtist = Nothing
                        curAlbum = Nothing
                        sw.WriteLine("    <tr>")
                        ' Genre headings have a rule under the name, while artist and album
                        ' headings are plain rows.
                        sw.WriteLine("        <td class=genre colspan=8>" & FormatForHTML(genre) & "<br><hr></td>")
                        sw.WriteLine("    </tr>")
                    End If
                End If
                If includeArtist Then
                    ' The artist heading is also repeated whenever the album changes, so with
                    ' albums included every album gets its artist line above it. Example: rows (X,
                    ' A1) then (X, A2) write X, A1, X, A2.
                    If artist <> curArtist OrElse (includeAlbum AndAlso album <> curAlbum) Then
                        curArtist = artist
                        curAlbum = Nothing
                        sw.WriteLine("    <tr>")
                        sw.WriteLine("        <td class=artist colspan=8>" & FormatForHTML(artist) & "</td>")
                        sw.WriteLine("    </tr>")
                    End If
                End If
                If includeAlbum Then
                    ' The artist block above clears curAlbum, so a new artist always gets its album
                    ' header, even when two artists share an album name.
                    If album <> curAlbum OrElse (includeArtist AndAlso artist <> curArtist) Then
                        curAlbum = album
                        sw.WriteLine("    <tr>")
                        sw.WriteLine("        <td class=album colspan=8>" & FormatForHTML(album) & "</td>")
                        sw.WriteLine("    </tr>")
                    End If
                End If
                ' A detail row is written only if at least one per-song column is included, and
                ' its spacer cell indents it under the headings. Heading cells span 8 columns: the
                ' spacer plus up to seven detail cells.
                If includeTrack OrElse includeTitle OrElse includeYear OrElse includeBitrate OrElse includeSize OrElse includeRating OrElse includePlaycount Then
                    sw.WriteLine("    <tr>")
                    sw.WriteLine("        <td width=20>&nbsp;</td>")
                    ' Track is padded to two digits, so 7 becomes "07". Year uses the format "#",
                    ' so a year of 0 prints as nothing.
                    If includeTrack Then sw.WriteLine("        <td class=tracknum>&nbsp;" & Convert.ToInt16(dr.Item("track")).ToString("00") & "</td>")
                    If includeTitle Then sw.WriteLine("        <td class=song>&nbsp;&nbsp;" & FormatForHTML(dr.Item("title").ToString) & "</td>")
                    If includeYear Then sw.WriteLine("        <td class=year>&nbsp;&nbsp;" & Convert.ToInt32(dr.Item("year")).ToString("#") & "</td>")
                    If includeBitrate Then sw.WriteLine("        <td class=bitrate>&nbsp;&nbsp;" & dr.Item("bitrate").ToString() & " kbps</td>")
                    ' totalSize here is this row's size in KB; "#,###,##0" rounds to whole KB, so
                    ' 3,912.6 shows as "3,913".
                    If includeSize Then sw.WriteLine("        <td class=size>&nbsp;&nbsp;" & totalSize.ToString("#,###,##0") & " KB</td>")
                    ' intRating is the 0 to 100 rating divided by 20. The result is a Double that
                    ' VB rounds to the nearest even integer when it is stored as Integer: 100
                    ' gives 5 stars, 60 gives 3, 70 (3.5) gives 4 and 50 (2.5) gives 2.
                    If includeRating Then sw.WriteLine("        <td class=rating>&nbsp;&nbsp;" & (New String("*"c, intRating)) & "</td>")
                    If includePlaycount Then sw.WriteLine("        <td class=playcount>&nbsp;&nbsp;played: " & dr.Item("playcount").ToString & "</td>")
                    sw.WriteLine("    </tr>")
                End If
            Next
            sw.WriteLine("</table>")
            sw.WriteLine("</body>")
            sw.WriteLine("</html>")

        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the same summary as the static export, then nests one table per genre (lvl 1), artist
    ''' (lvl 2) and album (lvl 3), with tracks in a lvl 4 table inside each album. Each heading cell
    ''' is left open so that its children nest inside it. The cur variables also mark which levels
    ''' are open, and a small script lets a click on a heading toggle the nearest deeper level.
    ''' </summary>
    Public Sub ExportDynamicHTML(ByVal sw As StreamWriter, ByVal data As DataRow())
        ' Exports a list of songs with expandable/collapsible folders
        Try
            GetHTMLFontStyles()

            Dim album As String                     ' Album, artist, genre of the current row
            Dim artist As String
            Dim genre As String
            Dim curAlbum As String                  ' Current album, genre, artist
            Dim curArtist As String
            Dim curGenre As String
            Dim albumCount As Integer               ' Number of albums, genres, artists present
            Dim artistCount As Integer
            Dim genreCount As Integer
            Dim totalSize As Double                 ' Size of all the files present in KB

            ' Initialize the counters to get some totals for the summary
            albumCount = 0
            artistCount = 0
            genreCount = 0
            totalSize = 0.0#

            ' Set the default for the current album, genre, artist
            curAlbum = Nothing
            curArtist = Nothing

            ' Get summary information
            ' Provides a secondary table so as not to affect the original
            Dim tblSongs As DataTable = SongTable.Clone
            ' Counts are made as in ExportStaticHTML: the clone is sorted by each column, and
            ' changes between neighbouring rows are counted.
            For Each srcRow As DataRow In data
                tblSongs.Rows.Add(srcRow.ItemArray)
            Next

            ' Get the album count and the total size in KB from the selected rows only
            Dim drArray As DataRow() = tblSongs.Select("", "album")
            For Each dr As DataRow In drArray
                If dr.Item("album").ToString <> curAlbum Then
                    curAlbum = dr.Item("album").ToString
                    albumCount += 1
                End If
                totalSize += Convert.ToDouble(dr.Item("size"))
            Next
            totalSize = totalSize / 1024.0#

            ' Artist count
            drArray = tblSongs.Select("", "artist")
            curAlbum = Nothing          ' Re-use the album variable to count the artists
            For Each dr As DataRow In drArray
                If dr.Item("artist").ToString <> curAlbum Then
                    curAlbum = dr.Item("artist").ToString
                    artistCount += 1
                End If
            Next

            ' Genre count
            drArray = tblSongs.Select("", "genre")
            curAlbum = Nothing          ' Re-use the album variable to count the genres
            For Each dr As DataRow In drArray
                If dr.Item("genre").ToString <> curAlbum Then
                    curAlbum = dr.Item("genre").ToString
                    genreCount += 1
                End If
            Next

            ' HTML Header and styles
            sw.WriteLine("<html>")
            sw.WriteLine("<head>")
            sw.WriteLine("    <title>" & title & "</title>")
            sw.WriteLine("    <style type=""text/css"">")
            sw.WriteLine("        TD.subtitle { ")
            sw.WriteLine("            " & convertFontToCSS(subtitleFont, subtitleColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.genre {")
            sw.WriteLine("            " & convertFontToCSS(genreFont, genreColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.artist { ")
            sw.WriteLine("            " & convertFontToCSS(artistFont, artistColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.album {")
            sw.WriteLine("            " & convertFontToCSS(albumFont, albumColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.song {")
            sw.WriteLine("            " & convertFontToCSS(songFont, songColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.title {")
            sw.WriteLine("            " & convertFontToCSS(titleFont, titleColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.year { ")
            sw.WriteLine("            " & convertFontToCSS(yearFont, yearColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.bitrate { ")
            sw.WriteLine("            " & convertFontToCSS(bitrateFont, bitrateColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.tracknum { ")
            sw.WriteLine("            " & convertFontToCSS(trackFont, trackColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.size { ")
            sw.WriteLine("            " & convertFontToCSS(sizeFont, sizeColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.rating { ")
            sw.WriteLine("            " & convertFontToCSS(ratingFont, ratingColor))
            sw.WriteLine("            }")
            sw.WriteLine("        TD.playcount { ")
            sw.WriteLine("            " & convertFontToCSS(playcountFont, playcountColor))
            sw.WriteLine("            }")
            sw.WriteLine("    </style>")

            ' Dynamic tree script
            sw.WriteLine("<SCRIPT>")
            ' The generated script reads the lvl attribute of the clicked element, then searches
            ' the tables inside it for the next level, moving one level deeper at a time up to
            ' level 4 until it finds any. Every table found at that level is toggled between none
            ' and block. Example: with artists excluded, a click on a genre cell finds no lvl 2
            ' tables and toggles the lvl 3 album tables. An element without lvl gives NaN, so the
            ' loop does not run.
            sw.WriteLine("function fnGetTags(evt){")
            sw.WriteLine("    var oWorkItem=evt.target || evt.srcElement;")
            sw.WriteLine("    var aReturn=oWorkItem.getElementsByTagName(""table"");")
            sw.WriteLine(vbTab & "  var thisLvl = oWorkItem.getAttribute(""lvl"");")
            sw.WriteLine(vbTab & "  var nextLvl = parseInt(thisLvl) + 1;")
            sw.WriteLine("    var foundLevel = false;")
            sw.WriteLine("    for (var nl = nextLvl; nl < 5; nl++) ")
            sw.WriteLine("    {")
            sw.WriteLine(vbTab & "      for (var i =0;i<aReturn.length;i++) ")
            sw.WriteLine(vbTab & "      {")
            sw.WriteLine("            if (aReturn[i].getAttribute(""lvl"") == nl)")
            sw.WriteLine("            {")
            sw.WriteLine("                aReturn[i].style.display == 'none' ? aReturn[i].style.display = 'block': aReturn[i].style.display = 'none';")
            sw.WriteLine("                foundLevel = true;")
            sw.WriteLine("            }")
            sw.WriteLine("        }")
            sw.WriteLine("        if (foundLevel) break;")
            sw.WriteLine("    }")
            sw.WriteLine("}")
            ' expandAll shows every table in the page. contractAll hides only tables whose lvl is
            ' above 1; tables without lvl compare false and stay visible, as do the genre tables.
            sw.WriteLine("function expandAll()")
            sw.WriteLine("{")
            sw.WriteLine("    var aReturn=document.getElementsByTagName(""table"");")
            sw.WriteLine("    for (var i =0;i<aReturn.length;i++) ")
            sw.WriteLine("    {")
            sw.WriteLine("        aReturn[i].style.display = 'block';")
            sw.WriteLine("    }")
            sw.WriteLine("}")
            sw.WriteLine("function contractAll() ")
            sw.WriteLine("{")
            sw.WriteLine("    var aReturn=document.getElementsByTagName(""table"");")
            sw.WriteLine("    for (var i =0;i<aReturn.length;i++) ")
            sw.WriteLine("    {")
            sw.WriteLine("        if (aReturn[i].getAttribute(""lvl"") > 1)")
            sw.WriteLine("            aReturn[i].style.display = 'none';")
            sw.WriteLine("    }")
            sw.WriteLine("}")
            sw.WriteLine("</SCRIPT>")
            sw.WriteLine("</head>")
            sw.WriteLine("<body bgcolor=""" & System.Drawing.ColorTranslator.ToHtml(backgroundColor) & """>")

            sw.WriteLine("<table border=0 cellspacing=0 cellpadding=0>")

            ' Summary of the listing
            sw.WriteLine("    <tr>")
            sw.WriteLine("        <td align=center class=title>" & title & "</td>")
            sw.WriteLine("    </tr>")
            sw.WriteLine("    <tr>")
            sw.WriteLine("        <td class=subtitle align=center>" & textRes.GetString("TXT_LISTING_CREATED") & " " & DateTime.Today.ToLongDateString & "</td>")
            sw.WriteLine("    </tr>")
            sw.WriteLine("    <tr><td>&nbsp;</td></tr>")

            ' Object counts and data size
            sw.WriteLine("    <tr>")
            sw.WriteLine("        <td colspan=8>")
            sw.WriteLine("            <table border=0 cellspacing=0 cellpadding=0>")
            If includeGenre Then
                sw.WriteLine("                <tr>")
                sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_GENRE")) & " &nbsp;</td>")
                sw.WriteLine("                    <td class=subtitle align=left>" & genreCount.ToString & "</td>")
                sw.WriteLine("                </tr>")
            End If
            If includeArtist Then
                sw.WriteLine("                <tr>")
                sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_ARTIST")) & " &nbsp;</td>")
                sw.WriteLine("                    <td class=subtitle align=left>" & artistCount.ToString & "</td>")
                sw.WriteLine("                </tr>")
            End If
            If includeAlbum Then
                sw.WriteLine("                <tr>")
                sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_ALBUM")) & " &nbsp;</td>")
                sw.WriteLine("                    <td class=subtitle align=left>" & albumCount.ToString & "</td>")
                sw.WriteLine("                </tr>")
            End If
            sw.WriteLine("                <tr>")
            sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_SONG")) & " &nbsp;</td>")
            sw.WriteLine("                    <td class=subtitle align=left>" & (data.Length).ToString & "</td>")
            sw.WriteLine("                </tr>")
            sw.WriteLine("                <tr>")
            sw.WriteLine("                    <td class=subtitle align=left>" & String.Format(textRes.GetString("TXT_TOTAL_SIZE")) & " &nbsp;</td>")
            sw.WriteLine("                    <td class=subtitle align=left>" & totalSize.ToString("#,##0") & " KB</td>")
            sw.WriteLine("                </tr>")
            sw.WriteLine("            </table>")
            sw.WriteLine("        </td>")
            sw.WriteLine("    </tr>")
            ' End of summary block

            sw.WriteLine("    <tr><td><hr></td></tr>")
            sw.WriteLine("    <tr>")
            sw.WriteLine("        <td colspan=8 class=subtitle>")
            sw.WriteLine("            <div style=""font-size: xx-small;"">")
            ' These links call the script functions through javascript: URLs; their text comes
            ' from resources.
            sw.WriteLine("                <a id=expand href=""javascript:expandAll()"">" & textRes.GetString("TXT_EXPAND_ALL") & "</a><br>")
            sw.WriteLine("                <a id=contract href=""javascript:contractAll()"">" & textRes.GetString("TXT_CONTRACT_ALL") & "</a>")
            sw.WriteLine("            </div>")
            sw.WriteLine("        </td>")
            sw.WriteLine("    </tr>")
            sw.WriteLine("    <tr><td><hr></td></tr>")
            sw.WriteLine("</table>")

            ' Load the default records, with genre, artist and album levels depending on the options in the parameters file
            ' (Normally these would be collapsed so you don't see them until you click on them....)
            ' Data load start
            sw.WriteLine("<table lvl=0 border=0 cellspacing=0 cellpadding=0 onclick=""fnGetTags(event)"">")
            sw.WriteLine("<tr>")
            sw.WriteLine("<td>")

            curGenre = Nothing
            curArtist = Nothing
            curAlbum = Nothing
            ' Every level starts hidden. The branch below makes only the first included level
            ' among genre, artist and album visible, or the track tables when none of the three is
            ' included; deeper levels stay hidden until clicked or expanded.
            Dim genreStyle As String = "display: none; cursor: default;"
            Dim artistStyle As String = "display: none; cursor: default;"
            Dim albumStyle As String = "display: none; cursor: default;"
            Dim trackStyle As String = "display: none; cursor: default;"

            ' Force the listing to be expanded to the deepest level enabled
            If includeGenre Then
                genreStyle = "display: block; cursor: default;"
            ElseIf includeArtist Then
                artistStyle = "display: block; cursor: default;"
            ElseIf includeAlbum Then
                albumStyle = "display: block; cursor: default;"
            Else
                trackStyle = "display: block; cursor: default;"
            End If

            For Each dr As DataRow In data
                genre = dr.Item("genre").ToString
                artist = dr.Item("artist").ToString
                album = dr.Item("album").ToString

                ' Use the rating to show as either empty stars or stars with a value in it.  Convert the 100-point scale to a five point scale
                Dim intRating As Integer = Convert.ToInt32(dr.Item("rating")) / 20

                ' Get the size to avoid having to calculate things more than once
                totalSize = Convert.ToDouble(dr.Item("size").ToString)
                totalSize = totalSize / 1024.0#

                ' Show the items in a FOLDER/FILES type of setup.
                If includeGenre AndAlso genre <> curGenre Then
                    ' Before a new genre opens, any open album and artist blocks are closed,
                    ' innermost first. Four lines close the lvl 4 table, the album cell and row,
                    ' and the lvl 3 table. Three more close the artist cell, row and lvl 2 table,
                    ' and then the genre block is closed. A cur value other than Nothing means
                    ' that block is still open, so nothing is closed before the first genre.
                    If includeAlbum AndAlso Not curAlbum Is Nothing Then
                        sw.WriteLine("                                    </table>")
                        sw.WriteLine("                                </td>")
                        sw.WriteLine("                            </tr>")
                        sw.WriteLine("                        </table>")
                    End If
                    If includeArtist AndAlso Not curArtist Is Nothing Then
                        sw.WriteLine("                    </td>")
                        sw.WriteLine("                </tr>")
                        sw.WriteLine("            </table>")
                    End If
                    If Not curGenre Is Nothing Then
                        sw.WriteLine("        </td>")
                        sw.WriteLine("    </tr>")
                        sw.WriteLine("</table>")
                    End If
                    ' The genre cell is left open; artist and album tables written next nest
                    ' inside it until the next genre change closes it.
                    sw.WriteLine("<table lvl=1 style=""" & genreStyle & """ border=0 cellspacing=0 cellpadding=0>")
                    sw.WriteLine("    <tr>")
                    sw.WriteLine("        <td>&nbsp;&nbsp;&nbsp;&nbsp;</td>")
                    ' The heading cell carries lvl=1 because it is usually the click target that
                    ' fnGetTags reads, while the lvl on each table is what the script searches
                    ' for.
                    sw.WriteLine("        <td class=genre lvl=1 style=""cursor:hand"">")
                    sw.WriteLine("            " & FormatForHTML(genre))
                    curGenre = genre
                    curArtist = Nothing
                    curAlbum = Nothing
                End If
                ' The same innermost-first closing applies when only the artist changes; the
                ' enclosing genre block stays open.
                If includeArtist AndAlso artist <> curArtist Then
                    If includeAlbum AndAlso Not curAlbum Is Nothing Then
                        sw.WriteLine("                                    </table>")
                        sw.WriteLine("                                </td>")
                        sw.WriteLine("                            </tr>")
                        sw.WriteLine("                        </table>")
                    End If
                    If Not curArtist Is Nothing Then
                        sw.WriteLine("                    </td>")
                        sw.WriteLine("                </tr>")
                        sw.WriteLine("            </table>")
                    End If
                    sw.WriteLine("            <table lvl=2 style=""" & artistStyle & """ border=0 cellspacing=0 cellpadding=0>")
                    sw.WriteLine("                <tr>")
                    sw.WriteLine("                    <td>&nbsp;&nbsp;&nbsp;&nbsp;</td>")
                    sw.WriteLine("                    <td class=artist lvl=2 style=""cursor:hand"">")
                    sw.WriteLine("                        " & FormatForHTML(artist))
                    curArtist = artist
                    curAlbum = Nothing
                End If
                ' Opening an album also opens its lvl 4 track table, so the detail rows that
                ' follow land inside it until the next album, artist or genre change closes it.
                If includeAlbum AndAlso album <> curAlbum Then
                    If Not curAlbum Is Nothing Then
                        sw.WriteLine("                                    </table>")
                        sw.WriteLine("                                </td>")
                        sw.WriteLine("                            </tr>")
                        sw.WriteLine("                        </table>")
                    End If
                    sw.WriteLine("                        <table lvl=3 style=""" & albumStyle & """ border=0 cellspacing=0 cellpadding=0>")
                    sw.WriteLine("                            <tr>")
                    sw.WriteLine("                                <td>&nbsp;&nbsp;&nbsp;&nbsp;</td>")
                    sw.WriteLine("                                <td class=album lvl=3 style=""cursor:hand"">")
                    sw.WriteLine("                                    " & FormatForHTML(album))
                    sw.WriteLine("                                    <table lvl=4 style=""" & trackStyle & """ border=0 cellspacing=0 cellpadding=0>")
                    curAlbum = album
                End If

                ' Detail cells carry lvl 4. A click on one makes fnGetTags start at level 5, which
                ' fails its loop test, so nothing is toggled.
                If includeTrack OrElse includeTitle OrElse includeYear OrElse includeBitrate OrElse includeSize OrElse includeRating OrElse includePlaycount Then
                    sw.WriteLine("                                        <tr>")
                    sw.WriteLine("                                            <td>&nbsp;&nbsp;&nbsp;&nbsp;</td>")
                    If includeTrack Then
                        sw.WriteLine("                                            <td class=tracknum lvl=4>")
                        sw.WriteLine("                                                " & Convert.ToInt16(dr.Item("track")).ToString("00"))
                        sw.WriteLine("                                            </td>")
                    End If
                    If includeTitle Then
                        sw.WriteLine("                                            <td class=song lvl=4>")
                        sw.WriteLine("                                                &nbsp;&nbsp;" & FormatForHTML(dr.Item("title").ToString))
                        sw.WriteLine("                                            </td>")
                    End If
                    If includeYear Then
                        sw.WriteLine("                                            <td class=year lvl=4>")
                        ' Value formats match the static export: track padded to two digits, year
                        ' 0 printed as nothing, size in whole KB and rating as 0 to 5 stars.
                        sw.WriteLine("                                                &nbsp;&nbsp;" & Convert.ToInt32(dr.Item("year")).ToString("#"))
                        sw.WriteLine("                                            </td>")
                    End If
                    If includeBitrate Then
                        sw.WriteLine("                                            <td class=bitrate lvl=4>")
                        sw.WriteLine("                                                &nbsp;&nbsp;" & dr.Item("bitrate").ToString & " kbps")
                        sw.WriteLine("                                            </td>")
                    End If
                    If includeSize Then
                        sw.WriteLine("                                            <td class=size lvl=4>")
                        sw.WriteLine("                                                &nbsp;&nbsp;" & totalSize.ToString("#,###,##0") & " KB")
                        sw.WriteLine("                                            </td>")
                    End If
                    If includeRating Then
                        sw.WriteLine("                                            <td class=rating lvl=4>")
                        sw.WriteLine("                                                &nbsp;&nbsp;" & (New String("*"c, intRating)))
                        sw.WriteLine("                                            </td>")
                    End If
                    If includePlaycount Then
                        sw.WriteLine("                                            <td class=playcount lvl=4>")
                        sw.WriteLine("                                                &nbsp;&nbsp;played: " & dr.Item("playcount").ToString)
                        sw.WriteLine("                                            </td>")
                    End If
                    sw.WriteLine("                                        </tr>")
                End If

            Next
            ' These close the outer lvl 0 cell, row and table opened before the loop.
            sw.WriteLine("</td>")
            sw.WriteLine("</tr>")
            sw.WriteLine("</table>")
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a plain-text outline from the drArray field through the shared sw writer, so
    ''' btnOK_Click must have filled both. Headings follow the same change rules as the static HTML
    ''' export, with a starred banner for each genre. Each song gets one indented line whose fields
    ''' are separated by two spaces.
    ''' </summary>
    Private Sub ExportText()
        ' Produce the document in plain text format
        Try
            Dim album As String             ' Album, artist, genre of the current row
            Dim artist As String
            Dim genre As String
            Dim totalSize As Double
            Dim curAlbum As String          ' Current album, genre, artists
            Dim curArtist As String
            Dim curGenre As String
            Dim intRating As Integer
            Dim dr As DataRow

            sw.WriteLine(textRes.GetString("TXT_MUSIC_LISTING"))
            sw.WriteLine(textRes.GetString("TXT_LISTING_CREATED") & " " & DateTime.Today.ToLongDateString)
            ' The song count is the row count of SongTable itself, not the length of drArray.
            sw.WriteLine(String.Format(textRes.GetString("TXT_ELEMENT_COUNT"), textRes.GetString("TXT_SONG")) & " " & SongTable.Rows.Count.ToString)
            ' Start listing the songs to the file
            curGenre = Nothing
            curArtist = Nothing
            curAlbum = Nothing
            For Each dr In drArray
                genre = dr.Item("genre").ToString
                artist = dr.Item("artist").ToString
                album = dr.Item("album").ToString
                totalSize = Convert.ToDouble(dr.Item("size").ToString)
                totalSize = totalSize / 1024.0#

                ' Use the rating to show as either empty stars or stars with a value in it.  Convert the 100-point scale to a five point scale
                intRating = Convert.ToInt32(dr.Item("rating")) / 20

                If includeGenre Then
                    If genre <> curGenre Then
                        curGenre = genre
                        curArtist = Nothing
                        curAlbum = Nothing
                        sw.WriteLine("")
                        ' The banner is seven stars longer than the genre name: "Rock" gives 11
                        ' stars above and below the label line.
                        sw.WriteLine(New String("*"c, genre.Length + 7))
                        sw.WriteLine(textRes.GetString("TXT_GENRE") & ": " & genre)
                        sw.WriteLine(New String("*"c, genre.Length + 7))
                    End If
                End If
                If includeArtist Then
                    ' As in the static export, a changed album also repeats the artist line, and
                    ' clearing curAlbum makes sure the album line follows it. A blank line comes
                    ' before each artist.
                    If artist <> curArtist OrElse (includeAlbum AndAlso album <> curAlbum) Then
                        curArtist = artist
                        curAlbum = Nothing
                        sw.WriteLine()
                        sw.WriteLine(artist)
                    End If
                End If
                If includeAlbum Then
                    If album <> curAlbum OrElse (includeArtist AndAlso artist <> curArtist) Then
                        curAlbum = album
                        sw.WriteLine(album)
                    End If
                End If
                If includeTrack OrElse includeTitle OrElse includeYear OrElse includeBitrate OrElse includeSize OrElse includeRating OrElse includePlaycount Then
                    sw.Write("    ")
                    ' Fields are written with Write and the line is ended by a single WriteLine,
                    ' so each song takes one line starting with four spaces. Year is written as
                    ' stored here, so 0 prints as "0", unlike in the HTML exports.
                    If includeTrack Then sw.Write(Convert.ToInt16(dr.Item("track")).ToString("00") & "  ")
                    If includeTitle Then sw.Write(dr.Item("title").ToString & "  ")
                    If includeYear Then sw.Write(dr.Item("year").ToString & "  ")
                    If includeBitrate Then sw.Write(dr.Item("bitrate").ToString & " kbps  ")
                    If includeSize Then sw.Write(totalSize.ToString("#,###,##0") & " KB  ")
                    If includeRating Then sw.Write((New String("*"c, intRating)) & "  ")
                    If includePlaycount Then sw.Write(textRes.GetString("TXT_PLAYED") & ": " & dr.Item("playcount").ToString & "  ")
                    sw.WriteLine()
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a header row and one row per song for the included columns, in the fixed order genre
    ''' through playcount, to the shared sw writer from the drArray field. Each line is built with a
    ''' leading comma, and Substring(1) removes it before writing, so at least one column must be
    ''' included.
    ''' </summary>
    Private Sub ExportCSV()
        ' Export the listing in comma separated values
        Try

            Dim strLine As StringBuilder        ' Each line that is written out
            Dim totalSize As Double             ' Total size of the song in KB
            Dim intRating As Integer
            Dim dr As DataRow
            Dim oldLine As String               ' Previous line.  Used to delete repetitions for CSVs

            strLine = New StringBuilder
            ' Headings
            If includeGenre Then strLine.Append(",""" & textRes.GetString("TXT_GENRE") & """")
            If includeArtist Then strLine.Append(",""" & textRes.GetString("TXT_ARTIST") & """")
            If includeAlbum Then strLine.Append(",""" & textRes.GetString("TXT_ALBUM") & """")
            If includeTrack Then strLine.Append(",""" & textRes.GetString("TXT_TRACK") & """")
            If includeTitle Then strLine.Append(",""" & textRes.GetString("TXT_TITLE") & """")
            If includeYear Then strLine.Append(",""" & textRes.GetString("TXT_YEAR") & """")
            If includeBitrate Then strLine.Append(",""" & textRes.GetString("TXT_BITRATE") & " (kbps)""")
            If includeSize Then strLine.Append(",""" & textRes.GetString("TXT_SIZE") & " (KB)""")
            If includeRating Then strLine.Append(",""" & textRes.GetString("TXT_RATING") & """")
            If includePlaycount Then strLine.Append(",""" & textRes.GetString("TXT_PLAYCOUNT") & """")
            sw.WriteLine(strLine.ToString.Substring(1))

            ' Every built line starts with a comma when any column is included, so it never equals
            ' the empty oldLine, and the first data line is written.
            oldLine = ""
            For Each dr In drArray
                totalSize = Convert.ToDouble(dr.Item("size").ToString)
                totalSize = totalSize / 1024.0#

                ' Use the rating to show as either empty stars or stars with a value in it.  Convert the 100-point scale to a five point scale
                intRating = Convert.ToInt32(dr.Item("rating")) / 20

                strLine = New StringBuilder
                ' Double quotes inside text are replaced with apostrophes so that a value cannot
                ' end its own quoted field; a title of say "hi" becomes say 'hi'.
                If includeGenre Then strLine.Append(",""" & dr.Item("genre").ToString.Replace("""", "'") & """")
                If includeArtist Then strLine.Append(",""" & dr.Item("artist").ToString.Replace("""", "'") & """")
                If includeAlbum Then strLine.Append(",""" & dr.Item("album").ToString.Replace("""", "'") & """")
                ' Track is the only unquoted field and uses the format "#", so track 0 becomes an
                ' empty field.
                If includeTrack Then strLine.Append("," & Convert.ToInt16(dr.Item("track")).ToString("#"))
                If includeTitle Then strLine.Append(",""" & dr.Item("title").ToString.Replace("""", "'") & """")
                ' Year uses "#" inside quotes, so a year of 0 becomes an empty quoted field. Size
                ' keeps its thousands separators, which stay inside the field because it is
                ' quoted.
                If includeYear Then strLine.Append(",""" & Convert.ToInt32(dr.Item("year")).ToString("#") & """")
                If includeBitrate Then strLine.Append(",""" & dr.Item("bitrate").ToString & """")
                If includeSize Then strLine.Append(",""" & totalSize.ToString("#,###,##0") & """")
                If includeRating Then strLine.Append(",""" & (New String("*"c, intRating)) & """")
                If includePlaycount Then strLine.Append(",""" & dr.Item("playcount").ToString & """")
                ' A line identical to the previous built line is skipped. With only genre and
                ' artist included, neighbouring songs by the same artist collapse into one line;
                ' sorting by the included columns groups equal lines together.
                If strLine.ToString <> oldLine Then
                    sw.WriteLine(strLine.ToString.Substring(1))
                End If
                oldLine = strLine.ToString
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' For each type named in the stream, the formatter asks this binder for the type to create. A
    ''' SerializationException thrown here ends GetHTMLFontStyles, and the calling exporter's catch
    ''' reports it.
    ''' </summary>
    Private Class FontBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ' Only lets a font and its enumerations through when reading stored font settings
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As System.Type
            ' The comma in the prefix matches the assembly's simple name exactly: "System.Drawing,
            ' Version=..." passes, while "System.Drawing.Design, ..." does not. The type is then
            ' resolved from its assembly-qualified name.
            If assemblyName.StartsWith("System.Drawing,") AndAlso (typeName = "System.Drawing.Font" OrElse typeName = "System.Drawing.FontStyle" OrElse typeName = "System.Drawing.GraphicsUnit") Then
                Return System.Type.GetType(typeName & ", " & assemblyName)
            End If
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in font setting: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' Each value read from SettingsDB falls back to the field's current value, so a missing
    ''' setting keeps whatever was last loaded. Colours are stored as the decimal ARGB integer:
    ''' opaque white is -1, and Color.FromArgb(-1) restores it. Colours rebuilt by FromArgb are not
    ''' named colours, so ColorTranslator.ToHtml later writes them in hex form.
    ''' </summary>
    Private Sub GetHTMLFontStyles()
        ' Retrieves the previously saved settings for style control from the DB
        Dim oDB As New SettingsDB
        Dim bf As BinaryFormatter
        Dim sFont As String

        ' Get the title information
        title = oDB.GetSetting("Export Listing", "ListingTitle", "iPod Music Listing")

        ' Get the page background
        backgroundColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingBackground", backgroundColor.ToArgb.ToString)))

        ' Get all of the color settings
        titleColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingTitleColor", titleColor.ToArgb.ToString)))
        subtitleColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingSubtitleColor", subtitleColor.ToArgb.ToString)))
        genreColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingGenreColor", genreColor.ToArgb.ToString)))
        artistColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingArtistColor", artistColor.ToArgb.ToString)))
        albumColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingAlbumColor", albumColor.ToArgb.ToString)))
        songColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingSongColor", songColor.ToArgb.ToString)))
        yearColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingYearColor", yearColor.ToArgb.ToString)))
        bitrateColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingBitrateColor", bitrateColor.ToArgb.ToString)))
        trackColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingTrackColor", trackColor.ToArgb.ToString)))
        sizeColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingSizeColor", sizeColor.ToArgb.ToString)))
        ratingColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingRatingColor", ratingColor.ToArgb.ToString)))
        playcountColor = Color.FromArgb(Convert.ToInt32(oDB.GetSetting("Export Listing", "ListingPlaycountColor", playcountColor.ToArgb.ToString)))

        ' Get all of the font settings....ugh
        bf = New BinaryFormatter
        ' The binder is attached before any font is read. Each font setting is a Base64
        ' BinaryFormatter stream. A missing setting leaves the field's current font in place,
        ' while malformed Base64 makes FromBase64String throw FormatException.
        bf.Binder = New FontBinder
        ' Just make sure that there is a font before processing it (the helper calls will throw an exception for no params!)
        sFont = oDB.GetSetting("Export Listing", "ListingTitleFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then titleFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingSubtitleFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then subtitleFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingGenreFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then genreFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingArtistFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then artistFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingAlbumFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then albumFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingSongFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then songFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingYearFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then yearFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingBitrateFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then bitrateFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingTrackFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then trackFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingSizeFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then sizeFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingRatingFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then ratingFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
        sFont = oDB.GetSetting("Export Listing", "ListingPlaycountFont", "")       ' Get base64 string from Db for font
        If sFont.Length > 0 Then playcountFont = CType(bf.Deserialize(New MemoryStream(Convert.FromBase64String(sFont))), Font)   ' Decode the settings
    End Sub

    ''' <summary>
    ''' Builds one CSS declaration line for a TD class: weight, optional italic, size in points and
    ''' family as a font shorthand, then the colour, then text-decoration only when underline or
    ''' strikeout is set. Example: 8 pt regular Verdana with navy rebuilt by FromArgb gives "font :
    ''' normal 8pt Verdana; color : #000080; ".
    ''' </summary>
    Private Function convertFontToCSS(ByVal f As Font, ByVal c As Color) As String
        ' Converts a font and a color to the required CSS style formatting
        Dim strFontStyle As New System.Text.StringBuilder

        strFontStyle.Append("font : ")
        ' Weight is always written as bold or normal; italic follows only when set, so regular
        ' text has no style keyword.
        If f.Bold Then
            strFontStyle.Append("bold ")
        Else
            strFontStyle.Append("normal ")
        End If
        If f.Italic Then strFontStyle.Append("italic ")
        strFontStyle.Append(f.SizeInPoints.ToString & "pt ")
        strFontStyle.Append(f.FontFamily.Name & "; ")
        strFontStyle.Append("color : " & System.Drawing.ColorTranslator.ToHtml(c) & "; ")
        If f.Underline OrElse f.Strikeout Then
            strFontStyle.Append("text-decoration : ")
            If f.Underline Then strFontStyle.Append("underline ")
            If f.Strikeout Then strFontStyle.Append("line-through ")
            strFontStyle.Append("; ")
        End If
        Return strFontStyle.ToString

    End Function

    ''' <summary>
    ''' Empty text becomes a non-breaking space so that the heading or cell still has content.
    ''' Example: "Rock &amp; Roll &lt;Live&gt;" becomes "Rock &amp;amp; Roll &amp;lt;Live&amp;gt;".
    ''' Only the HTML exporters call it, for genre, artist, album and title; the other fields are
    ''' written from ToString or number formats.
    ''' </summary>
    Private Function FormatForHTML(ByVal TextToFormat As String) As String
        ' Replaces certain special characters in the track elements so they render correctly
        Dim strReturn As String

        strReturn = TextToFormat
        If TextToFormat.Length > 0 Then
            ' The ampersand must be replaced first. Otherwise the entities added below would be
            ' escaped again, and "<" would become "&amp;lt;".
            strReturn = strReturn.Replace("&", "&amp;")
            strReturn = strReturn.Replace("<", "&lt;")
            strReturn = strReturn.Replace(">", "&gt;")
            strReturn = strReturn.Replace("""", "&quot;")
            strReturn = strReturn.Replace("'", "&#39;")
        Else
            strReturn = "&nbsp;"
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Indexes 0 to 9 follow the item order created in AfterInitialize. Flags are stored as "True"
    ''' or "False", which Convert.ToBoolean reads back on the next start. Only btnOK_Click calls
    ''' this, after the writer is closed.
    ''' </summary>
    Private Sub SaveSettings()
        ' Saves the current settings on the form to the DB

        Dim oDB As New SettingsDB

        ' Export elements parameters
        oDB.SetSetting("Export Listing", "ListingIncludeGenre", clbElements.GetItemChecked(0).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludeArtist", clbElements.GetItemChecked(1).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludeAlbum", clbElements.GetItemChecked(2).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludeTrack", clbElements.GetItemChecked(3).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludeTitle", clbElements.GetItemChecked(4).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludeYear", clbElements.GetItemChecked(5).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludeBitrate", clbElements.GetItemChecked(6).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludeSize", clbElements.GetItemChecked(7).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludeRating", clbElements.GetItemChecked(8).ToString)
        oDB.SetSetting("Export Listing", "ListingIncludePlaycount", clbElements.GetItemChecked(9).ToString)

        ' Export file parameters
        oDB.SetSetting("Export Listing", "ListingDestinationPath", txtDestination.Text.Trim)
        ' The four format flags are stored separately; AfterInitialize restores them in the order
        ' tree, CSV, static, text.
        oDB.SetSetting("Export Listing", "ListingFormatDynamic", radFormatHTMLTree.Checked.ToString)
        oDB.SetSetting("Export Listing", "ListingFormatCSV", radFormatCSV.Checked.ToString)
        oDB.SetSetting("Export Listing", "ListingFormatStatic", radFormatHTMLStatic.Checked.ToString)
        oDB.SetSetting("Export Listing", "ListingFormatText", radFormatText.Checked.ToString)

    End Sub
#End Region


End Class
