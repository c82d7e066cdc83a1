Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

' Stand-in for System.ServiceProcess.ServiceController, the Windows Service Control Manager as the
' program sees it. It reads the service database where Windows keeps it, the registry keys
' HKLM\SYSTEM\CurrentControlSet\Services\<name> (Mono's file-backed registry, moved by
' MONO_REGISTRY_PATH), and keeps run states in memory for this process: a service that starts at
' boot, system or automatically (Start 0-2) begins Running, the others Stopped. A failing call
' throws as on Windows and leaves its Win32 error for Marshal.GetLastWin32Error.
Namespace System.ServiceProcess

    Public Class ServiceController
        Inherits Component

        Friend Const ServicesKey As String = "SYSTEM\CurrentControlSet\Services"
        Private Shared ReadOnly States As New Dictionary(Of String, ServiceControllerStatus)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _Name As String

        Public Sub New()
        End Sub

        ''' <summary>Takes a service name or a display name, as Windows does.</summary>
        Public Sub New(ByVal name As String)
            _Name = name
        End Sub

        Public ReadOnly Property ServiceName As String
            Get
                Using Key As RegistryKey = OpenKey()
                    Return Key.Name.Substring(Key.Name.LastIndexOf("\"c) + 1)
                End Using
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Dim Name As String = ServiceName
                Using Key As RegistryKey = OpenKey()
                    Return Convert.ToString(Key.GetValue("DisplayName", Name))
                End Using
            End Get
        End Property

        Public ReadOnly Property ServiceType As ServiceType
            Get
                Using Key As RegistryKey = OpenKey()
                    Return CType(CInt(Key.GetValue("Type", ServiceType.Win32OwnProcess)), ServiceType)
                End Using
            End Get
        End Property

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Dim Name As String = ServiceName
                SyncLock States
                    If Not States.ContainsKey(Name) Then
                        Using Key As RegistryKey = OpenKey()
                            States(Name) = If(CInt(Key.GetValue("Start", ServiceStartMode.Manual)) <= ServiceStartMode.Automatic, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
                        End Using
                    End If
                    Return States(Name)
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property CanStop As Boolean
            Get
                Return Status <> ServiceControllerStatus.Stopped
            End Get
        End Property

        ''' <summary>Services (not drivers) that are running or paused take pause and continue.</summary>
        Public ReadOnly Property CanPauseAndContinue As Boolean
            Get
                Return (ServiceType And (ServiceType.Win32OwnProcess Or ServiceType.Win32ShareProcess)) <> 0 AndAlso CanStop
            End Get
        End Property

        ''' <summary>The services whose DependOnService names this one.</summary>
        Public ReadOnly Property DependentServices As ServiceController()
            Get
                Dim Name As String = ServiceName
                Dim Found As New List(Of ServiceController)
                For Each SC As ServiceController In All(&HFFFF)
                    If Array.Exists(SC.DependsOn(), Function(D) String.Equals(D, Name, StringComparison.OrdinalIgnoreCase)) Then Found.Add(SC)
                Next
                Return Found.ToArray()
            End Get
        End Property

        Public ReadOnly Property ServicesDependedOn As ServiceController()
            Get
                Return Array.ConvertAll(DependsOn(), Function(D) New ServiceController(D))
            End Get
        End Property

        Public Shared Function GetServices() As ServiceController()
            Return All(ServiceType.Win32OwnProcess Or ServiceType.Win32ShareProcess)
        End Function

        Public Shared Function GetDevices() As ServiceController()
            Return All(ServiceType.KernelDriver Or ServiceType.FileSystemDriver Or ServiceType.Adapter Or ServiceType.RecognizerDriver)
        End Function

        Public Sub Start()
            Start(New String() {})
        End Sub

        ''' <summary>Starts the services this one depends on first, as the SCM does.</summary>
        Public Sub Start(ByVal args As String())
            Dim Message As String = String.Format("Cannot start service {0} on computer '.'.", ServiceName)
            If Status <> ServiceControllerStatus.Stopped Then Fail(1056, Message)
            Using Key As RegistryKey = OpenKey()
                If CInt(Key.GetValue("Start", ServiceStartMode.Manual)) = ServiceStartMode.Disabled Then Fail(1058, Message)
            End Using
            For Each SC As ServiceController In ServicesDependedOn
                If SC.Status = ServiceControllerStatus.Stopped Then SC.Start()
            Next
            SetStatus(ServiceControllerStatus.Running)
        End Sub

        ''' <summary>Stops the running services that depend on this one first, as Windows does.</summary>
        Public Sub [Stop]()
            If Status = ServiceControllerStatus.Stopped Then Fail(1062, String.Format("Cannot stop {0} service on computer '.'.", ServiceName))
            For Each SC As ServiceController In DependentServices
                If SC.Status <> ServiceControllerStatus.Stopped Then SC.Stop()
            Next
            SetStatus(ServiceControllerStatus.Stopped)
        End Sub

        Public Sub Pause()
            Dim Message As String = String.Format("Cannot pause {0} service on computer '.'.", ServiceName)
            If Status = ServiceControllerStatus.Stopped Then Fail(1062, Message)
            If Not CanPauseAndContinue Then Fail(1052, Message)
            SetStatus(ServiceControllerStatus.Paused)
        End Sub

        Public Sub [Continue]()
            Dim Message As String = String.Format("Cannot resume {0} service on computer '.'.", ServiceName)
            If Status = ServiceControllerStatus.Stopped Then Fail(1062, Message)
            If Not CanPauseAndContinue Then Fail(1052, Message)
            SetStatus(ServiceControllerStatus.Running)
        End Sub

        ''' <summary>Every property reads the database and the run state afresh, so there is nothing to refresh.</summary>
        Public Sub Refresh()
        End Sub

        ''' <summary>No handle is held between calls.</summary>
        Public Sub Close()
        End Sub

        ''' <summary>Deleting a service drops its run state, so one installed again under the name starts afresh.</summary>
        Friend Shared Sub Forget(ByVal Name As String)
            SyncLock States
                States.Remove(Name)
            End SyncLock
        End Sub

        Private Sub SetStatus(ByVal Value As ServiceControllerStatus)
            SyncLock States
                States(ServiceName) = Value
            End SyncLock
        End Sub

        Private Function DependsOn() As String()
            Using Key As RegistryKey = OpenKey()
                Return Array.FindAll(If(TryCast(Key.GetValue("DependOnService"), String()), New String() {}), Function(D) D <> "")
            End Using
        End Function

        ''' <summary>The key of this service, found by service name or else by display name.</summary>
        ''' <remarks>
        ''' The Services key is left open: under Mono, closing a key makes every other open handle to
        ''' it stale, and the program holds its own handle to that key while it reads the services.
        ''' </remarks>
        Private Function OpenKey() As RegistryKey
            Dim Services As RegistryKey = Registry.LocalMachine.OpenSubKey(ServicesKey)
            If Services IsNot Nothing AndAlso Not String.IsNullOrEmpty(_Name) Then
                Dim Key As RegistryKey = Services.OpenSubKey(_Name)
                If Key IsNot Nothing Then Return Key
                For Each Name As String In Services.GetSubKeyNames()
                    Key = Services.OpenSubKey(Name)
                    If String.Equals(Convert.ToString(Key.GetValue("DisplayName")), _Name, StringComparison.OrdinalIgnoreCase) Then Return Key
                    Key.Close()
                Next
            End If
            Fail(1060, String.Format("Service {0} was not found on computer '.'.", _Name))
            Return Nothing
        End Function

        ''' <summary>The services whose Type shares a bit with Types.</summary>
        ''' <remarks>The Services key is left open, as in OpenKey.</remarks>
        Private Shared Function All(ByVal Types As Integer) As ServiceController()
            Dim Found As New List(Of ServiceController)
            Dim Services As RegistryKey = Registry.LocalMachine.OpenSubKey(ServicesKey)
            If Services Is Nothing Then Return Found.ToArray()
            For Each Name As String In Services.GetSubKeyNames()
                Using Key As RegistryKey = Services.OpenSubKey(Name)
                    If (CInt(Key.GetValue("Type", 0)) And Types) <> 0 Then Found.Add(New ServiceController(Name))
                End Using
            Next
            Return Found.ToArray()
        End Function

        Friend Shared Sub Fail(ByVal Code As Integer, ByVal Message As String)
            SetLastError(Code)
            Throw New InvalidOperationException(Message, New Win32Exception(Code))
        End Sub

        <DllImport("winstubs", SetLastError:=True)>
        Friend Shared Sub SetLastError(ByVal Code As Integer)
        End Sub

    End Class

End Namespace
