' Declares Windows API entry points for window positioning, shell file information, drive type,
' message beeps, working-set sizing, network presence and system restore points. Each is a Shared
' function with an empty body. DllImport routes the call to the named DLL, and SetLastError lets
' callers read Marshal.GetLastWin32Error after a failure. Parameters marked VBByRefStr pass a VB
' string by reference, so the native side can read and change its buffer.
Imports Microsoft.Win32.RegistryKey
Imports System.Windows.Forms.Application
Imports System.Drawing.Bitmap
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Runtime
Imports Microsoft

Namespace Win32
Public Class Declarations
    <DllImport("user32", EntryPoint:="SetWindowPos", CharSet:=CharSet.Auto, SetLastError:=True, ExactSpelling:=False)> _
    Public Shared Function SetWindowPos(ByVal Handle As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal CX As Integer, ByVal CY As Integer, ByVal wFlags As Win32.ShowWindowPosition) As Integer

    End Function
    ''' <summary>
    ''' CharSet.Auto with ExactSpelling False lets the runtime bind either the W or the A form of
    ''' the export, so the strings in shFileInfo need the same character set.
    ''' </summary>
    <DllImport("Shell32", EntryPoint:="SHGetFileInfo", CharSet:=CharSet.Auto, SetLastError:=True, ExactSpelling:=False)> _
    Public Shared Function SHGetFileInfo(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef DrivePath As String, ByVal fileAttributes As Integer, <Out()> ByRef FileInfo As shFileInfo, ByVal countBytesFileInfo As Integer, ByVal flags As Integer) As Integer

    End Function
    <DllImport("kernel32", EntryPoint:="GetDriveType", CharSet:=CharSet.Auto, SetLastError:=True, ExactSpelling:=False)> _
    Public Shared Function GetDriveType(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef nDrive As String) As Integer

    End Function
    <DllImport("user32", EntryPoint:="MessageBeep", CharSet:=CharSet.Auto, SetLastError:=True, ExactSpelling:=False)> _
    Public Shared Function MessageBeep(ByVal wType As Integer) As Integer

    End Function
    ''' <summary>
    ''' Passing -1 for both sizes asks Windows to trim the process working set as far as it can.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="SetProcessWorkingSetSize", CharSet:=CharSet.Auto, SetLastError:=True, ExactSpelling:=False)> _
    Public Shared Function SetProcessWorkingSetSize(ByVal hProcess As IntPtr, ByVal dwMinimumWorkingSetSize As Integer, ByVal dwMaximumWorkingSetSize As Integer) As Integer

    End Function
    <DllImport("sensapi.dll", EntryPoint:="IsNetworkAlive", CharSet:=CharSet.Auto, SetLastError:=True, ExactSpelling:=False)> _
    Public Shared Function IsNetworkAlive(<Out()> ByRef flags As Integer) As Boolean

    End Function
    ''' <summary>
    ''' Both structures go by reference because the native function takes pointers to them.
    ''' </summary>
    <DllImport("SrClient.dll", EntryPoint:="SRSetRestorePoint", CharSet:=CharSet.Auto, SetLastError:=True, ExactSpelling:=False)> _
    Public Shared Function SRSetRestorePoint(ByRef pRestorePtSpec As HelperClasses.Helper.SystemRestore.RestorePointInfo, ByRef pSMgrStatus As HelperClasses.Helper.SystemRestore.StateStatus) As Boolean

    End Function

End Class
End Namespace
