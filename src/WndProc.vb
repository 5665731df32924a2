Imports System.Runtime.InteropServices

''' <summary>
''' The device-change structures and the user32 calls that register the main window for them.
''' </summary>
Public Class WndProc

    ''' <summary>
    ''' Sequential layout keeps these Integers in declared order, matching the header that starts
    ''' each device-change broadcast; dbch_devicetype says which structure follows.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class DEV_BROADCAST_HDR
        Public dbch_size As Integer
        Public dbch_devicetype As Integer
        Public dbch_reserved As Integer
    End Class

    <StructLayout(LayoutKind.Sequential)>
    Public Class DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        Public dbcc_classguid As Guid
        ''' <summary>
        ''' A single Short, so a marshaled instance has room for just the first UTF-16 unit of the
        ''' variable-length name.
        ''' </summary>
        Public dbcc_name As Short
    End Class

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Class DEV_BROADCAST_DEVICEINTERFACE_1
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
        Public dbcc_classguid As Byte()
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)>
        Public dbcc_name As Char()
    End Class

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Class DEV_BROADCAST_PORT
        Public dbcp_size As Integer
        Public dbcp_devicetype As Integer
        Public dbcp_reserved As Integer
        ''' <summary>
        ''' ByValTStr reserves 255 Unicode chars inline, so a marshaled name holds at most 254
        ''' characters plus its terminator.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=255)>
        Public dbcp_name As String
    End Class

    ''' <summary>
    ''' The A alias binds the ANSI entry point; the returned handle, zero on failure, is the one
    ''' UnregisterDeviceNotification takes.
    ''' </summary>
    Public Declare Function RegisterDeviceNotification Lib "user32" Alias "RegisterDeviceNotificationA" _
        (ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As Integer) As IntPtr

    Public Declare Function UnregisterDeviceNotification Lib "user32" (ByVal Handle As IntPtr) As Boolean

End Class
