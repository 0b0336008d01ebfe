' Shared helpers for a Windows Forms program: they format a DateTime as a compact iCalendar stamp,
' turn text into a usable file or folder name, guess a text file's encoding from its byte-order
' mark, strip line breaks and tabs, stretch a ListView's last column, compute points on a circle
' and pick a file name not yet on disk. The methods share no state and can be called in any order.
' Several trap exceptions and return a fallback value (an empty string, the default encoding or
' the unchanged name) instead of throwing.
Imports System.IO


Public Class Utilities

    ''' <summary>
    ''' Builds the basic yyyyMMddTHHmmss form with no offset or trailing Z, so the DateTime's Kind
    ''' is ignored; month 3, day 5 at 9:07:02 gives "…0305T090702". The year is not padded.
    ''' </summary>
    Public Shared Function ConvertToiCalDateTime(ByVal DateToConvert As DateTime) As String

        Dim iCalDate As String = ""

        Try

            iCalDate = DateToConvert.Year.ToString
            iCalDate &= DateToConvert.Month.ToString.PadLeft(2, "0"c)
            iCalDate &= DateToConvert.Day.ToString.PadLeft(2, "0"c)
            iCalDate &= "T"
            iCalDate &= DateToConvert.Hour.ToString.PadLeft(2, "0"c)
            iCalDate &= DateToConvert.Minute.ToString.PadLeft(2, "0"c)
            iCalDate &= DateToConvert.Second.ToString.PadLeft(2, "0"c)

        Catch ex As Exception
            ' After logging, the caller gets whatever part of the string was built before the
            ' failure.
            LogFile.WriteLog("Utilities.ConvertToiCalDateTime", ex.Message, True, True)
        End Try

        Return iCalDate

    End Function

    Public Shared Function MakeValidFileSystemName(ByVal Name As String, ByVal AllowDirectorySeparators As Boolean) As String

        Try

            ' Only the test uses the trimmed text; leading spaces in the input survive into the
            ' result.
            If Name.Trim.Length > 0 Then

                Dim RegexSearch As String
                Dim OriginalName As String
                Dim ErrString As String
                Dim index As Integer
                Dim OffendingChars() As Char
                Dim InvalidChars() As Char

                OriginalName = Name

                ' The set is the characters Windows rejects in names plus control characters 0–31.
                ' The backslash is added only when separators are not allowed, so callers can keep
                ' folder paths.
                RegexSearch = "<>:*?/|" & Chr(34)

                If Not AllowDirectorySeparators Then
                    RegexSearch &= "\"
                End If

                For index = 0 To 31
                    RegexSearch &= Convert.ToChar(index).ToString
                Next

                ErrString = RegexSearch & "1234567890[];=,^*?"

                OffendingChars = RegexSearch.ToCharArray
                InvalidChars = RegexSearch.ToCharArray

                ' The name holds at least one non-space character here, so taking its first
                ' character cannot go out of range.
                index = OriginalName.Substring(0, 1).IndexOfAny(InvalidChars)
                If index <> -1 Then
                    OriginalName = "_" & OriginalName.Substring(1)
                End If

                ' Each pass replaces the first offending character and rescans from the start
                ' until none remain, so "a:b?c" becomes "a_b_c".
                Do

                    index = OriginalName.IndexOfAny(OffendingChars)

                    If index <> -1 Then
                        OriginalName = OriginalName.Substring(0, index) & "_" & OriginalName.Substring(index + 1)
                    End If

                Loop While index <> -1

                ' Trailing dots and spaces are stripped but one character is always kept, so
                ' "name. ." becomes "name" while "." stays ".".
                While OriginalName.Length > 1 AndAlso (OriginalName.EndsWith(".") OrElse OriginalName.EndsWith(" "))
                    OriginalName = OriginalName.Substring(0, OriginalName.Length - 1)
                End While

                Return OriginalName

            Else

                Return ""

            End If

        Catch ex As Exception

            ' Any failure is shown to the user and an empty name is returned.
            MessageBox.Show(ex.Message)
            Return ""

        End Try

    End Function

    Public Shared Function GetFileEncoding(ByVal FileName As String) As System.Text.Encoding

        Dim file As FileInfo
        file = New FileInfo(FileName)

        'Open the FileStream and read it back.
        Dim fs As FileStream = Nothing
        Dim fileEncoding As System.Text.Encoding = Nothing

        Try
            fs = file.OpenRead()

            'Test for the encodings understood by the StreamReader by creating a collection of
            'encodings, then iterating through each of them, testing for a preamble.
            Dim encodingsToTest(3) As System.Text.Encoding
            encodingsToTest(0) = System.Text.Encoding.BigEndianUnicode
            encodingsToTest(1) = System.Text.Encoding.Unicode
            encodingsToTest(2) = System.Text.Encoding.UTF8
            encodingsToTest(3) = System.Text.Encoding.GetEncoding("ISO-8859-1")

            Dim i As Integer = 0

            While fileEncoding Is Nothing AndAlso i < encodingsToTest.Length
                ' Each candidate is checked from the first byte, so the stream is rewound before
                ' every comparison.
                fs.Position = 0

                Dim p() As Byte = encodingsToTest(i).GetPreamble
                Dim found As Boolean = True
                Dim j As Integer = 0

                While found AndAlso j < p.Length
                    ' ReadByte returns -1 past the end, which never equals a preamble byte, so a
                    ' file shorter than a preamble fails that candidate.
                    found = (p(j) = fs.ReadByte)

                    j += 1
                End While

                ' ISO-8859-1 has an empty preamble, so its inner loop never runs and it matches
                ' any file without one of the earlier byte-order marks.
                If found Then
                    fileEncoding = encodingsToTest(i)
                End If

                i += 1
            End While
        Catch ex As System.IO.IOException
            'an exception just occurred, do not change the encoding for the file
        Finally
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try

        ' Because ISO-8859-1 always matches, this default is reached only when an IOException
        ' stopped the search.
        If fileEncoding Is Nothing Then
            fileEncoding = System.Text.Encoding.Default
        End If

        Return fileEncoding

    End Function

    Public Shared Function RemoveSpecialChars(ByVal InputString As String) As String
        Dim RetVal As String

        ' Removes every carriage return, line feed and tab anywhere in the text without inserting
        ' a space, so "a" CR LF "b" becomes "ab", then trims the ends.
        RetVal = InputString.Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, "").Replace(vbCrLf, "").Trim
        RemoveSpecialChars = RetVal

    End Function


    Public Shared Sub ResizeLastListViewColumn(ByVal ListViewToResize As System.Windows.Forms.ListView)

        Try

            Dim TotalColumnWidths As Integer = 0

            If ListViewToResize.Columns.Count > 0 Then

                For Each column As System.Windows.Forms.ColumnHeader In ListViewToResize.Columns
                    TotalColumnWidths += column.Width
                Next

                Dim clientArea As Integer = ListViewToResize.ClientSize.Width

                ' The extra 4 pixels leave a margin. With a 500-pixel client area and columns of
                ' 100, 150 and 200, the remainder is 46 and the last column grows to 246.
                Dim remainder As Integer = clientArea - TotalColumnWidths - 4

                Dim target As Integer = ListViewToResize.Columns(ListViewToResize.Columns.Count - 1).Width

                ' A negative remainder shrinks the last column, and it is set to zero instead of
                ' going negative.
                If (target + remainder) > 0 Then
                    ListViewToResize.Columns(ListViewToResize.Columns.Count - 1).Width += remainder
                Else
                    ListViewToResize.Columns(ListViewToResize.Columns.Count - 1).Width = 0
                End If

            End If

        Catch

        End Try

    End Sub


    Public Shared Function GetCirclePoints(ByVal Center As System.Drawing.Point, ByVal Radius As Single) As System.Drawing.Point()

        Dim iOut As Integer
        Dim PI180 As Double
        Dim Angle As Integer

        PI180 = System.Math.PI / 180

        Dim Points(359) As System.Drawing.Point

        ' Angle N degrees is stored at index N-1, so index 359 is the top point (Center.X,
        ' Center.Y - Radius) and 90 degrees gives the left point; with screen y pointing down, the
        ' points run counterclockwise.
        For Angle = 360 To 1 Step -1

            iOut = CInt(Center.X - Radius * System.Math.Sin(Angle * PI180)) 'compute the x coordinate of the point on the circle

            Dim yOut As Integer = CInt(Center.Y - Radius * System.Math.Cos(Angle * PI180)) 'compute the y coordinate of the point on the circle

            Points(Angle - 1) = New System.Drawing.Point(iOut, yOut)

            System.Diagnostics.Debug.WriteLine(iOut.ToString, yOut.ToString)

        Next Angle

        Return Points

    End Function

    Public Shared Function MakeUniqueFileName(ByVal InFileName As String)

        'For sites with unique landing page file names, no need to make them unique.
        'Use this routine when creating files for sites with generic landing page 
        'names like index.html.

        Dim RetVal As String = InFileName

        Try

            Dim Counter As Integer
            Dim MyFileName As String
            Dim MyFileExtension As String
            Dim i As Integer

            Counter = 0
            ' A dot counts as the extension start only if it comes after the last path separator,
            ' so "dir.v1\file" gets its counter at the end.
            i = InFileName.LastIndexOf(".")
            If i <= InFileName.LastIndexOfAny(New Char() {"\"c, "/"c}) Then
                i = InFileName.Length
            End If
            MyFileName = InFileName.Substring(0, i)
            MyFileExtension = InFileName.Substring(i)

            ' Appends a counter before the last dot, so "a.tar.gz" becomes "a.tar_1.gz", then
            ' "a.tar_2.gz". A name with no dot gets the counter at its end.
            While System.IO.File.Exists(RetVal)
                ' If the name does not exist yet, it is returned unchanged; otherwise counters 1,
                ' 2, … are tried until a free name is found.
                Counter += 1
                RetVal = MyFileName & "_" & Counter.ToString & MyFileExtension
            End While

        Catch ex As Exception

            ' On any failure the caller gets the original name back.
            RetVal = InFileName

        End Try

        Return RetVal

    End Function

End Class
