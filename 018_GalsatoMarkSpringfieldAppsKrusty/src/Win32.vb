' Gathers Win32 constants, marshalling layouts and P/Invoke declarations for device-change
' notification, removable-volume control, free-space queries and window lookup. A window registers
' with RegisterDeviceNotification and then receives WM_DEVICECHANGE. The handler reads
' DEV_BROADCAST_HDR to learn the device type, then reads the same pointer as the volume or
' interface layout. Device handles from CreateFile feed DeviceIoControl and are then released with
' CloseHandle.
Imports System.Runtime.InteropServices

Public Class Win32

    ''' <summary>
    ''' WParam carries the event code, such as DBT_DEVICEARRIVAL, and LParam points to a
    ''' DEV_BROADCAST_HDR.
    ''' </summary>
    Public Const WM_DEVICECHANGE As Integer = &H219
    Public Const DBT_DEVICEARRIVAL As Integer = &H8000
    Public Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
    Public Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = 0
    Public Const DEVICE_NOTIFY_SERVICE_HANDLE As Integer = 1
    Public Const DBT_DEVTYP_VOLUME As Integer = 2
    Public Const DBT_DEVTYP_DEVICEINTERFACE As Integer = 5
    Public Const IOCTL_STORAGE_EJECT_MEDIA As Integer = &H2D4808
    Public Const IOCTL_STORAGE_LOAD_MEDIA As Integer = &H2D480C
    ''' <summary>
    ''' By the CTL_CODE formula below, file-system type 9, function 6, method 0 and access 0 give (9
    ''' &lt;&lt; 16) Or (6 &lt;&lt; 2) = &amp;H90000 + &amp;H18 = &amp;H90018.
    ''' </summary>
    Public Const FSCTL_LOCK_VOLUME As Integer = &H90018    '       CTL_CODE( FILE_DEVICE_FILE_SYSTEM,  6, METHOD_BUFFERED, FILE_ANY_ACCESS)
    Public Const FSCTL_DISMOUNT_VOLUME As Integer = &H90020    '    CTL_CODE( FILE_DEVICE_FILE_SYSTEM,  8, METHOD_BUFFERED, FILE_ANY_ACCESS)
    Public Const DRIVE_REMOVABLE As Short = 2
    Public Const DRIVE_CDROM As Short = 5
    ''' <summary>
    ''' CreateFile signals failure with this value, not zero, so callers compare the returned IntPtr
    ''' against -1.
    ''' </summary>
    Public Const INVALID_HANDLE_VALUE As Integer = -1

    'Microsoft Win32 file constants     
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const GENERIC_WRITE As Integer = &H40000000
    Public Const FILE_SHARE_READ As Integer = &H1
    Public Const FILE_SHARE_WRITE As Integer = &H2
    Public Const FILE_ANY_ACCESS As Integer = &H0
    Public Const FILE_READ_ACCESS As Integer = &H1
    Public Const FILE_WRITE_ACCESS As Integer = &H2
    Public Const OPEN_EXISTING As Integer = 3

    'Microsoft Win32 Device Control Codes
    ' CTL_CODE( DeviceType, Function, Method, Access ) (                 \
    '  ((DeviceType) << 16) | ((Access) << 14) | ((Function) << 2) | (Method) )  
    Public Const IOCTL_STORAGE_MEDIA_REMOVAL As Integer = &H2D4804
    Public Const IOCTL_DISK_GET_MEDIA_TYPES As Integer = &H70C00

    ''' <summary>
    ''' Guid parsing ignores case, so these two fields hold equal values.
    ''' </summary>
    Public Shared GUID_IO_MEDIA_ARRIVAL As New Guid("A5DCBF10-6530-11D2-901F-00C04FB951ED")
    Public Shared GUID_IPOD_3G As New Guid("a5dcbf10-6530-11d2-901f-00c04fb951ed")

    ''' <summary>
    ''' The system uses the low four bits of a WM_SYSCOMMAND WParam, so mask it with &amp;HFFF0
    ''' before comparing it with the SC_ values.
    ''' </summary>
    Public Const WM_NCLBUTTONDBCLK As Integer = &HA3
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const SC_MINIMIZE As Integer = &HF020
    Public Const SC_MAXIMIZE As Integer = &HF030
    Public Const SC_RESTORE As Integer = &HF120
    Public Const SC_CLOSE As Integer = &HF060

    ''' <summary>
    ''' Each layout's first field gives the real size of the block that LParam points to.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
Public Class DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        Public dbcc_classguid As Guid
        ''' <summary>
        ''' Holds only the first UTF-16 character; the rest of the null-terminated name follows in
        ''' unmanaged memory.
        ''' </summary>
        Public dbcc_name As Short
    End Class

    <StructLayout(LayoutKind.Sequential)> _
Public Class DEV_BROADCAST_VOLUME
        Public dbcv_size As Integer
        Public dbcv_devicetype As Integer
        Public dbcv_reserved As Integer
        ''' <summary>
        ''' One bit per drive letter: bit 0 is A, so a value of 16 (bit 4) means drive E.
        ''' </summary>
        Public dbcv_unitmask As Integer
        Public dbcv_flags As UShort
    End Class

    ''' <summary>
    ''' Stores the GUID as 16 raw bytes and the name as a fixed 128-character Unicode buffer, so
    ''' marshalling copies up to 128 characters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
Public Class DEV_BROADCAST_DEVICEINTERFACE1
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        <MarshalAs(UnmanagedType.ByValArray, ArraySubType:=UnmanagedType.U1, SizeConst:=16)> Public dbcc_classguid As Byte()
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> Public dbcc_name As Char()
    End Class

    ''' <summary>
    ''' Read this first and check dbcc_devicetype against DBT_DEVTYP_VOLUME or
    ''' DBT_DEVTYP_DEVICEINTERFACE before choosing the full layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
