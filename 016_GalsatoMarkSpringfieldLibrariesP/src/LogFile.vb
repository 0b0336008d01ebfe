Option Strict On
Option Explicit On 

Imports System.IO
Imports System.Text

''' <summary>
''' Writes to a log file.
''' </summary>
Public Class LogFile

    ''' <summary>
    ''' Writes one entry to the application log. When DisplayMessageBox is True the modal box comes
    ''' first, so the file is appended only after the user closes it. Errors while rolling over or
    ''' writing are swallowed.
    ''' </summary>
    Public Shared Sub WriteLog(ByVal Location As String, ByVal LogText As String, ByVal IsError As Boolean, ByVal DisplayMessageBox As Boolean)

        ' Display the error message onscreen
        ' Write the error to the log file

        Dim strPath As String

        strPath = Application.UserAppDataPath & "\" & Application.ProductName & ".log"

        If File.Exists(strPath) Then

            Try
                Dim fInfo As FileInfo
                fInfo = New FileInfo(strPath)
                ' The size check runs before this entry is written, so the live file can pass
                ' 50000 bytes by one entry. Only one older file is kept, and each rollover
                ' replaces it.
                If fInfo.Length > 50000 Then
                    Dim oldPath As String
                    oldPath = Application.UserAppDataPath & "\" & Application.ProductName & "_old.log"
                    If File.Exists(oldPath) Then File.Delete(oldPath)
                    File.Move(strPath, oldPath)
                End If
            Catch
                ' If any error occurs deleting/moving the original log file don't worry, we will just throw away the extra info.
            End Try

        End If

        Dim str As StreamWriter
        ' The writer is created outside the Try, so a failure to open the file reaches the caller
        ' instead of being swallowed.
        str = New StreamWriter(strPath, True)
        Try
            Dim msgText As New StringBuilder
            msgText.Append("Date/Time: " & Date.Now.ToShortDateString & ":" & Date.Now.ToShortTimeString & vbCrLf)
            msgText.Append("Module:    " & Location & vbCrLf)
            msgText.Append("Message:   " & LogText & vbCrLf)
            If DisplayMessageBox = True Then
                If IsError = True Then
                    MessageBox.Show(msgText.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Else
                    MessageBox.Show(msgText.ToString, "Message", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
            End If
            ' Each entry starts with a blank line, and the ERROR marker shares the Date/Time line.
            ' msgText already ends in vbCrLf, so WriteLine leaves one more blank line after the
            ' entry.
            str.WriteLine()
            If IsError = True Then str.Write("** ERROR ** ")
            str.WriteLine(msgText.ToString)
        Catch
            ' If there is an error writing to the log file don't worry, we will just throw away the extra info.
        Finally
            str.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same rollover rule as WriteLog, on separate "_debug" files. Each call writes one line and
    ''' never shows a message box.
    ''' </summary>
    Public Shared Sub WriteDebugLog(ByVal LogText As String)

        'Writes debug info to a ".debug.log" file

        Dim strPath As String

        strPath = Application.UserAppDataPath & "\" & Application.ProductName & "_debug.log"

        If File.Exists(strPath) Then

            Try
                Dim fInfo As FileInfo
                fInfo = New FileInfo(strPath)
                If fInfo.Length > 50000 Then
                    Dim oldPath As String
                    oldPath = Application.UserAppDataPath & "\" & Application.ProductName & "_debug_old.log"
                    If File.Exists(oldPath) Then File.Delete(oldPath)
                    File.Move(strPath, oldPath)
                End If
            Catch
            End Try

        End If

        Dim str As StreamWriter
        str = New StreamWriter(strPath, True)

        Try

            Dim msgText As New StringBuilder
            ' The timestamp uses the current culture's short date and time formats, so the line
            ' layout varies by locale.
            msgText.Append(Date.Now.ToShortDateString & ":" & Date.Now.ToShortTimeString & " - ")
            msgText.Append(LogText)
            str.WriteLine(msgText.ToString)

        Catch
            ' If there is an error writing to the log file don't worry, we will just throw away the extra info.
        Finally
            str.Close()
        End Try

    End Sub

End Class
