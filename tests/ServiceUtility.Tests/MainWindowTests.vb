Imports System.Linq

''' <summary>
''' ServiceUtility's main window (002), each test running the program as a user starts it, on a
''' scratch copy of the sample service database (stubs/Registry), through MainDriver.
''' </summary>
Public Class MainWindowTests

    ''' <summary> The "row" lines of the list shown after the given step: name, caption, kind. </summary>
    Private Shared Function Rows(ByVal Lines As String(), ByVal AfterStep As Integer) As String()()
        Dim StepLines As Integer = 0
        Dim Result As New List(Of String())
        For Each Line As String In Lines
            If Line.StartsWith("step" & vbTab) Then StepLines += 1 : Continue For
            If StepLines = AfterStep AndAlso Line.StartsWith("row" & vbTab) Then Result.Add(Line.Split(CChar(vbTab)).Skip(1).ToArray())
        Next
        Return Result.ToArray()
    End Function

    <Fact>
    Public Sub StartsListsTheSampleAndShowsTheSelectedServicesDetails()
        Dim Lines As String() = MainDriver.Run("list", "select lanmanworkstation")
        Assert.DoesNotContain(Lines, Function(L) L.StartsWith("error") OrElse L.Contains("BugDialog"))
        Assert.Equal(
            {"afd", "apache2.2", "backupagent", "cdrom", "fdc", "lanmanserver", "lanmanworkstation", "mrxsmb", "mysql", "seclogon", "srv", "tcpip", "upnphost", "winmgmt", "wuauserv"},
            Rows(Lines, 1).Select(Function(R) R(0)).OrderBy(Function(N) N, StringComparer.Ordinal).ToArray())
        ' The image path is an expandable value: %SystemRoot% is expanded as the registry reads it.
        Dim Details As String() = Lines.Single(Function(L) L.StartsWith("details" & vbTab)).Split(CChar(vbTab))
        Assert.Equal({"lanmanworkstation", "Workstation"}, Details.Skip(1).Take(2).ToArray())
        Assert.EndsWith("\system32\svchost.exe -k netsvcs", Details(3))
        Assert.Equal({"SMB MiniRedirector Wrapper and Engine", "TCP/IP Protocol Driver"}, Lines.Where(Function(L) L.StartsWith("TreeView1" & vbTab)).Select(Function(L) L.Substring(10)).OrderBy(Function(N) N).ToArray())
        Assert.Equal({"Backup Agent", "Universal Plug and Play Device Host"}, Lines.Where(Function(L) L.StartsWith("TreeView2" & vbTab)).Select(Function(L) L.Substring(10)).OrderBy(Function(N) N).ToArray())
        ' Closing saves the settings, and the next start takes them up: no first-start dialog then.
        Assert.Equal("closed", Lines.Last())
        Assert.Equal(0, MainDriver.LastExitCode)
        Dim Config As New Xml.XmlDocument
        Config.LoadXml(MainDriver.LastConfig)
        Assert.Equal("False", Config.SelectSingleNode("//First/StartUp").InnerText)
    End Sub

    <Fact>
    Public Sub ListsEachKindInItsColourAndTheViewFiltersRebuildTheList()
        Dim Lines As String() = MainDriver.Run("list", "click ToolStripMenuItem9", "list", "click ToolStripMenuItem10", "list")
        ' Other services, then system services (by name, the fixed list), then drivers.
        Dim Kinds As String() = Rows(Lines, 1).Select(Function(R) R(0) & "=" & R(2)).ToArray()
        Assert.Equal(
            {"apache2.2=other", "backupagent=other", "mysql=other",
             "wuauserv=system", "seclogon=system", "lanmanserver=system", "upnphost=system", "winmgmt=system", "lanmanworkstation=system",
             "afd=device", "cdrom=device", "fdc=device", "mrxsmb=device", "srv=device", "tcpip=device"}, Kinds)
        ' Without drivers; then system services first.
        Assert.Equal(Kinds.Take(9).ToArray(), Rows(Lines, 3).Select(Function(R) R(0) & "=" & R(2)).ToArray())
        Assert.Equal(Kinds.Skip(3).Take(6).Concat(Kinds.Take(3)).ToArray(), Rows(Lines, 5).Select(Function(R) R(0) & "=" & R(2)).ToArray())
    End Sub

    <Fact>
    Public Sub FindSelectsTheFirstRowThatBeginsWithTheText()
        ' By service name (the default), case sensitive; then by caption.
        Dim Lines As String() = MainDriver.Run("find lanman", "find LANMAN", "click ToolStripMenuItem64", "find Secondary")
        Assert.Equal({"found" & vbTab & "lanmanserver", "found" & vbTab & "lanmanserver", "found" & vbTab & "seclogon"}, Lines.Where(Function(L) L.StartsWith("found")).ToArray())
    End Sub
End Class
