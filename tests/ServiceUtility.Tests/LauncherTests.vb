' Runs the startup launcher under Mono from a temporary folder. The folder holds a shell script
' named ServiceUtility.exe that writes its arguments to started.txt, and a Config.xml with
' DelayIndex 0. The test polls for started.txt for up to 45 seconds and requires it to appear no
' sooner than 20 seconds. It then checks that the script received exactly "-start". The launcher
' is killed if it is still running.
Imports System.Diagnostics

Public Class LauncherTests
    ''' <summary>
    ''' Runs the launcher from a folder of its own, with a stand-in ServiceUtility.exe (a script
    ''' that records its arguments) and DelayIndex 0, as a user's autostart would.
    ''' </summary>
    <Fact>
    Public Sub StartsServiceUtilityWithStartAfterTheDelay()
        Dim Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        Dim Built As String = AppDomain.CurrentDomain.BaseDirectory
        For Each Name As String In {"ServiceUtilityStartUpServer.exe", "braroTo.dll"}
            File.Copy(Path.Combine(Built, Name), Path.Combine(Dir, Name))
        Next
        File.WriteAllText(Path.Combine(Dir, "ServiceUtility.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > """ & Dir & "/started.txt""" & vbLf)
        ' The script has to be executable before the launcher can start it; WaitForExit ensures
        ' chmod has finished first.
        Process.Start("chmod", "+x """ & Path.Combine(Dir, "ServiceUtility.exe") & """").WaitForExit()
        File.WriteAllText(Path.Combine(Dir, "Config.xml"), "<?xml version=""1.0"" encoding=""utf-8""?><ServiceUtility_ConfigFile><StartUp><DelayIndex>0</DelayIndex></StartUp></ServiceUtility_ConfigFile>")

        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Dir, "ServiceUtilityStartUpServer.exe") & """")
        Info.UseShellExecute = False
        Info.WorkingDirectory = Dir
        ' MONO_IOMAP=all makes Mono match file paths regardless of case and of backslash
        ' separators.
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim Launcher As Process = Process.Start(Info)
        Try
            Dim Started As String = Path.Combine(Dir, "started.txt")
            Dim Watch As Stopwatch = Stopwatch.StartNew()
            Do Until File.Exists(Started) OrElse Watch.Elapsed.TotalSeconds > 45
                Threading.Thread.Sleep(250)
            Loop
            Assert.True(File.Exists(Started), "ServiceUtility.exe was not started")
            Assert.InRange(Watch.Elapsed.TotalSeconds, 20, 45)
            ' A short wait lets the script finish writing before the file is read.
            Threading.Thread.Sleep(250)
            Assert.Equal("-start", File.ReadAllText(Started).Trim())
        Finally
            If Not Launcher.HasExited Then Launcher.Kill()
        End Try
    End Sub
End Class