Public Class DEV_BROADCAST_HDR
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
    End Class

#Region " Win32 api functions "

    ''' <summary>
    ''' SetLastError lets Marshal.GetLastWin32Error report why a zero handle came back; Flags
    ''' selects a window or a service recipient.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="RegisterDeviceNotification", SetLastError:=True)> _
    Public Shared Function RegisterDeviceNotification(ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As Integer) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="UnregisterDeviceNotification")> _
    Public Shared Function UnregisterDeviceNotification(ByVal Handle As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetLastError")> _
    Public Shared Function GetLastError() As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="CreateFile")> _
    Public Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' These overloads differ only in the input buffer type; nInBufferSize must match the 1- or
    ''' 2-byte structure passed ByRef.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="DeviceIoControl", ExactSpelling:=True)> _
    Public Shared Function DeviceIoControl(ByVal hDevice As IntPtr, ByVal dwIoControlCode As Integer, ByVal lpInBuffer As IntPtr, ByVal nInBufferSize As Integer, ByVal lpOutBuffer As IntPtr, ByVal nOutBufferSize As Integer, ByRef lpBytesReturned As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="DeviceIoControl", ExactSpelling:=True)> _
    Public Shared Function DeviceIoControl(ByVal hDevice As IntPtr, ByVal dwIoControlCode As Integer, ByRef lpInBuffer As PREVENT_MEDIA_REMOVAL, ByVal nInBufferSize As Integer, ByVal lpOutBuffer As IntPtr, ByVal nOutBufferSize As Integer, ByRef lpBytesReturned As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="DeviceIoControl", ExactSpelling:=True)> _
    Public Shared Function DeviceIoControl(ByVal hDevice As IntPtr, ByVal dwIoControlCode As Integer, ByRef lpInBuffer As PREVENT_MEDIA_REMOVAL1, ByVal nInBufferSize As Integer, ByVal lpOutBuffer As IntPtr, ByVal nOutBufferSize As Integer, ByRef lpBytesReturned As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="CloseHandle")> _
    Public Shared Function CloseHandle(ByVal hObject As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Auto picks the ANSI or Unicode entry point; the three outputs are byte counts.
    ''' </summary>
    Public Declare Auto Function GetDiskFreeSpaceEx Lib "kernel32.dll" (ByVal Directory As String, ByRef UserSpaceFree As Long, ByRef TotalUserSpace As Long, ByRef TotalFreeSpace As Long) As Boolean

    ''' <summary>
    ''' Returns zero when no window matches; Nothing for either argument matches any value.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindow")> _
    Public Shared Function FindWindow(ByVal strClassName As String, _
        ByVal strWindowName As String) As Integer
    End Function

    ''' <summary>
    ''' The single byte is the PreventMediaRemoval flag for IOCTL_STORAGE_MEDIA_REMOVAL: nonzero
    ''' locks the media in the drive, zero releases it.
    ''' </summary>
    Public Structure PREVENT_MEDIA_REMOVAL
        Dim P1 As Byte
    End Structure
    Public Structure PREVENT_MEDIA_REMOVAL1
        Dim P1 As Byte
        Dim P2 As Byte
    End Structure
#End Region

End Class
