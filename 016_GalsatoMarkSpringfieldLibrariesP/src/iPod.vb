' Reads identifying data for a device mounted at a drive path. The constructor parses the text
' file iPod_Control\Device\SysInfo line by line into the read-only string properties. When it sees
' the model number key, it looks up a built-in code table to choose an iPodTypes value. If SysInfo
' is absent but iPod_Control\iTunes\iTunesSD exists, the type is set to shuffle instead. The
' shared GetiPodName is independent of any instance: it reads a name from the binary DeviceInfo
' file, or falls back to the volume label through GetVolumeInformation. Failures in either path
' are reported in a message box rather than thrown.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
Imports System.Data

Public Class iPod
    ''' <summary>
    ''' Drive path as given to the constructor; "\iPod_Control..." is appended directly, so it is
    ''' expected without a trailing separator, e.g. "E:" gives "E:\iPod_Control\Device\SysInfo".
    ''' </summary>
    Private iPodDrive As String

#Region " Enumerations "
    Public Enum iPodTypes
        iPod1G
        iPod2G
        iPod3G
        iPod4G
        iPod4GColor
        iPod5GWhite
        iPod5GBlack
        iPodU2
        iPodU2Color
        iPodphoto
        iPodshuffle
        iPodminiBlue
        iPodminiGold
        iPodminiGreen
        iPodminiPink
        iPodminiSilver
        iPodnanoBlack
        iPodnanoWhite
    End Enum
#End Region

