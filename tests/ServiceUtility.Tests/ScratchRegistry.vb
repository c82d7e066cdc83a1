Imports Microsoft.Win32

''' <summary>
''' Gives this test process a registry of its own: on first use it copies the sample service
''' database (stubs/Registry, copied beside the tests as Registry/) to a fresh temporary folder and
''' points MONO_REGISTRY_PATH at it. Mono reads that variable at the first registry access of the
''' process, so call Use() before anything touches the registry: first thing in the constructor of
''' every test class that reads or writes the registry, calls the service stand-in or the restore
''' point stand-in, or starts a program that does (child processes inherit the variable). When the
''' test run itself already points MONO_REGISTRY_PATH at a scratch folder (e.g. from a runsettings
''' file), the sample is copied into that folder instead, keeping files already there.
''' </summary>
Public Module ScratchRegistry
    Private ReadOnly Folder As String = Seed()

    ''' <summary>The scratch registry folder (the value of MONO_REGISTRY_PATH).</summary>
    Public Function Use() As String
        Return Folder
    End Function

    Private Function Seed() As String
        Dim Dir As String = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")
        If String.IsNullOrEmpty(Dir) OrElse Dir.TrimEnd("/"c) = "/etc/mono/registry" Then Dir = Path.Combine(Path.GetTempPath(), "registry-" & Guid.NewGuid().ToString("N"))
        Dim Sample As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Registry")
        For Each File As String In Directory.GetFiles(Sample, "*", SearchOption.AllDirectories)
            Dim Target As String = Path.Combine(Dir, File.Substring(Sample.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(Target))
            If Not IO.File.Exists(Target) Then IO.File.Copy(File, Target)
        Next
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Dir)
        If Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\winmgmt") Is Nothing Then
            Throw New InvalidOperationException("The registry was opened before ScratchRegistry.Use(), so it is not the scratch one.")
        End If
        Return Dir
    End Function
End Module
