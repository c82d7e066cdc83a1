' Stand-in for the enums of System.ServiceProcess (Windows Service Control Manager), with the
' values Windows uses in the service database.
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    <Flags()> Public Enum ServiceType
        KernelDriver = 1
        FileSystemDriver = 2
        Adapter = 4
        RecognizerDriver = 8
        Win32OwnProcess = 16
        Win32ShareProcess = 32
        InteractiveProcess = 256
    End Enum

    Public Enum ServiceStartMode
        Boot = 0
        System = 1
        Automatic = 2
        Manual = 3
        Disabled = 4
    End Enum

    Public Enum ServiceAccount
        LocalService = 0
        NetworkService = 1
        LocalSystem = 2
        User = 3
    End Enum

End Namespace