#Region " Properties "
    ''' <summary>
    ''' Stays iPod1G when no SysInfo or iTunesSD is found, or when the model number matches no table
    ''' row.
    ''' </summary>
    Private _iPodType As iPodTypes = iPodTypes.iPod1G
    Public ReadOnly Property iPodType() As iPodTypes
        Get
            Return _iPodType
        End Get
    End Property

    ''' <summary>
    ''' This and the following string properties are assigned only by the constructor, and remain
    ''' Nothing when SysInfo lacks the matching key.
    ''' </summary>
    Private _BoardHwName As String
    Public ReadOnly Property BoardHwName() As String
        Get
            Return _BoardHwName
        End Get
    End Property

    Private _ModelNumber As String
    Public ReadOnly Property ModelNumber() As String
        Get
            Return _ModelNumber
        End Get
    End Property

    Private _SerialNumber As String
    Public ReadOnly Property SerialNumber() As String
        Get
            Return _SerialNumber
        End Get
    End Property

    Private _FirewireGuid As String
    Public ReadOnly Property FirewireGuid() As String
        Get
            Return _FirewireGuid
        End Get
    End Property

    Private _HddFirmwareRevision As String
    Public ReadOnly Property HddFirmwareRevision() As String
        Get
            Return _HddFirmwareRevision
        End Get
    End Property

    Private _RegionCode As String
    Public ReadOnly Property RegionCode() As String
        Get
            Return _RegionCode
        End Get
    End Property

    Private _PolicyFlags As String
    Public ReadOnly Property PolicyFlags() As String
        Get
            Return _PolicyFlags
        End Get
    End Property

    Private _BuildId As String
    Public ReadOnly Property BuildId() As String
        Get
            Return _BuildId
        End Get
    End Property

    Private _BoardHwRev As String
    Public ReadOnly Property BoardHwRev() As String
        Get
            Return _BoardHwRev
        End Get
    End Property

    Private _BoardHwSwInterfaceRev As String
    Public ReadOnly Property BoardHwSwInterfaceRev() As String
        Get
            Return _BoardHwSwInterfaceRev
        End Get
    End Property

    Private _BootLoaderImageRev As String
    Public ReadOnly Property BootLoaderImageRev() As String
        Get
            Return _BootLoaderImageRev
        End Get
    End Property

    Private _DiskModeImageRev As String
    Public ReadOnly Property DiskModeImageRev() As String
        Get
            Return _DiskModeImageRev
        End Get
    End Property

    Private _DiagImageRev As String
    Public ReadOnly Property DiagImageRev() As String
        Get
            Return _DiagImageRev
        End Get
    End Property

    Private _OSImageRev As String
    Public ReadOnly Property OSImageRev() As String
        Get
            Return _OSImageRev
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Everything is read during construction; an empty drive string skips all file access and
    ''' leaves the defaults, while Nothing throws on .Length before any check.
    ''' </summary>
    Public Sub New(ByVal iPodDriveLetter As String)
        iPodDrive = iPodDriveLetter

        If iPodDrive.Length > 0 Then
            Dim fileName As String = iPodDrive & "\iPod_Control\Device\SysInfo"

            If File.Exists(fileName) Then
                Dim iPodFile As StreamReader = Nothing
                Try
                    iPodFile = New StreamReader(fileName)
                    Dim line As String
                    Dim i As Integer
                    Dim prop As String
                    Dim value As String
                    Dim value2 As String
                    ' Peek returns -1 at end of stream, so the loop reads every line until the
                    ' file is exhausted.
                    Do While iPodFile.Peek >= 0
                        line = iPodFile.ReadLine()
                        ' Blank lines and lines without a colon are skipped; any other line is split
                        ' at its first colon into key and value.
                        If line.Length > 0 AndAlso line.IndexOf(":") > -1 Then
                            i = line.IndexOf(":")
                            prop = line.Substring(0, i).Trim
                            value = line.Substring(i + 1).Trim
                            ' Splits a parenthesised suffix into value2: for "0x1A (26)", value
                            ' becomes "0x1A " (untrimmed, trailing space kept) and value2 becomes
                            ' "26".
                            If value.IndexOf("(") > -1 AndAlso value.IndexOf(")") > 0 Then
                                i = value.IndexOf("(")
                                value2 = value.Substring(i + 1)
                                value = value.Substring(0, i)
                                i = value2.IndexOf(")")
                                value2 = value2.Substring(0, i)
                            Else
                                ' Without parentheses value2 is the whole value, so the hex
                                ' replacement below leaves such a value unchanged.
                                value2 = value
                            End If
                            ' A hex-prefixed value is replaced by its parenthesised text, so "0x1A
                            ' (26)" is stored as "26"; a non-hex value keeps only the text before
                            ' "(", with its trailing space.
                            If value.StartsWith("0x") Then
                                value = value2
                            End If
                            ' Keys are matched exactly and case-sensitively; unknown keys are
                            ' ignored, and a repeated key overwrites the earlier value with the
                            ' later line's.
                            Select Case prop
                                Case "BoardHwName" : _BoardHwName = value
                                Case "pszSerialNumber" : _SerialNumber = value
                                Case "ModelNumStr"
                                    _ModelNumber = value
                                    ' The lookup table is rebuilt each time a ModelNumStr line is
                                    ' read; each row maps a model code to a type label, and the
                                    ' capacity column is never read here.
                                    Dim model As DataTable = New DataTable
                                    Dim s2 As String = ""
                                    Dim dr As DataRow
                                    model.Columns.Add("model", Type.[GetType]("System.String"))
                                    model.Columns.Add("ipodtype", Type.[GetType]("System.String"))
                                    model.Columns.Add("capacity", Type.[GetType]("System.String"))
                                    model.Rows.Add("A004", "nano-white", "2GB")
                                    model.Rows.Add("A099", "nano-black", "2GB")
                                    model.Rows.Add("A005", "nano-white", "4GB")
                                    model.Rows.Add("A107", "nano-black", "4GB")
                                    model.Rows.Add("PX766", "shuffle", "1GB")
                                    model.Rows.Add("PX765", "shuffle", "512MB")
                                    model.Rows.Add("A079", "4G Color", "20GB")
                                    model.Rows.Add("A127", "U2 Color", "20GB")
                                    model.Rows.Add("9800", "mini-silver", "4GB")
                                    model.Rows.Add("9802", "mini-blue", "4GB")
                                    model.Rows.Add("9804", "mini-pink", "4GB")
                                    model.Rows.Add("9806", "mini-green", "4GB")
                                    model.Rows.Add("9801", "mini-silver", "6GB")
                                    model.Rows.Add("9803", "mini-blue", "6GB")
                                    model.Rows.Add("9805", "mini-pink", "6GB")
                                    model.Rows.Add("9807", "mini-green", "6GB")
                                    model.Rows.Add("PX762", "mini-silver", "6GB")
                                    model.Rows.Add("9829", "photo", "30GB")
                                    model.Rows.Add("9830", "photo", "60GB")
                                    model.Rows.Add("PS492", "photo", "30GB")
                                    model.Rows.Add("PS493", "photo", "60GB")
                                    model.Rows.Add("A148", "5G-white", "30GB")
                                    model.Rows.Add("9725", "shuffle", "1GB")
                                    model.Rows.Add("9724", "shuffle", "512MB")
                                    model.Rows.Add("9787", "U2", "20GB")
                                    model.Rows.Add("9586", "photo", "60GB")
                                    model.Rows.Add("9585", "photo", "40GB")
                                    model.Rows.Add("9268", "4G", "40GB")
                                    model.Rows.Add("9282", "4G", "20GB")
                                    model.Rows.Add("A002", "5G-white", "30GB")
                                    model.Rows.Add("A146", "5G-black", "30GB")
                                    model.Rows.Add("A003", "5G-white", "60GB")
                                    model.Rows.Add("A147", "5G-black", "60GB")
                                    model.Rows.Add("9160", "mini-silver", "4GB")
                                    model.Rows.Add("9437", "mini-gold", "4GB")
                                    model.Rows.Add("9436", "mini-blue", "4GB")
                                    model.Rows.Add("9435", "mini-pink", "4GB")
                                    model.Rows.Add("9434", "mini-green", "4GB")
                                    model.Rows.Add("PW753", "mini-silver", "4GB")
                                    model.Rows.Add("PE435", "4G", "20GB")
                                    model.Rows.Add("PE436", "4G", "40GB")
                                    model.Rows.Add("9245", "3G", "40GB")
                                    model.Rows.Add("8948", "3G", "30GB")
                                    model.Rows.Add("9244", "3G", "20GB")
                                    model.Rows.Add("9460", "3G", "15GB")
                                    model.Rows.Add("8946", "3G", "15GB")
                                    model.Rows.Add("1040", "3G", "15GB")
                                    model.Rows.Add("8976", "3G", "10GB")
                                    model.Rows.Add("8513", "1G", "5GB")
                                    model.Rows.Add("8696", "1G", "5GB")
                                    model.Rows.Add("8697", "1G", "5GB")
                                    model.Rows.Add("8541", "1G", "5GB")
                                    model.Rows.Add("8709", "1G", "10GB")
                                    model.Rows.Add("8738", "2G", "20GB")
                                    model.Rows.Add("8741", "2G", "20GB")
                                    model.Rows.Add("8737", "2G", "10GB")
                                    model.Rows.Add("8740", "2G", "10GB")
                                    model.Rows.Add("1019", "2G", "10GB")
                                    ' The first row whose code occurs anywhere inside ModelNumber
                                    ' wins, so row order decides the result if more than one code
                                    ' is contained; e.g. "M9800" contains "9800" and yields
                                    ' "mini-silver". ModelNumber already returns the value
                                    ' assigned just above.
                                    For Each dr In model.Rows
                                        If ModelNumber.IndexOf(dr("model").ToString()) > -1 Then
                                            s2 = dr("ipodtype").ToString()
                                            Exit For
                                        End If
                                    Next
                                    ' Maps the table label to the enum; an empty s2 (no row
                                    ' matched) falls to Case Else and gives iPod1G.
                                    Select Case s2
                                        Case "nano-white" : _iPodType = iPodTypes.iPodnanoWhite
                                        Case "nano-black" : _iPodType = iPodTypes.iPodnanoBlack
                                        Case "shuffle" : _iPodType = iPodTypes.iPodshuffle
                                        Case "U2" : _iPodType = iPodTypes.iPodU2
                                        Case "U2 Color" : _iPodType = iPodTypes.iPodU2Color
                                        Case "photo" : _iPodType = iPodTypes.iPodphoto
                                        Case "4G" : _iPodType = iPodTypes.iPod4G
                                        Case "4G Color" : _iPodType = iPodTypes.iPod4GColor
                                        Case "5G-black" : _iPodType = iPodTypes.iPod5GBlack
                                        Case "5G-white" : _iPodType = iPodTypes.iPod5GWhite
                                        Case "mini-silver" : _iPodType = iPodTypes.iPodminiSilver
                                        Case "mini-gold" : _iPodType = iPodTypes.iPodminiGold
                                        Case "mini-green" : _iPodType = iPodTypes.iPodminiGreen
                                        Case "mini-pink" : _iPodType = iPodTypes.iPodminiPink
                                        Case "mini-blue" : _iPodType = iPodTypes.iPodminiBlue
                                        Case "3G" : _iPodType = iPodTypes.iPod3G
                                        Case "2G" : _iPodType = iPodTypes.iPod2G
                                        Case "1G" : _iPodType = iPodTypes.iPod1G
                                        Case Else : _iPodType = iPodTypes.iPod1G
                                    End Select

                                Case "FirewireGuid" : _FirewireGuid = value
                                Case "HddFirmwareRev" : _HddFirmwareRevision = value
                                Case "RegionCode" : _RegionCode = value
                                Case "PolicyFlags" : _PolicyFlags = value
                                Case "buildID" : _BuildId = value
                                Case "boardHwRev" : _BoardHwRev = value
                                Case "boardHwSwInterfaceRev" : _BoardHwSwInterfaceRev = value
                                Case "bootLoaderImageRev" : _BootLoaderImageRev = value
                                Case "diskModeImageRev" : _DiskModeImageRev = value
                                Case "diagImageRev" : _DiagImageRev = value
                                Case "osImageRev" : _OSImageRev = value
                            End Select
                        End If
                    Loop
                Catch e As Exception
                    ' Any exception ends parsing of the remaining lines; properties assigned
                    ' before it keep their values, and construction still completes after the
                    ' warning is shown.
                    MessageBox.Show(e.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Finally
                    ' Runs on success and failure alike, so the file handle is released even when
                    ' a line fails to parse.
                    If iPodFile IsNot Nothing Then iPodFile.Close()
                End Try
            Else
                ' Fallback when SysInfo does not exist: the presence of iTunesSD alone sets the
                ' shuffle type, and every string property stays Nothing.
                Dim iTunesSD As String = iPodDrive & "\iPod_Control\iTunes\iTunesSD"
                If File.Exists(iTunesSD) Then
                    _iPodType = iPodTypes.iPodshuffle
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Win32 call used only to read the volume label into VolumeNameBuffer; its return value is
    ''' never checked, so a failed call leaves the buffer empty.
    ''' </summary>
    Private Declare Function GetVolumeInformation Lib "kernel32.dll" Alias "GetVolumeInformation" (ByVal PathName As String, ByVal VolumeNameBuffer As StringBuilder, ByVal VolumeNameSize As UInt32, ByRef VolumeSerialNumber As UInt32, ByRef MaximumComponentLength As UInt32, ByRef FileSystemFlags As UInt32, ByVal FileSystemNameBuffer As StringBuilder, ByVal FileSystemNameSize As UInt32) As Long
    ''' <summary>
    ''' Unlike the constructor, this appends "iPod_Control..." without a separator, so the argument
    ''' must end in one, e.g. "E:\" gives "E:\iPod_Control\iTunes\DeviceInfo". Returns "" when the
    ''' argument is empty or no name can be obtained.
    ''' </summary>
    Public Shared Function GetiPodName(ByVal iPodDriveLetter As String) As String
        Dim iPodName As String = ""
        Try
            If iPodDriveLetter.Length > 0 Then
                Dim DeviceInfo As String = iPodDriveLetter & "iPod_Control\iTunes\DeviceInfo"
                Dim fs As FileStream = Nothing
                Dim br As BinaryReader
                Dim byteArray() As Char
                Dim DeviceInfoRead As Boolean = False

                If File.Exists(DeviceInfo) Then
                    Try
                        fs = New FileStream(DeviceInfo, FileMode.Open)
                        ' With Unicode encoding, the reader decodes characters as UTF-16
                        ' little-endian, two bytes each.
                        br = New BinaryReader(fs, System.Text.Encoding.Unicode)
                        ' The file starts with a little-endian 16-bit character count; bytes 05 00
                        ' give 5, so the next ten bytes are read as five characters. ReadChars
                        ' returns fewer if the file ends early.
                        Dim nameLength As Integer = Convert.ToInt32(br.ReadUInt16())
                        byteArray = br.ReadChars(nameLength)
                        Dim name As String = New String(byteArray)
                        ' Closing here and again in Finally is harmless, because a stream may be
                        ' closed more than once.
                        br.Close()
                        fs.Close()
                        iPodName = name
                        ' Set only after a complete read, so any exception above, which the empty
                        ' Catch swallows, sends control to the volume-label fallback; a count of
                        ' zero still counts as read and returns "".
                        DeviceInfoRead = True
                    Catch
                    Finally
                        If fs IsNot Nothing Then fs.Close()
                    End Try
                End If
                If Not DeviceInfoRead Then
                    Dim nSerialNumber As UInt32
                    Dim maxComponentLength As UInt32
                    ' The capacities (50 and 25) are passed as the buffer sizes, limiting how many
                    ' characters the API may write into each builder.
                    Dim pVSNBuffer As New StringBuilder(50)
                    Dim pFSTBuffer As New StringBuilder(25)

                    nSerialNumber = Convert.ToUInt32(0)
                    maxComponentLength = Convert.ToUInt32(0)
                    ' Only the label buffer is used afterwards; the serial number, component
                    ' length and file-system name filled by the call are discarded.
                    GetVolumeInformation(iPodDriveLetter, pVSNBuffer, Convert.ToUInt32(pVSNBuffer.Capacity), nSerialNumber, maxComponentLength, 0, pFSTBuffer, Convert.ToUInt32(pFSTBuffer.Capacity))
                    iPodName = pVSNBuffer.ToString
                End If
            End If
        Catch e As Exception
            ' Catches errors outside the inner file read, including a Nothing argument failing on
            ' .Length; the function then returns whatever name was set, usually "".
            MessageBox.Show(e.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        Return iPodName
    End Function

End Class
