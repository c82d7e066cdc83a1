Imports System.Runtime.InteropServices

Namespace Win32
''' <summary>
''' Flags of SetWindowPos (SWP_*), under both names that the callers use.
''' </summary>
<Flags()> _
Public Enum ShowWindowPosition As Integer
    NoSize = &H1
    NoMove = &H2
    NoZOrder = &H4
    NoRedraw = &H8
    NoActivate = &H10
    FrameChanged = &H20
    ShowWindow = &H40
    HideWindow = &H80
    NoCopyBits = &H100
    NoOwnerZOrder = &H200
    NoSendChanging = &H400
    swpNoActivate = NoActivate
    swpNoOwnerZOrder = NoOwnerZOrder
End Enum

''' <summary>
''' SHFILEINFO, filled by SHGetFileInfo.
''' </summary>
<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
Public Structure shFileInfo
    Public hIcon As IntPtr
    Public iIcon As Integer
    Public dwAttributes As Integer
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
End Structure

''' <summary>
''' Window messages and their answers.
''' </summary>
Public Module Messages
    Public Const WM_MOUSEACTIVATE As Integer = &H21
    Public Const MA_NOACTIVATE As Integer = 3
End Module
End Namespace
