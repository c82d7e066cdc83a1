Option Explicit On
Option Strict On

Imports System.Collections
Imports System.ComponentModel
Imports System.Linq
Imports System.Configuration.Install
Imports Microsoft.Win32

' Stand-in for System.ServiceProcess.ServiceInstaller and ServiceProcessInstaller, the installers
' that create and delete a Windows service. Install writes the service's key where Windows keeps
' it, HKLM\SYSTEM\CurrentControlSet\Services\<name>, so ServiceController and the program's own
' registry edits see one database; Uninstall deletes it.
Namespace System.ServiceProcess

    ''' <summary>Holds the account the service runs under; ServiceInstaller writes it.</summary>
    Public Class ServiceProcessInstaller
        Inherits Installer

        Public Property Account As ServiceAccount
        Public Property Username As String
        Public Property Password As String

        Friend ReadOnly Property ObjectName As String
            Get
                Select Case Account
                    Case ServiceAccount.LocalService : Return "NT AUTHORITY\LocalService"
                    Case ServiceAccount.NetworkService : Return "NT AUTHORITY\NetworkService"
                    Case ServiceAccount.LocalSystem : Return "LocalSystem"
                    Case Else : Return Username
                End Select
            End Get
        End Property

    End Class

    Public Class ServiceInstaller
        Inherits Installer

        Public Property DisplayName As String = ""
        Public Property ServiceName As String = ""
        Public Property Description As String = ""
        Public Property StartType As ServiceStartMode = ServiceStartMode.Manual
        Public Property ServicesDependedOn As String() = New String() {}

        ''' <summary>
        ''' The image path is the installer's /assemblypath parameter, and the account comes from a
        ''' ServiceProcessInstaller beside this one, as on Windows. An existing name fails (1073).
        ''' </summary>
        Public Overrides Sub Install(ByVal stateSaver As IDictionary)
            MyBase.Install(stateSaver)
            ' Windows ends the list at the first empty name, and writes each by its service name
            ' (a display name is looked up), before the new key is opened.
            Dim Depends As String() = ServicesDependedOn.TakeWhile(Function(D) D <> "").Select(AddressOf ServiceNameOf).ToArray()
            Using Services As RegistryKey = Registry.LocalMachine.CreateSubKey(ServiceController.ServicesKey)
                If Services.OpenSubKey(ServiceName) IsNot Nothing Then
                    ServiceController.SetLastError(1073)
                    Throw New Win32Exception(1073)
                End If
                Using Key As RegistryKey = Services.CreateSubKey(ServiceName)
                    stateSaver("ServiceCreated") = True
                    Key.SetValue("Type", CInt(ServiceType.Win32OwnProcess))
                    Key.SetValue("Start", CInt(StartType))
                    Key.SetValue("ErrorControl", 1)
                    Key.SetValue("ImagePath", """" & Context.Parameters("assemblypath") & """", RegistryValueKind.ExpandString)
                    Key.SetValue("DisplayName", DisplayName)
                    If Description <> "" Then Key.SetValue("Description", Description)
                    If Depends.Length > 0 Then Key.SetValue("DependOnService", Depends, RegistryValueKind.MultiString)
                    For Each Sibling As Installer In Parent.Installers
                        If TypeOf Sibling Is ServiceProcessInstaller Then Key.SetValue("ObjectName", Convert.ToString(DirectCast(Sibling, ServiceProcessInstaller).ObjectName))
                    Next
                End Using
            End Using
            ServiceController.Forget(ServiceName)
        End Sub

        Public Overrides Sub Rollback(ByVal savedState As IDictionary)
            MyBase.Rollback(savedState)
            If savedState.Contains("ServiceCreated") Then Delete()
        End Sub

        ''' <summary>An unknown name fails with 1060, as on Windows.</summary>
        Public Overrides Sub Uninstall(ByVal savedState As IDictionary)
            MyBase.Uninstall(savedState)
            Using Services As RegistryKey = Registry.LocalMachine.OpenSubKey(ServiceController.ServicesKey)
                If Services Is Nothing OrElse Services.OpenSubKey(ServiceName) Is Nothing Then
                    ServiceController.SetLastError(1060)
                    Throw New Win32Exception(1060)
                End If
            End Using
            Delete()
        End Sub

        Private Shared Function ServiceNameOf(ByVal Name As String) As String
            Try
                Return New ServiceController(Name).ServiceName
            Catch ex As InvalidOperationException
                Return Name
            End Try
        End Function

        Private Sub Delete()
            Using Services As RegistryKey = Registry.LocalMachine.OpenSubKey(ServiceController.ServicesKey, True)
                Services.DeleteSubKeyTree(ServiceName)
            End Using
            ServiceController.Forget(ServiceName)
        End Sub

    End Class

End Namespace
