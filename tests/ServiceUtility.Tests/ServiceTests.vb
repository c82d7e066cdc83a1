' Installs and removes a service through Helper.Service, then checks the result through
' ServiceController and by reading the service's registry key directly. Add and Remove each attach
' an Outcome to the matching result event, start the operation, wait for the event and detach the
' handler again. The tests then read Success and Failure from that Outcome. The constructor seeds
' the scratch registry before any test body can touch the registry.
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Threading
Imports braroTo.HelperClasses

''' <summary>
''' Helper.Service installs and removes a service on a worker thread and reports through its
''' events; the service database is the scratch registry.
''' </summary>
Public Class ServiceTests
    ''' <summary>
    ''' Carries the event's result back to the test thread. Report writes both fields before setting
    ''' Done, so a waiter that wakes on Done reads a complete result.
    ''' </summary>
    Private Class Outcome
        Public ReadOnly Done As New ManualResetEvent(False)
        Public Success As Boolean
        Public Failure As Exception

        Public Sub Report(ByVal Sucsess As Boolean, ByVal ex As Exception)
            Success = Sucsess
            Failure = ex
            Done.Set()
        End Sub
    End Class

    Public Sub New()
        ' Has to run before the first registry access in the process, or the registry opened is
        ' not the scratch copy.
        ScratchRegistry.Use()
    End Sub

    Private Shared Function Add(ByVal Name As String, ByVal DisplayName As String, ByVal Depended As String()) As Outcome
        Dim Result As New Outcome
        Dim Handler As New Helper.Service.AddOperationResultEventHandler(AddressOf Result.Report)
        AddHandler Helper.Service.AddOperationResult, Handler
        Try
            Helper.Service.Add("/opt/demo/demo.exe", DisplayName, Name, "Keeps the demo running.", ServiceStartMode.Automatic, Depended, Nothing, Nothing, ServiceAccount.LocalSystem)
            ' The wait is capped at 10000 ms, so a missing event fails the test instead of hanging
            ' it.
            Assert.True(Result.Done.WaitOne(10000), "AddOperationResult was not raised")
        Finally
            ' Detaching in Finally means the handler is removed even when the wait assertion
            ' throws, so a later operation cannot report into this Outcome.
            RemoveHandler Helper.Service.AddOperationResult, Handler
        End Try
        Return Result
    End Function

    Private Shared Function Remove(ByVal Name As String, ByVal DisplayName As String) As Outcome
        Dim Result As New Outcome
        Dim Handler As New Helper.Service.RemoveOperationResultEventHandler(AddressOf Result.Report)
        AddHandler Helper.Service.RemoveOperationResult, Handler
        Try
            Helper.Service.Remove(DisplayName, Name)
            Assert.True(Result.Done.WaitOne(10000), "RemoveOperationResult was not raised")
        Finally
            RemoveHandler Helper.Service.RemoveOperationResult, Handler
        End Try
        Return Result
    End Function

    Private Shared Function Find(ByVal Name As String) As ServiceController
        ' Matching ignores case, so "demosvc" would also find "DemoSvc". Returns Nothing when no
        ' service has the name.
        Return Array.Find(ServiceController.GetServices(), Function(SC) String.Equals(SC.ServiceName, Name, StringComparison.OrdinalIgnoreCase))
    End Function

    <Fact>
    Public Sub AddedServiceAppearsAndRemovedServiceGoes()
        ' The dialog passes its dependency list with an empty last slot.
        Dim Added As Outcome = Add("DemoSvc", "Demo Service", New String() {"tcpip", Nothing})
        ' The failure's text becomes the assertion message. When Failure is Nothing,
        ' Convert.ToString gives an empty message.
        Assert.True(Added.Success, Convert.ToString(Added.Failure))

        Dim Service As ServiceController = Find("DemoSvc")
        Assert.NotNull(Service)
        Assert.Equal("Demo Service", Service.DisplayName)
        Assert.Equal(ServiceControllerStatus.Running, Service.Status)
        ' The trailing Nothing slot passed to Add must not appear as a dependency; only tcpip is
        ' expected.
        Assert.Equal(New String() {"tcpip"}, Array.ConvertAll(Service.ServicesDependedOn, Function(SC) SC.ServiceName))
        Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\DemoSvc")
            ' The path given to Add unquoted is expected back wrapped in double quotes.
            Assert.Equal("""/opt/demo/demo.exe""", Key.GetValue("ImagePath"))
            Assert.Equal("Keeps the demo running.", Key.GetValue("Description"))
            ' ServiceStartMode.Automatic, as passed by Add, must be stored as Start value 2.
            Assert.Equal(2, Key.GetValue("Start"))
        End Using

        Dim Removed As Outcome = Remove("DemoSvc", "Demo Service")
        Assert.True(Removed.Success, Convert.ToString(Removed.Failure))
        Assert.Null(Find("DemoSvc"))
    End Sub

    <Fact>
    Public Sub AddingAnExistingNameFailsAndKeepsTheService()
        ' mysql already exists in the sample database, so the add must fail and leave the existing
        ' key and its display name untouched.
        Dim Added As Outcome = Add("mysql", "Another MySQL", Nothing)
        Assert.False(Added.Success)
        Assert.NotNull(Added.Failure)
        Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\mysql")
            Assert.NotNull(Key)
            Assert.Equal("MySQL", Key.GetValue("DisplayName"))
        End Using
    End Sub

    <Fact>
    Public Sub RemovingAnUnknownServiceFailsWithNotFound()
        Dim Removed As Outcome = Remove("NoSuchService", "No Such Service")
        Assert.False(Removed.Success)
        Assert.Equal(1060, Assert.IsType(Of ComponentModel.Win32Exception)(Removed.Failure).NativeErrorCode)
    End Sub
End Class
