Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' Window that is never shown and only receives WM_DEVICECHANGE, turning volume arrivals and
''' removals into drive letter events.
''' </summary>
Public Class DeviceDetect
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Public Event iPodMounted(ByVal iPodDriveLetter As String)
    Public Event DeviceDismounted(ByVal DeviceDriveLetter As String)

    Private hDevNotify As IntPtr

    Public Sub New()
        InitializeComponent()
        ' Reading Handle inside registration creates the window handle, so registering from the
        ' constructor works.
        RegisterHidNotification()
    End Sub

    Public Sub RegisterHidNotification()
        Dim lBuffer As IntPtr       '' Unmanaged copy of DEV_BROADCAST_DEVICEINTERFACE
        Dim DevBroadcast As New DEV_BROADCAST_DEVICEINTERFACE '' Device info GUID instance
        Dim lReturnValue As IntPtr  '' Notify Handle

        '' Get the needed size for the DevBroadcast structure
        Dim lSize As Integer = Marshal.SizeOf(DevBroadcast)
        '' Give the size of structure, fill in the dbcc_size field
        DevBroadcast.dbcc_size = lSize
        '' Fill in the dbcc_devicetype field.
        DevBroadcast.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE

        DevBroadcast.dbcc_reserved = 0

        '' Fill in the media arrival GUID to the dbcc_classguid field.
        DevBroadcast.dbcc_classguid = GUID_IO_MEDIA_ARRIVAL

        '' Allocate memory for DevBroadcast with lSize(size)
        lBuffer = Marshal.AllocHGlobal(lSize)
        '' Copy the DEV_BROADCAST_DEVICEINTERFACE structure 
        '' to the newly allocated memory
        Marshal.StructureToPtr(DevBroadcast, lBuffer, True)

        '' Call the RegisterDeviceNotification API to Register!
        lReturnValue = RegisterDeviceNotification(Handle, lBuffer, DEVICE_NOTIFY_WINDOW_HANDLE)

        Marshal.PtrToStructure(lBuffer, DevBroadcast)
        Marshal.FreeHGlobal(lBuffer)
        hDevNotify = lReturnValue

        '' See if RegisterDeviceNotification() call was failed.
        Dim lErrorValue As Integer  '' GetLastError() Return
        ' A zero notify handle means registration failed, and the raw error code is shown.
        If lReturnValue.Equals(IntPtr.Zero) Then
            '' Failed
            lErrorValue = GetLastError()

            '' See what kind of error happended here.
            MessageBox.Show(lErrorValue.ToString)
        End If

    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        If Not hDevNotify.Equals(IntPtr.Zero) Then
            UnregisterDeviceNotification(hDevNotify)
            hDevNotify = IntPtr.Zero
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_DEVICECHANGE Then
            ''  OnDeviceChange msg
            OnDeviceChange(m)
        End If
        ' Default processing still runs for every message, including device changes.
        MyBase.WndProc(m)
    End Sub

    ''  Handles WM_DEVICECHANGE messages
    Private Sub OnDeviceChange(ByVal msg As Message)
        Dim deviceType As Integer
        ' WParam carries the event type, and LParam points to a broadcast structure.
        deviceType = msg.WParam.ToInt32
        ''  Device Attachment Message
        If deviceType = DBT_DEVICEARRIVAL OrElse deviceType = DBT_DEVICEREMOVECOMPLETE Then
            Dim hdr As New DEV_BROADCAST_HDR
            Dim di As New DEV_BROADCAST_DEVICEINTERFACE1
            Dim vdi As New DEV_BROADCAST_VOLUME
            ' Only the header is read first to learn which structure LParam holds, and only volume
            ' broadcasts are handled.
            Marshal.PtrToStructure(msg.LParam, hdr)
            If hdr.dbcc_devicetype = DBT_DEVTYP_VOLUME Then
                Marshal.PtrToStructure(msg.LParam, vdi)

                ' Bit 0 of the unit mask is drive A, so bit 4 set gives 4, and 4 + 65 is
                ' "E".
                For c As Integer = 0 To 25
                    If ((vdi.dbcv_unitmask >> c) And 1) = 1 Then
                        Dim ch As Char
                        ch = Convert.ToChar(c + 65)

                        Dim DeviceDriveLetter As String = ch.ToString

                        If deviceType = DBT_DEVICEARRIVAL Then
                            ' On arrival, a volume counts as a player only when an iPod_Control folder is
                            ' at its root.
                            If Directory.Exists(DeviceDriveLetter & ":\iPod_Control") Then
                                RaiseEvent iPodMounted(DeviceDriveLetter)
                            End If
                        Else
                            ' Removal is raised for every volume, because the removed drive can no longer
                            ' be checked for the folder.
                            RaiseEvent DeviceDismounted(DeviceDriveLetter)
                        End If
                    End If
                Next
            End If
        End If
    End Sub
End Class
