' Declares native calls for reading the Windows directory and querying FTDI device details, plus
' driver-label constants and two module-wide strings shared by every caller. String parameters are
' marshalled as VBByRefStr, so native code writes into the caller's string.
Imports System.Runtime.InteropServices
Module WinAPI

    ''' <summary>
    ''' The caller must pre-fill lpBuffer with at least nSize characters, because the native call
    ''' writes into that space and returns the count written.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="GetWindowsDirectoryA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> Public Function GetWindowsDirectory(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpBuffer As String, ByVal nSize As Integer) As Integer
    End Function

    '************************************************************************
    ' FT_GetDeviceInfoDetail
    ' This function returns the same information as FT_GetDeviceInfo and one
    ' extra piece of information - the port location.
    '************************************************************************
    <DllImport("FTD2XX.dll", EntryPoint:="FT_GetDeviceInfoDetail", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> Public Function FT_GetDeviceInfoDetail(ByVal Index As Integer, ByRef Flags As Integer, ByRef TheType As Integer, ByRef ID As Integer, ByRef LocId As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef SerialNumber As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef Description As String, ByRef Handle As Integer) As Integer
    End Function

    Public Const Driver_NONE As String = "NONE"
    Public Const Direct_Driver As String = "USB"
    Public Const COM_Port_Driver As String = "COM"
    ''' <summary>
    ''' Both suffixes begin with a space so they can be appended directly after other text.
    ''' </summary>
    Public Const Detected_Direct_Driver As String = " (detected: Direct USB Driver)"
    Public Const Detected_COM_Port_Driver As String = " (detected: VCP (Virtual COM Port) Driver)"
    Public Const sCritical_Error As String = "Critical error"

    ''' <summary>
    ''' Module-level and mutable, so all callers share one value; it starts empty, not Driver_NONE.
    ''' </summary>
    Public Driver_TYPE As String = ""
    Public sCurrentStopMessage As String = ""
End Module
