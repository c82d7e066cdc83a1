Imports System.Linq

''' <summary>
''' The Services tab's jobs in ServiceUtility (002): start type, start/stop/pause/continue, delete,
''' edit and create a service, save the list as text. Each test runs the program as a user starts
''' it, on a scratch copy of the sample service database, through MainDriver, and reads back what
''' the window, the service database (the registry) and the files show.
''' </summary>
Public Class ServicesJobsTests
    Private Shared ReadOnly Here As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary> An existing program file that is not ServiceUtility itself. </summary>
    Private Shared ReadOnly SomeProgram As String = Path.Combine(Here, "ServiceUtility.Tests.exe")

    ''' <summary> The lines after the given step (counted from 1) up to the next step. </summary>
    Private Shared Function After(ByVal Lines As String(), ByVal StepNumber As Integer) As String()
        Dim Seen As Integer = 0
        Return Lines.Where(Function(L)
                               If L.StartsWith("step" & vbTab) Then Seen += 1 : Return False
                               Return Seen = StepNumber
                           End Function).ToArray()
    End Function

    ''' <summary> The value of the service's key as the "state" step wrote it, or Nothing. </summary>
    Private Shared Function Value(ByVal Lines As String(), ByVal Service As String, ByVal Name As String) As String
        Dim Line As String = Lines.FirstOrDefault(Function(L) L.StartsWith(String.Join(vbTab, "key", Service, Name, "")))
        Return If(Line Is Nothing, Nothing, Line.Split(CChar(vbTab))(3))
    End Function

    ''' <summary> The list row of the service as the "state" step wrote it: status, start type. </summary>
    Private Shared Function Row(ByVal Lines As String(), ByVal Service As String) As String
        Dim Fields As String() = Lines.First(Function(L) L.StartsWith("state" & vbTab & Service & vbTab)).Split(CChar(vbTab))
        Return If(Fields(2) = "none", "none", Fields(2) & " " & Fields(3))
    End Function

    ''' <summary> The texts of the message boxes shown in these lines (each once: a box may take several answers). </summary>
    Private Shared Function Messages(ByVal Lines As String()) As String()
        Return Lines.Where(Function(L) L.StartsWith("dialog" & vbTab & "MessageBoxForm" & vbTab) OrElse L.StartsWith("answer" & vbTab & "MessageBoxForm" & vbTab)).Select(Function(L) L.Split(CChar(vbTab))(3)).Distinct().ToArray()
    End Function

    Private Shared Sub NoFault(ByVal Lines As String())
        Assert.DoesNotContain(Lines, Function(L) L.StartsWith("error") OrElse L.Contains("BugDialog"))
        Assert.Equal("closed", Lines.Last())
    End Sub

    <Fact>
    Public Sub StartTypeWritesStartAndRebuildsTheList()
        ' Services offer Automatic/Manual/Disabled (Start 2-4); drivers offer all five values.
        Dim Lines As String() = MainDriver.Run("select mysql", "pick ComboBox1 Automatic", "state mysql", "select fdc", "pick ComboBox1 Disabled", "state fdc")
        NoFault(Lines)
        Assert.Equal("2", Value(Lines, "mysql", "Start"))
        Assert.Equal("Stopped Automatic", Row(Lines, "mysql"))
        Assert.Equal("4", Value(Lines, "fdc", "Start"))
        Assert.Equal("Stopped Disabled", Row(Lines, "fdc"))
    End Sub

    <Fact>
    Public Sub StartPauseContinueAndStopDriveTheServiceAndAskBeforeStoppingDependents()
        Dim Lines As String() = MainDriver.Run(
            "select seclogon", "type TextBox9 -verbose", "answer Progress!", "press Button1", "state seclogon", "answer Progress!", "press Button3", "state seclogon",
            "answer Progress!", "press Button4", "state seclogon",
            "select srv", "answer =Cancel", "press Button2", "state srv", "state lanmanserver",
            "answer =OK|Progress!", "press Button2", "state srv", "state lanmanserver")
        NoFault(Lines)
        Assert.Equal("Running Manual", Row(After(Lines, 5), "seclogon"))
        Assert.Equal("Paused Manual", Row(After(Lines, 8), "seclogon"))
        Assert.Equal("Running Manual", Row(After(Lines, 11), "seclogon"))
        ' The Server service depends on the Srv driver: No leaves both running, OK stops both.
        Assert.Contains("answer" & vbTab & "StopOtherServiceDialog" & vbTab & "=Cancel", After(Lines, 14))
        Assert.Equal("Running System", Row(After(Lines, 15), "srv"))
        Assert.Equal("Running Automatic", Row(After(Lines, 16), "lanmanserver"))
        Assert.Equal("Stopped System", Row(After(Lines, 19), "srv"))
        Assert.Equal("Stopped Automatic", Row(After(Lines, 20), "lanmanserver"))
    End Sub

    <Fact>
    Public Sub DeleteMakesARestorePointRemovesTheKeyAndRebuildsTheList()
        ' Restore points are on by default. System services are deletable only when the option allows.
        Dim Lines As String() = MainDriver.Run(
            "select seclogon", "state seclogon", "click ToolStripMenuItem18", "select mysql", "select seclogon", "state seclogon",
            "select mysql", "answer =Yes|TextBox1=Before removing MySQL|=OK|WaitProgress!|=Yes|WaitProgress!|=OK", "context Delete", "wait 1500", "state mysql", "restorepoints")
        NoFault(Lines)
        Assert.EndsWith("ToolStripButton3=False", After(Lines, 2).Single(Function(L) L.StartsWith("state")))
        Assert.EndsWith("ToolStripButton3=True", After(Lines, 6).Single(Function(L) L.StartsWith("state")))
        Assert.Equal(
            {"Do you really want to delete the selected service?",
             "Other services depend on the selected item (Service). Delete it anyway?",
             "The Service has been deleted: MySQL"},
            Messages(Lines).Where(Function(M) Not M.StartsWith("Exit ")).ToArray())
        Assert.Equal("none", Row(After(Lines, 11), "mysql"))
        Assert.Contains("key" & vbTab & "mysql" & vbTab & "none", After(Lines, 11))
        Dim Points As String() = Lines.Where(Function(L) L.StartsWith("restorepoint" & vbTab)).ToArray()
        Assert.Equal({"begin", "end"}, Points.Select(Function(L) L.Split(" "c)(1)).ToArray())
        Assert.All(Points, Sub(L) Assert.EndsWith(" Before removing MySQL", L))
    End Sub

    <Fact>
    Public Sub EditWritesNameCommandAndDescriptionStoppingTheServiceOnlyWhenItsPathChanges()
        Dim Lines As String() = MainDriver.Run(
            "select apache2.2",
            "answer TextBox2=" & Path.Combine(Here, "ServiceUtility.exe") & "|Button1|*Button3|TextBox2=" & SomeProgram & "|TextBox1=Intranet Web|TextBox3=Serves the intranet pages.|Button1|=Yes|=Yes|Progress!",
            "click ToolStripButton6", "state apache2.2", "answer Progress!", "press Button1",
            "answer TextBox3=Serves the intranet.|Button1",
            "click ToolStripButton6", "state apache2.2")
        NoFault(Lines)
        Assert.Contains("refused" & vbTab & "Button3" & vbTab & "ServiceUtility itself cannot be used as a service.", After(Lines, 3))
        ' The running service is stopped (after the questions, answered Yes) before its path changes.
        Assert.Equal(
            {"The display name has changed. ServiceUtility compares image points by display name, so older image points will not match this service. Continue?",
             "The service must be stopped before its file path can be changed. Stop it now?"},
            Messages(After(Lines, 3)))
        Assert.Equal("Stopped Automatic", Row(After(Lines, 4), "apache2.2"))
        Assert.Equal({"Intranet Web", SomeProgram, "Serves the intranet pages."}, {"DisplayName", "ImagePath", "Description"}.Select(Function(N) Value(After(Lines, 4), "apache2.2", N)).ToArray())
        ' Only the description changes: no question, the started service keeps running.
        Assert.Empty(Messages(After(Lines, 8)))
        Assert.Equal("Running Automatic", Row(After(Lines, 9), "apache2.2"))
        Assert.Equal("Serves the intranet.", Value(After(Lines, 9), "apache2.2", "Description"))
    End Sub

    <Fact>
    Public Sub CreateRefusesBadNamesAndInstallsTheServiceWithItsDependenciesByServiceName()
        Dim Lines As String() = MainDriver.Run(
            "answer Button13|*TextBox10|TextBox10=web/front|Button13|*TextBox10|TextBox10=webfront|TextBox11=Web Front|TextBox12=Serves the pages.|TextBox14=" & SomeProgram &
            "|ComboBox5=Manual|ComboBox1=MySQL|Button10|ComboBox1=Workstation|Button10|Button13|=OK|WaitProgress!|=OK|=Cancel",
            "click ToolStripMenuItem59", "state webfront", "restorepoints")
        NoFault(Lines)
        Dim Refused As String() = After(Lines, 2).Where(Function(L) L.StartsWith("refused")).ToArray()
        Assert.Equal(
            {"refused" & vbTab & "TextBox10" & vbTab & "This field must not be empty.",
             "refused" & vbTab & "TextBox10" & vbTab & "Only Latin letters, digits, spaces, dots, hyphens, colons and underscores are allowed."}, Refused)
        Assert.Contains("The service Web Front has been created.", Messages(After(Lines, 2)))
        Assert.Equal("Stopped Manual", Row(After(Lines, 3), "webfront"))
        Assert.Equal("mysql,lanmanworkstation", Value(After(Lines, 3), "webfront", "DependOnService"))
        Assert.Equal({"Web Front", """" & SomeProgram & """", "Serves the pages.", "3"}, {"DisplayName", "ImagePath", "Description", "Start"}.Select(Function(N) Value(After(Lines, 3), "webfront", N)).ToArray())
        Assert.Equal(2, After(Lines, 4).Count(Function(L) L.EndsWith(" Before installing the service Web Front")))
    End Sub

    <Fact>
    Public Sub SaveWritesTheChosenListsAsText()
        Dim Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        Try
            Dim Lines As String() = MainDriver.Run(
                "answer ComboBox@2=" & Path.Combine(Dir, "services.txt") & "|Save", "click ToolStripMenuItem13",
                "answer ComboBox@2=" & Path.Combine(Dir, "drivers.txt") & "|Save", "click ToolStripMenuItem14",
                "answer ComboBox@2=" & Path.Combine(Dir, "all.txt") & "|Save", "click ToolStripMenuItem17")
            NoFault(Lines)
            Dim Names As Func(Of String, String()) = Function(F) File.ReadAllLines(Path.Combine(Dir, F)).Where(Function(L) L.StartsWith("Service name: ") OrElse L.StartsWith("Driver name: ")).ToArray()
            Dim Services As String() = Names("services.txt")
            Dim Drivers As String() = Names("drivers.txt")
            Assert.Equal(9, Services.Length)
            Assert.All(Services, Sub(L) Assert.StartsWith("Service name: ", L))
            Assert.Contains("Service name: mysql", Services)
            Assert.Equal(6, Drivers.Length)
            Assert.All(Drivers, Sub(L) Assert.StartsWith("Driver name: ", L))
            Assert.Equal(Services.Concat(Drivers).ToArray(), Names("all.txt"))
            Dim All As String = File.ReadAllText(Path.Combine(Dir, "all.txt"))
            Assert.Contains("Display name: MySQL" & vbNewLine & "Path to executable: ""C:\Program Files\MySQL", All)
        Finally
            Directory.Delete(Dir, True)
        End Try
    End Sub
End Class
