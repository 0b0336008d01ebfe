' Writes text notes to an iPod drive and reads, lists and deletes them again, either as .txt files
' under "Notes\" or as vCard files under "Contacts\<ProductName>\". Every method rebuilds its
' folder path from the drive letter, the "Notes\" or "Contacts\" root, the product name when the
' IncludeAppFolder setting applies, and the note directory, so the writer and the readers find the
' same files. A short note becomes one .txt file with an XML header line and a TITLE line. A long
' note becomes a folder of "Page N.txt" files chained by anchor links, which GetEntireNoteText
' strips when it joins the pages back together. Settings are read from a new SettingsDB on each
' call, and failures are shown in a message box or logged rather than thrown to the caller.
Imports System.Windows.Forms

Public Class Note

  'Saves a text based note (large enough to be split into many files), and returns back
  ' the directory that the note is stored in
  Public Shared Function TransferNoteToiPod(ByVal iPodDriveLetter As String, ByVal Title As String, ByVal Body As String, ByVal NoteDir As String) As String
    ' Keeps existing files by passing False for overwrite and uses the title as the file prefix,
    ' so sending the same title twice gives a numbered second file.
    Return TransferNoteToiPod(iPodDriveLetter, Title, Body, NoteDir, False, Title)
  End Function

  ''' <summary>
  ''' Returns the written .txt path for a single-file note, the page folder for a multipart note, or
  ''' the .vcf path when NoteLocation is "C". Exceptions inside the Try are shown in a message box
  ''' and not rethrown, so the return value is whatever was assigned before the failure, or "" if
  ''' nothing was.
  ''' </summary>
  Public Shared Function TransferNoteToiPod(ByVal iPodDriveLetter As String, ByVal Title As String, ByVal Body As String, ByVal NoteDir As String, ByVal OverwriteDuplicate As Boolean, ByVal FilePrefix As String) As String
    Dim SettingsDatabase As New SettingsDB
    Dim NotesAsContacts As Boolean
    Dim NoteLocation As String
    Dim ValidFilePrefix As String

    'Correctly pad the NoteDir variable for proper Directory structure
    NoteDir = Utilities.MakeValidFileSystemName(NoteDir, True)

    'Grab the note settings from the database
    NoteLocation = SettingsDatabase.GetSetting("Notes Library", "NoteLocation", "N")
    ' In spite of the variable name, this holds the IncludeAppFolder setting; when it is True,
    ' notes are placed under a product-named subfolder of Notes.
    NotesAsContacts = System.Convert.ToBoolean(SettingsDatabase.GetSetting("Notes Library", "IncludeAppFolder", "False"))

    'Determines whether or not we need to save the texts as contacts as opposed to tradition note formats
    If NoteLocation = "C" Then
      ' The contact path skips all tag cleanup and numbering below and passes "_" as the name
      ' prefix. The .vcf is opened with append False, so a file of the same name is replaced
      ' whatever OverwriteDuplicate says.
      Return SaveNoteAsContact(iPodDriveLetter, Title, Body, NoteDir, "_", FilePrefix)
    End If


    ' The prefix is trimmed before it is made a valid name, so leading or trailing spaces in the
    ' title do not reach the file name.
    ValidFilePrefix = Utilities.MakeValidFileSystemName(FilePrefix.Trim, False)

    'Stores the directory that this note is saved to...
    TransferNoteToiPod = ""

    ' The separator is added only to a non-empty NoteDir, so an empty one puts the note straight
    ' into the Notes root. Because the drive letter is joined directly to "Notes\", it must
    ' already end with a separator, such as "E:\".
    If NoteDir.Length <> 0 Then
      NoteDir = NoteDir & "\"
    End If

    Try
      'Some cleanup operations to convert the Body text to a plain text format...
      Body = Body.Replace("<P>", Environment.NewLine & Environment.NewLine)
      Body = Body.Replace("<p/>", Environment.NewLine & Environment.NewLine)
      Body = Body.Replace("<P/>", Environment.NewLine & Environment.NewLine)
      Body = Body.Replace("<p />", Environment.NewLine & Environment.NewLine)
      Body = Body.Replace("<P />", Environment.NewLine & Environment.NewLine)
      
      Body = Body.Replace("</p>", "")
      Body = Body.Replace("</P>", "")
      
      Body = Body.Replace("<br>", Environment.NewLine)
      Body = Body.Replace("<BR>", Environment.NewLine)
      Body = Body.Replace("<br/>", Environment.NewLine)
      Body = Body.Replace("<BR/>", Environment.NewLine)
      Body = Body.Replace("<br />", Environment.NewLine)
      Body = Body.Replace("<BR />", Environment.NewLine)
      Body = Body.Replace("<h1>", "")
      Body = Body.Replace("<H1>", "")
      Body = Body.Replace("<h2>", "")
      Body = Body.Replace("<H2>", "")
      Body = Body.Replace("<h3>", "")
      Body = Body.Replace("<H3>", "")
      Body = Body.Replace("<h4>", "")
      Body = Body.Replace("<H4>", "")
      Body = Body.Replace("</h1>", "")
      Body = Body.Replace("</H1>", "")
      Body = Body.Replace("</h2>", "")
      Body = Body.Replace("</H2>", "")
      Body = Body.Replace("</h3>", "")
      Body = Body.Replace("</H3>", "")
      Body = Body.Replace("</h4>", "")
      Body = Body.Replace("</H4>", "")

      ' When NoteDir is non-empty, FilePath ends in "\", so a file name can be appended to it
      ' directly.
      Dim FilePath As String = ""
      If NotesAsContacts Then
        FilePath = iPodDriveLetter & "Notes\" & Application.ProductName & "\" & NoteDir
      Else
        FilePath = iPodDriveLetter & "Notes\" & NoteDir
      End If

      ' Size is measured in UTF-8 bytes because that is how the file is written. For example, 3000
      ' ASCII characters (3000 bytes) fit in one file, while 2000 two-byte characters (4000 bytes)
      ' are split into pages.
      Dim NoteBodyByteCount As Integer = System.Text.Encoding.UTF8.GetByteCount(Body)

      If NoteBodyByteCount < 3800 Then

        'Simple case - we can jam the Note into one file.
        Dim Counter As Integer
        Dim FileNamePrefix As String
        Dim FileName As String


        ' With overwrite on, any existing "Prefix.txt" is deleted and its name reused. Otherwise
        ' the loop tries "Prefix.txt", then "Prefix1.txt", "Prefix2.txt" and so on, so when the
        ' first two already exist the note goes to "Prefix2.txt".
        If OverwriteDuplicate Then
          FileNamePrefix = ValidFilePrefix
          FileName = FilePath & FileNamePrefix & ".txt"
          If IO.File.Exists(FileName) Then IO.File.Delete(FileName)
        Else
          Counter = 0
          Do
            If Counter = 0 Then
              FileNamePrefix = ValidFilePrefix
            Else
              FileNamePrefix = ValidFilePrefix & Counter.ToString
            End If
            FileName = FilePath & FileNamePrefix & ".txt"
            Counter = Counter + 1
          Loop While IO.File.Exists(FileName)
        End If

        ' The folder is created only after the name is chosen; File.Exists just returns False
        ' while the folder is still missing.
        If IO.Directory.Exists(FilePath) = False Then
          IO.Directory.CreateDirectory(FilePath)
        End If
        Dim writer As New IO.StreamWriter(FileName, False, System.Text.Encoding.UTF8)

        Try
          ' The header comes first and the TITLE second. GetNoteList takes the line after the
          ' header as the title, and GetEntireNoteText skips both lines before reading the body.
          writer.WriteLine("<?xml encoding=""UTF8""?>")
          writer.WriteLine("<TITLE>" & Title.Trim & "</TITLE>")
          writer.Write(Body)
        Finally
          writer.Close()
        End Try

        'Assign the filepath() to the TransferNoteToiPod return parameter...
        TransferNoteToiPod = FileName


      Else

        'Harder case - We need to break it up into multiple text Notes

        Dim PageNumber As Integer = 0
        Dim nextPageNumber As Integer
        Dim characterCounter As Integer = 0
        Dim NoteFolderPath As String
        Dim FileNamePrefix As String
        Dim filePathname As String
        Dim nextPageFilePathname As String
        Dim nextPageFile As String
        Dim ThisPageTitle As String
        Dim NoteBodyChars As Char()
        NoteBodyChars = Body.ToCharArray
        Dim NoteSegmentByteCount As Integer
        Dim NoteSegmentCharacterCount As Integer

        ' This is the same root as the single-file branch, but here the note gets its own folder
        ' named after the prefix.
        If NotesAsContacts Then
          NoteFolderPath = iPodDriveLetter & "Notes\" & Application.ProductName & "\" & NoteDir
        Else
          NoteFolderPath = iPodDriveLetter & "Notes\" & NoteDir
        End If

        'Loop until we hit a directory that has not yet been created that can be used for this note...
        Dim Counter As Integer
        Counter = 0
        ' The loop picks a folder that does not exist yet; if "Trip\" exists, "Trip1\" is tried
        ' next. OverwriteDuplicate is not consulted, so multipart notes never replace an earlier
        ' folder.
        Do
          If Counter = 0 Then
            FileNamePrefix = ValidFilePrefix
          Else
            FileNamePrefix = ValidFilePrefix & Counter.ToString
          End If
          FilePath = NoteFolderPath & FileNamePrefix & "\"
          Counter = Counter + 1
        Loop While IO.Directory.Exists(FilePath)

        Do  'Loop until we run out of pages...
          ' Lets pending Windows Forms messages run between pages so the UI keeps responding
          ' during long writes; UI event handlers can therefore run in the middle of this loop.
          Application.DoEvents()

          PageNumber = PageNumber + 1         'Go to the Page number...
          ' Despite its name, this holds the current page's own file name, for example "Page
          ' 1.txt".
          nextPageFilePathname = "Page " & PageNumber.ToString & ".txt"
          filePathname = FilePath & nextPageFilePathname


          ' True only on the first pass, because the first page creates the folder.
          If IO.Directory.Exists(FilePath) = False Then
            IO.Directory.CreateDirectory(FilePath)
          End If
          Dim writer As New IO.StreamWriter(filePathname, False, System.Text.Encoding.UTF8)

          Try
            writer.WriteLine("<?xml encoding=""UTF8""?>")
            ThisPageTitle = "Page " & PageNumber.ToString
            writer.WriteLine("<TITLE>" & ThisPageTitle & "</TITLE>")

            'Number of bytes in "A"
            NoteSegmentByteCount = System.Text.Encoding.UTF8.GetByteCount("A")

            'Number of bytes for this Note segment
            NoteSegmentCharacterCount = CInt(3800 / NoteSegmentByteCount - ThisPageTitle.Length)

            ' A segment is 3800 divided by the one-byte size of "A", minus the page title length.
            ' "Page 1" gives 3794 characters and "Page 10" gives 3793. Text with multi-byte
            ' characters is then cut back until the segment's UTF-8 bytes fit that same count.
            Do While System.Text.Encoding.UTF8.GetByteCount(NoteBodyChars, characterCounter, Math.Min(NoteSegmentCharacterCount, Body.Length - characterCounter)) > 3800 - ThisPageTitle.Length
              NoteSegmentCharacterCount = NoteSegmentCharacterCount - 1
            Loop
            ' The final page writes only the characters that remain, so the write never reads past
            ' the end of the array. For example, a 5000-character ASCII body gives "Page 1" 3794
            ' characters (0–3793) and "Page 2" the remaining 1206.
            If characterCounter + NoteSegmentCharacterCount < Body.Length Then
              writer.Write(NoteBodyChars, characterCounter, NoteSegmentCharacterCount)
            Else
              writer.Write(NoteBodyChars, characterCounter, Body.Length - characterCounter)
            End If

            ' The counter moves forward by the full segment count even on the last page, so it can
            ' pass Body.Length; that only ends the loop. In the 5000-character example it reaches
            ' 7588 after page 2.
            characterCounter = characterCounter + NoteSegmentCharacterCount

            ' Only pages followed by more text get a link, so the last page has none.
            ' GetEntireNoteText relies on this when it cuts the link off each page.
            If characterCounter < Body.Length Then

              'Increments to next page, and prints the link to that page'
              nextPageNumber = PageNumber + 1

              nextPageFile = "Page " & nextPageNumber.ToString & ".txt"

              ' For page 1 this appends two line breaks and then <a href="Page 2.txt">Page 2</a>.
              ' This is the exact text that GetEntireNoteText's TO_THE_NEXT_LINE marker and its
              ' ">Page " search look for.
              writer.WriteLine(Environment.NewLine & Environment.NewLine & "<a href=" & """" & nextPageFile & """" & ">Page " & nextPageNumber.ToString & "</a>")

            End If

          Catch ex As Exception
            ' The exception goes on to the outer handler, which shows it in a message box; the
            ' Finally closes the page file before that happens.
            Throw ex
          Finally
            writer.Close()
          End Try

          ' Set after every page, so the caller gets the folder path and not the path of a page
          ' file.
          TransferNoteToiPod = FilePath

        Loop While characterCounter < Body.Length

      End If

    Catch ex As System.Exception
      MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Try

  End Function

  'Saves a note as a contact
  Private Shared Function SaveNoteAsContact(ByVal iPodDriveLetter As String, ByVal Title As String, ByVal Body As String, ByVal NoteDir As String, ByVal NamePrefix As String) As String
    ' Uses the title as the file prefix.
    Return SaveNoteAsContact(iPodDriveLetter, Title, Body, NoteDir, NamePrefix, Title)
  End Function

  'Saves a note as a contact
  Private Shared Function SaveNoteAsContact(ByVal iPodDriveLetter As String, ByVal Title As String, ByVal Body As String, ByVal NoteDir As String, ByVal NamePrefix As String, ByVal FilePrefix As String) As String
    SaveNoteAsContact = ""
    Dim writer As IO.StreamWriter = Nothing
    Try

      Dim FilePath As String
      Dim FileName As String
      FilePath = iPodDriveLetter & "Contacts\" & Application.ProductName & "\" & NoteDir
      FileName = FilePath & "\" & Utilities.MakeValidFileSystemName(FilePrefix, False) & ".vcf"
      ' The path is assigned before writing begins, and the Catch resets it to "", so only a
      ' completed write returns a path.
      SaveNoteAsContact = FileName

      If IO.Directory.Exists(FilePath) = False Then
        IO.Directory.CreateDirectory(FilePath)
      End If
      writer = New IO.StreamWriter(FileName, False, System.Text.Encoding.UTF8)

      writer.WriteLine("BEGIN:VCARD")
      writer.WriteLine("PRODID:" & Application.ProductName)
      writer.WriteLine("FN:" & NamePrefix & Title)

      Dim CurrentLine As String
      ' Only one leading line break is removed, so the card does not start with an empty ORG line.
      If Body.StartsWith(Environment.NewLine) Then
        Body = Body.Substring(Environment.NewLine.Length)
      End If
      Dim TextReader As System.IO.StringReader = New IO.StringReader(Body)

      CurrentLine = TextReader.ReadLine
      Do While Not (CurrentLine Is Nothing)
        ' Blank or whitespace-only lines become "ORG: ". GetEntireNoteText drops the first four
        ' characters, "ORG:", so such a line comes back as a single space.
        If CurrentLine.Trim.Length = 0 Then
          writer.WriteLine("ORG: ")
        Else
          writer.WriteLine("ORG:" & CurrentLine)
        End If
        CurrentLine = TextReader.ReadLine
      Loop
      TextReader.Close()

      writer.WriteLine("END:VCARD")


    Catch ex As Exception
      SaveNoteAsContact = ""
      MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    Finally
      ' The writer is Nothing if the failure happened before it was opened; otherwise it is closed
      ' whether or not the writes succeeded.
      If writer IsNot Nothing Then writer.Close()
    End Try

  End Function


  'Deletes the given note directory from the iPod
  Public Shared Sub DeleteNoteDirectory(ByVal iPodDriveLetter As String, ByVal NoteDir As String)
    ' Uses the NoteLocation setting to choose between the Contacts and Notes roots, then removes
    ' the whole note folder, all pages included. A missing folder is a no-op, and any other IO
    ' exception is not caught here.
    Dim SettingsDatabase As New SettingsDB
    Dim NotesAsContacts As String

    'Grab the NoteLocation setting from the database
    NotesAsContacts = SettingsDatabase.GetSetting("Notes Library", "NoteLocation", "N")

    'Determines whether or not we need to load the texts as contacts as opposed to tradition note formats
    If NotesAsContacts = "C" Then
      DeleteNoteDirectoryAsContacts(iPodDriveLetter, NoteDir)
    Else

      Dim IncludeAppFolder As Boolean
      IncludeAppFolder = System.Convert.ToBoolean(SettingsDatabase.GetSetting("Notes Library", "IncludeAppFolder", "False"))

      Dim FilePath As String
      If IncludeAppFolder Then
        FilePath = iPodDriveLetter & "Notes\" & Application.ProductName & "\" & NoteDir
      Else
        FilePath = iPodDriveLetter & "Notes\" & NoteDir
      End If

      If IO.Directory.Exists(FilePath) Then
        IO.Directory.Delete(FilePath, True)
      End If
    End If

  End Sub

  'Deletes the given note directory from the iPod
  Private Shared Sub DeleteNoteDirectoryAsContacts(ByVal iPodDriveLetter As String, ByVal NoteDir As String)
    Dim FilePath As String = iPodDriveLetter & "Contacts\" & Application.ProductName & "\" & NoteDir
    If IO.Directory.Exists(FilePath) Then
      IO.Directory.Delete(FilePath, True)
    End If
  End Sub

  Public Shared Function DeleteNotesByDate(ByVal iPodDriveLetter As String, ByVal NotePath As String, ByVal DeleteToDate As DateTime) As Boolean
    ' Runs both the .txt pass and the contact pass whatever the current NoteLocation is. The
    ' four-argument overload returns True whenever its pass ends without an exception, so this
    ' returns False only when both passes fail.
    Dim blnDeletedLegacy As Boolean = False
    Dim blnDeletedAsContact As Boolean = False
    Dim flgDeleted As Boolean = False

    blnDeletedLegacy = DeleteNotesByDate(iPodDriveLetter, NotePath, DeleteToDate, False)
    blnDeletedAsContact = DeleteNotesByDate(iPodDriveLetter, NotePath, DeleteToDate, True)

    If blnDeletedLegacy = False And blnDeletedAsContact = False Then
      ' The Integer values 0 and 1 are converted to False and True on assignment.
      flgDeleted = 0
    Else
      flgDeleted = 1
    End If

    DeleteNotesByDate = flgDeleted
  End Function

  Public Shared Function DeleteNotesByDate(ByVal iPodDriveLetter As String, ByVal DestinationNotePath As String, ByVal DeleteToDate As DateTime, ByVal AsContact As Boolean) As Boolean

    ' In Notes mode, this deletes subfolders (multipart notes) and files last written before
    ' DeleteToDate. In Contacts mode it deletes only files. In both modes the target folder itself
    ' is removed if it ends up empty.
    Dim flgDeleted As Boolean = False
    Dim strFilePath As String
    Dim mySettings As New SettingsDB
    Dim blnAppSubfolder As Boolean
    Dim sbMsgs As New Text.StringBuilder

    blnAppSubfolder = System.Convert.ToBoolean(mySettings.GetSetting("Notes Library", "IncludeAppFolder", "False"))

    Try

      If Not AsContact Then

        If blnAppSubfolder Then
          strFilePath = iPodDriveLetter & "Notes\" & Application.ProductName & "\" & DestinationNotePath
        Else
          strFilePath = iPodDriveLetter & "Notes\" & DestinationNotePath
        End If

        If Not strFilePath.EndsWith("\") Then strFilePath += "\"

        If IO.Directory.Exists(strFilePath) Then
          Dim dirs As String() = IO.Directory.GetDirectories(strFilePath)

          For Each dirPath As String In dirs
            If (IO.Directory.GetLastWriteTime(dirPath) < DeleteToDate) Then
              IO.Directory.Delete(dirPath, True)
              flgDeleted = True
            End If
          Next dirPath

          Dim files As String() = IO.Directory.GetFiles(strFilePath)

          For Each filePath As String In files
            If (IO.File.GetLastWriteTime(filePath) < DeleteToDate) Then
              IO.File.Delete(filePath)
              flgDeleted = True
            End If
          Next filePath

          'Finally, remove the directory if it is empty...
          If IO.Directory.GetFileSystemEntries(strFilePath).GetLength(0) = 0 Then
            IO.Directory.Delete(strFilePath, True)
          End If

        End If
      Else

        strFilePath = iPodDriveLetter & "Contacts\" & Application.ProductName & "\" & DestinationNotePath

        If IO.Directory.Exists(strFilePath) Then

          Dim files As String() = IO.Directory.GetFiles(strFilePath)

          For Each filePath As String In files
            If (IO.File.GetLastWriteTime(filePath) < DeleteToDate) Then
              IO.File.Delete(filePath)
            End If
          Next filePath

          'Finally, remove the directory if it is empty...
          If IO.Directory.GetFileSystemEntries(strFilePath).GetLength(0) = 0 Then
            IO.Directory.Delete(strFilePath, True)
          End If

        End If


      End If

      ' Reached whenever the Try completes, whether or not anything was deleted; an exception
      ' skips this line and leaves the result False.
      flgDeleted = True

    Catch ex As Exception
      LogFile.WriteLog("NoteLibrary.DeleteNotesByDatet", ex.Message, True, True)
    End Try

    DeleteNotesByDate = flgDeleted

  End Function

  Public Shared Function DeleteNoteFromiPod(ByVal iPodDriveLetter As String, ByVal NotePath As String, ByVal NoteFileName As String, ByVal AsContact As Boolean) As Boolean

    ' NoteFileName may name a page folder or a single file. The folder is checked first and
    ' deleted recursively. In Contacts mode only files are considered. Returns True only when
    ' something was actually removed.
    Dim flgDeleted As Boolean = False
    Dim mySettings As New SettingsDB
    Dim blnAppSubfolder As Boolean
    Dim sbMsgs As New Text.StringBuilder

    blnAppSubfolder = System.Convert.ToBoolean(mySettings.GetSetting("Notes Library", "IncludeAppFolder", "False"))

    Try

      If Not AsContact Then

        'Construct the complete NotePath variable...
        If blnAppSubfolder Then
          NotePath = iPodDriveLetter & "Notes\" & Application.ProductName & "\" & NotePath
        Else
          NotePath = iPodDriveLetter & "Notes\" & NotePath
        End If

        If Not NotePath.EndsWith("\") Then NotePath += "\"

        If IO.Directory.Exists(NotePath & NoteFileName) Then
          IO.Directory.Delete(NotePath & NoteFileName, True)
          flgDeleted = True
        ElseIf IO.File.Exists(NotePath & NoteFileName) Then
          IO.File.Delete(NotePath & NoteFileName)
          flgDeleted = True
        End If

      Else

        NotePath = iPodDriveLetter & "Contacts\" & Application.ProductName & "\" & NotePath

        If Not NotePath.EndsWith("\") Then NotePath += "\"

        If IO.File.Exists(NotePath & NoteFileName) Then
          IO.File.Delete(NotePath & NoteFileName)
          flgDeleted = True
        End If

      End If

    Catch ex As Exception
      LogFile.WriteLog("NoteLibrary.GetEntireNoteText", ex.Message, True, True)
    End Try

    DeleteNoteFromiPod = flgDeleted

  End Function

  Public Shared Function GetFolderList(ByVal iPodDriveLetter As String, ByVal NoteDir As String, ByVal NotesAsContacts As Boolean) As DataTable
    ' Lists the immediate subfolders of the note directory as rows of name and full path. When the
    ' directory is missing, the table is returned with its columns and no rows.
    Dim dtFolders As New DataTable("folders")
    Dim drFolder As DataRow
    Dim strContentsType As String
    Dim blnIncludeAppFolder As Boolean
    Dim strFilePath As String
    Dim mySettings As New SettingsDB

    dtFolders.Columns.Add("foldername", System.Type.GetType("System.String"))
    dtFolders.Columns.Add("folderpath", System.Type.GetType("System.String"))

    blnIncludeAppFolder = System.Convert.ToBoolean(mySettings.GetSetting("Notes Library", "IncludeAppFolder", "False"))

    'Build the file path...
    If NoteDir.Length <> 0 Then
      NoteDir = NoteDir & "\"
    End If

    'Determine if the contents are actually contacts
    If NotesAsContacts Then
      strContentsType = "Contacts\"
    Else
      strContentsType = "Notes\"
    End If

    ' Contacts always sit under the product folder, as the other contact paths have it; notes
    ' only when IncludeAppFolder is true.
    If blnIncludeAppFolder OrElse NotesAsContacts Then
      strFilePath = iPodDriveLetter & strContentsType & Application.ProductName & "\" & NoteDir
    Else
      strFilePath = iPodDriveLetter & strContentsType & NoteDir
    End If

    If IO.Directory.Exists(strFilePath) Then
      Dim dirs As String() = IO.Directory.GetDirectories(strFilePath)
      Dim dirPath As String
      Dim dirName As String

      For Each dirPath In dirs
        drFolder = dtFolders.NewRow

        ' GetDirectories returns full paths without a trailing separator, so the text after the
        ' last separator is the folder name.
        Dim lastIndex As Integer = dirPath.LastIndexOf(IO.Path.DirectorySeparatorChar)

        If lastIndex > -1 Then
          dirName = dirPath.Substring(lastIndex + 1)
        Else
          dirName = dirPath
        End If

        drFolder.Item("foldername") = dirName
        drFolder.Item("folderpath") = dirPath
        dtFolders.Rows.Add(drFolder)
      Next
    End If


    Return dtFolders
  End Function

  Public Shared Function GetNoteList(ByVal iPodDriveLetter As String, ByVal NoteDir As String, ByVal NotesAsContacts As Boolean) As DataTable
    ' Each row gives the display title, full path, file name, and whether the note is a page
    ' folder (multipart) or a single file. Rows come from .vcf cards in Contacts mode, or from
    ' subfolders and .txt files in Notes mode.
    Dim dtNotes As New DataTable("notes")
    Dim drNote As DataRow
    Dim blnIncludeAppFolder As Boolean
    Dim strFilePath As String
    Dim mySettings As New SettingsDB

    dtNotes.Columns.Add("title", System.Type.GetType("System.String"))
    dtNotes.Columns.Add("path", System.Type.GetType("System.String"))
    dtNotes.Columns.Add("filename", System.Type.GetType("System.String"))
    dtNotes.Columns.Add("multipart", System.Type.GetType("System.Boolean"))

    blnIncludeAppFolder = System.Convert.ToBoolean(mySettings.GetSetting("Notes Library", "IncludeAppFolder", "False"))

    'Build the file path
    If NotesAsContacts Then
      If NoteDir.Length <> 0 Then
        NoteDir = NoteDir & "\"
      End If

      strFilePath = iPodDriveLetter & "Contacts\" & Application.ProductName & "\" & NoteDir


      If IO.Directory.Exists(strFilePath) Then
        Dim fileName As String
        ' Only .vcf files whose second line is exactly "PRODID:" plus the product name, as
        ' SaveNoteAsContact writes it, are listed; other cards in the folder are skipped.
        Dim files As String() = IO.Directory.GetFiles(strFilePath, "*.vcf")
        Dim filePath As String
        Dim reader As IO.StreamReader
        Dim tempString As String
        Dim lastIndex As Integer
        Dim title As String

        For Each filePath In files

          reader = New IO.StreamReader(filePath, System.Text.Encoding.UTF8)
          'Ignore the first line...
          reader.ReadLine()

          tempString = reader.ReadLine

          Try
            If tempString = "PRODID:" & Application.ProductName Then

              lastIndex = filePath.LastIndexOf(IO.Path.DirectorySeparatorChar)

              fileName = filePath.Substring(lastIndex + 1)

              tempString = reader.ReadLine
              If tempString.StartsWith("FN:") Then
                ' Substring(4) removes "FN:" plus one more character. For "FN:_Shopping", written
                ' with the "_" name prefix, the title is "Shopping". When the third line is not an
                ' FN line, the file name is used instead.
                title = tempString.Substring(4)
              Else
                title = fileName
              End If

              drNote = dtNotes.NewRow
              drNote.Item("title") = title
              drNote.Item("path") = filePath
              drNote.Item("filename") = fileName
              drNote.Item("multipart") = False
              dtNotes.Rows.Add(drNote)

            End If
          Catch ex As Exception
            ' A failure on one card is logged and the loop moves on to the next file; the Finally
            ' closes the reader either way.
            LogFile.WriteLog("NoteLibrary.GetNoteList", ex.Message, True, True)
          Finally
            reader.Close()
          End Try
        Next
      End If
    Else
      'Normal (Legacy) note saving format
      If NoteDir.Length <> 0 Then
        NoteDir = NoteDir & "\"
      End If

      If blnIncludeAppFolder Then
        strFilePath = iPodDriveLetter & "Notes\" & Application.ProductName & "\" & NoteDir
      Else
        strFilePath = iPodDriveLetter & "Notes\" & NoteDir
      End If

      If IO.Directory.Exists(strFilePath) Then
        Dim fileName As String
        Dim filePath As String
        Dim reader As IO.StreamReader
        Dim files As String()
        Dim tempString As String
        Dim lastIndex As Integer
        Dim dirs As String() = IO.Directory.GetDirectories(strFilePath)
        Dim dirPath As String

        ' Every subfolder is treated as a multipart note and titled with its folder name, without
        ' checking what it contains.
        For Each dirPath In dirs

          lastIndex = dirPath.LastIndexOf(IO.Path.DirectorySeparatorChar)

          If lastIndex > -1 Then
            fileName = dirPath.Substring(lastIndex + 1)
          Else
            fileName = dirPath
          End If

          drNote = dtNotes.NewRow
          drNote.Item("title") = fileName
          drNote.Item("path") = dirPath
          drNote.Item("filename") = fileName
          drNote.Item("multipart") = True
          dtNotes.Rows.Add(drNote)

        Next

        ' Only .txt files directly in the folder are listed here; page files inside subfolders are
        ' covered by the multipart rows above.
        files = IO.Directory.GetFiles(strFilePath, "*.txt")

        For Each filePath In files

          reader = New IO.StreamReader(filePath, System.Text.Encoding.Default)
          tempString = reader.ReadLine

          ' With the header present, the second line is taken as the title; without it, the first
          ' line is used as the title.
          If tempString IsNot Nothing AndAlso tempString.StartsWith("<?xml encoding") Then
            tempString = reader.ReadLine
          End If

          reader.Close()

          lastIndex = filePath.LastIndexOf(IO.Path.DirectorySeparatorChar)

          If lastIndex > -1 Then
            fileName = filePath.Substring(lastIndex + 1)
          Else
            fileName = filePath
          End If

          ' The TITLE tags are removed and the result trimmed, so "<TITLE>Trip</TITLE>" becomes
          ' "Trip". An empty file has no line, so the file name is used as the title.
          If Not tempString Is Nothing Then
            tempString = tempString.Replace("<TITLE>", "")
            tempString = tempString.Replace("</TITLE>", "").Trim
          Else
            tempString = fileName
          End If

          drNote = dtNotes.NewRow
          drNote.Item("title") = tempString
          drNote.Item("path") = filePath
          drNote.Item("filename") = fileName
          drNote.Item("multipart") = False
          dtNotes.Rows.Add(drNote)
        Next
      End If
    End If

    GetNoteList = dtNotes
  End Function


  Public Shared Function GetEntireNoteText(ByVal iPodDriveLetter As String, ByVal NotePath As String, ByVal NoteFileName As String, ByVal AsContact As Boolean) As String
    ' Matches the two line breaks and link start that TransferNoteToiPod writes before each
    ' next-page link.
    Dim TO_THE_NEXT_LINE As String = Environment.NewLine & Environment.NewLine & "<a href="
    Dim resources As New System.Resources.ResourceManager("Galsato.Mark.Springfield.Libraries.PluginLibrary.AppText", System.Reflection.Assembly.GetExecutingAssembly())
    Dim mySettings As New SettingsDB
    Dim blnAppSubfolder As Boolean
    Dim sbMsgs As New Text.StringBuilder

    blnAppSubfolder = System.Convert.ToBoolean(mySettings.GetSetting("Notes Library", "IncludeAppFolder", "False"))

    Try

      If Not AsContact Then

        'Construct the complete NotePath variable...
        If blnAppSubfolder Then
          NotePath = iPodDriveLetter & "Notes\" & Application.ProductName & "\" & NotePath
        Else
          NotePath = iPodDriveLetter & "Notes\" & NotePath
        End If

        If Not NotePath.EndsWith("\") Then NotePath += "\"

        'Determine what file path to retieve the note from...
        If IO.Directory.Exists(NotePath & NoteFileName) Then
          ' Reads "Page 1.txt", "Page 2.txt" and so on until the first missing number, and joins
          ' the pages with nothing between them, so text split mid-word at a page boundary comes
          ' back whole.
          Dim CurrentPage As Integer = 0           'Incremented before each page is read
          Dim fileName As String
          Dim filePath As String
          Dim text As String
          Dim ExamineTextForNextPage As Boolean = True
          Dim TitleStartIndex As Integer
          Dim lastRowIndex As Integer
          Dim reader As IO.StreamReader

          'Loops through all of the Pages associated with this multipart folder until
          'there are no longer any pages remaining
          Do
            CurrentPage = CurrentPage + 1
            filePath = NotePath & NoteFileName & "\"
            fileName = "Page " & CurrentPage.ToString & ".txt"
            If IO.File.Exists(filePath & fileName) Then 'Multi Part Folder with the ".txt" FileName extension
              reader = New IO.StreamReader(filePath & fileName, System.Text.Encoding.UTF8)
              text = reader.ReadLine
              ' When the header is present, this read consumes the TITLE line, so ReadToEnd below
              ' returns only the body. Without a header, only the first line is skipped.
              If text.StartsWith("<?xml encoding") Then
                text = reader.ReadLine
              End If

              text = reader.ReadToEnd()
              reader.Close()

              ' The page is cut at the last link marker only when a ">Page " anchor is present. A
              ' page ending in "...end" + two line breaks + <a href="Page 2.txt">Page 2</a>
              ' contributes just "...end".
              TitleStartIndex = text.LastIndexOf(""">Page ")

              If TitleStartIndex > -1 Then
                lastRowIndex = text.LastIndexOf(TO_THE_NEXT_LINE)
                If lastRowIndex > -1 Then
                  sbMsgs.Append(text.Substring(0, lastRowIndex))
                Else
                  sbMsgs.Append(text)
                End If
              Else
                sbMsgs.Append(text)
              End If

            Else
              ' The first missing page number ends the loop, so pages after a gap are never read.
              ExamineTextForNextPage = False
            End If

          Loop While ExamineTextForNextPage
        Else
          If IO.File.Exists(NotePath & NoteFileName) Then 'We are working with a single, non-grouped note file.
            Dim filePath As String = NotePath & NoteFileName
            Dim reader As IO.StreamReader = New IO.StreamReader(filePath, System.Text.Encoding.UTF8)
            Dim text As String
            Dim TitleStartIndex As Integer
            Dim lastRowIndex As Integer

            text = reader.ReadLine
            If text.StartsWith("<?xml encoding") Then
              text = reader.ReadLine
            End If

            text = reader.ReadToEnd()
            reader.Close()

            ' Single files from TransferNoteToiPod carry no link, so normally the whole body after
            ' the header and title is returned.
            TitleStartIndex = text.LastIndexOf(""">Page")

            If TitleStartIndex > -1 Then
              lastRowIndex = text.LastIndexOf(TO_THE_NEXT_LINE)
              If lastRowIndex > -1 Then
                sbMsgs.Append(text.Substring(0, lastRowIndex))
              Else
                sbMsgs.Append(text)
              End If
            Else
              sbMsgs.Append(text)
            End If

          Else
            ' Shown when NoteFileName is neither a page folder nor a file; the method then returns
            ' "".
            MessageBox.Show(String.Format(resources.GetString("ERR_LOCATING_NOTE"), NoteFileName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
          End If
        End If

      Else

        ' Unlike the Notes branch, the separator is added here only when NotePath is non-empty,
        ' before the Contacts root is put in front.
        If NotePath.Length <> 0 Then
          NotePath = NotePath & "\"
        End If

        NotePath = iPodDriveLetter & "Contacts\" & Application.ProductName & "\" & NotePath

        If IO.File.Exists(NotePath & NoteFileName) Then
          Dim text As String
          Dim reader As IO.StreamReader = New IO.StreamReader(NotePath & NoteFileName, System.Text.Encoding.UTF8)

          'Ignore the first line...
          reader.ReadLine()

          text = reader.ReadLine

          Try
            ' Only cards written for this product are read. Each ORG value becomes one output
            ' line, so "ORG:Buy milk" adds "Buy milk" followed by a line break.
            If text = "PRODID:" & Application.ProductName Then
              Do
                text = reader.ReadLine
                ' ReadLine returns Nothing at the end of the file, which also ends the loop.
                If text Is Nothing Then
                  'Ignore it
                ElseIf text.StartsWith("ORG:") Then
                  sbMsgs.Append(text.Substring(4))
                  sbMsgs.Append(Environment.NewLine)
                End If
              Loop Until text Is Nothing
            End If
          Catch ex As Exception
            LogFile.WriteLog("NoteLibrary.GetEntireNoteText", ex.Message, True, True)
          Finally
            reader.Close()
          End Try

        End If


      End If

    Catch ex As Exception
      LogFile.WriteLog("NoteLibrary.GetEntireNoteText", ex.Message, True, True)
    End Try

    ' Returns "" when no note was found, the card was not written for this product, or an error
    ' was logged.
    GetEntireNoteText = sbMsgs.ToString

  End Function

End Class
