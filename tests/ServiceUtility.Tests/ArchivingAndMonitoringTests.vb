Imports System.Linq

''' <summary>
''' ServiceUtility's archiving and monitoring (002), run as a user runs them through MainDriver, on a
''' scratch copy of the sample service database. The timers run on their shortest intervals; an
''' archive wait is shortened by setting the archive timer's count of seconds near its end.
''' </summary>
Public Class ArchivingAndMonitoringTests

    ''' <summary> The lines that the given step (its n-th occurrence, from 1) wrote, without their kind. </summary>
    Private Shared Function Shown(ByVal Lines As String(), ByVal StepText As String, Optional ByVal Occurrence As Integer = 1) As String()
        Dim Result As New List(Of String)
        Dim Seen As Integer = 0
        Dim Inside As Boolean = False
        For Each Line As String In Lines
            If Line.StartsWith("step" & vbTab) Then
                If Line = "step" & vbTab & StepText Then Seen += 1
                Inside = (Line = "step" & vbTab & StepText AndAlso Seen = Occurrence)
            ElseIf Inside AndAlso Line.Contains(vbTab) AndAlso Not Line.StartsWith("dialog" & vbTab) AndAlso Not Line.StartsWith("answer" & vbTab) Then
                Result.Add(Line.Substring(Line.IndexOf(vbTab) + 1))
            End If
        Next
        Return Result.ToArray()
    End Function

    ''' <summary> The event lines ("Event: ...") of the log file or the log view shown by a step. </summary>
    Private Shared Function Events(ByVal Shown As String()) As String()
        Return Shown.Select(Function(L) L.Substring(L.LastIndexOf(vbTab) + 1)).Where(Function(L) L.StartsWith("Event: ")).Select(Function(L) L.Substring(7)).ToArray()
    End Function

    Private Shared Sub NoFault(ByVal Lines As String())
        Assert.DoesNotContain(Lines, Function(L) L.StartsWith("error") OrElse L.Contains("BugDialog"))
        Assert.Equal("closed", Lines.Last())
    End Sub

    ''' <summary> Long enough for a scan on the shortest interval (1 s). </summary>
    Private Const Scan As String = "wait 3000"
    Private Const ArchiveTick As String = "setfield Archive_TimeIndex 59"
    Private Const ArchiveWait As String = "wait 2500"

    <Fact>
    Public Sub ArchivesOnItsIntervalKeepsTheQueueAndMarksDeletesMovesAndOpensPoints()
        ' The shortest interval (60 s) and queue (3); two points, the older kept from deletion,
        ' three more: the oldest deletable one goes.
        Dim Lines As String() = MainDriver.Run("tab 4", "click ToolStripMenuItem93", "click ToolStripMenuItem104",
            ArchiveTick, ArchiveWait, ArchiveTick, ArchiveWait, "checkrows ListView6",
            "pickrow ListView6 1", "click ToolStripButton25", "checkrows ListView6", "item ToolStripButton25", "pickrow ListView6 0", "item ToolStripButton25",
            ArchiveTick, ArchiveWait, ArchiveTick, ArchiveWait, ArchiveTick, ArchiveWait, "checkrows ListView6",
            "pickrow ListView6 0", "click ToolStripButton26", "file Archive",
            "pickrow ListView6 0", "click ToolStripButton30", "file ImagePoints", "file Archive",
            "pickrow ListView6 1", "raise ListView6 DoubleClick", "current TabControl3", "current ComboBox4")
        NoFault(Lines)
        Dim First As String() = Shown(Lines, "checkrows ListView6", 1)
        Assert.Equal(2, First.Length)
        Assert.All(First, Sub(R) Assert.EndsWith(vbTab & vbTab & "Automatic image point", R))
        ' Kept from deletion: marked in its row, the button shows it; another row turns it back.
        Dim Marked As String() = Shown(Lines, "checkrows ListView6", 2)
        Assert.Equal({"", "Denied"}, Marked.Select(Function(R) R.Split(CChar(vbTab))(4)).ToArray())
        Assert.Equal({"ToolStripButton25" & vbTab & "enabled" & vbTab & "unchecked"}, Shown(Lines, "item ToolStripButton25", 1))
        Assert.Equal({"ToolStripButton25" & vbTab & "enabled" & vbTab & "checked"}, Shown(Lines, "item ToolStripButton25", 2))
        ' Five points made, the marked one and the newest three deletable ones kept.
        Dim Kept As String() = Shown(Lines, "checkrows ListView6", 3)
        Assert.Equal(4, Kept.Length)
        Assert.Equal(Marked(1).Split(CChar(vbTab))(2), Kept(3).Split(CChar(vbTab))(2))
        Assert.Equal({"", "", "", "Denied"}, Kept.Select(Function(R) R.Split(CChar(vbTab))(4)).ToArray())
        Dim Names As String() = Kept.Select(Function(R) R.Split(CChar(vbTab))(2) & ".suip").ToArray()
        ' Delete the newest, move the next into ImagePoints, open the marked one.
        Assert.Equal(Names.Skip(1).OrderBy(Function(N) N).ToArray(), Shown(Lines, "file Archive", 1).OrderBy(Function(N) N).ToArray())
        Assert.Equal({Names(1)}, Shown(Lines, "file ImagePoints"))
        Assert.Equal(Names.Skip(2).OrderBy(Function(N) N).ToArray(), Shown(Lines, "file Archive", 2).OrderBy(Function(N) N).ToArray())
        Assert.Equal({"TabPage5"}, Shown(Lines, "current TabControl3"))
        Assert.Equal({Names(3)}, Shown(Lines, "current ComboBox4"))
        ' The chosen interval and queue are kept.
        Dim Config As New Xml.XmlDocument
        Config.LoadXml(MainDriver.LastConfig)
        Assert.Equal("0", Config.SelectSingleNode("//Archive/IntervalIndex").InnerText)
        Assert.Equal("0", Config.SelectSingleNode("//Archive/FileQueueIndex").InnerText)
    End Sub

    <Fact>
    Public Sub MonitoringReportsAStopAStartTypeChangeAndAServiceAddedAndDeleted()
        ' The shortest interval (1 s); the first scan takes the state, then: a stop through the
        ' program, a start type changed in the registry, a service key added, then deleted.
        Dim Lines As String() = MainDriver.Run("click ToolStripMenuItem49", Scan,
            "select apache2.2", "answer Progress!", "press Button2", Scan, "popups",
            "registry mysql Start 2", Scan,
            "registry newsvc Type 16", "registry newsvc Start 3", Scan, "tab 3", "checkrows ListView5",
            "registry newsvc delete", Scan, "popups", "checkrows ListView7", "file Monitoring.log",
            "popupclick DropDownButton1", "popups", "raise NotifyIcon1 MouseMove", Scan, "popups", "click ToolStripMenuItem86")
        NoFault(Lines)
        Dim Expected As String() = {"Service deleted", "Service added", "Service start type changed", "Service stopped"}
        Assert.Equal(Expected, Events(Shown(Lines, "file Monitoring.log")))
        Assert.Equal(Expected, Events(Shown(Lines, "checkrows ListView7")))
        Dim Log As String() = Shown(Lines, "file Monitoring.log")
        Assert.Contains("Service name: mysql", Log)
        Assert.Contains("Service name: newsvc", Log)
        ' The first event pops up; the later ones wait in its queue.
        Assert.Equal({"Service stopped" & vbTab & "apache2.2" & vbTab & "0" & vbTab & "new"}, Shown(Lines, "popups", 1))
        Assert.Equal({"Service stopped" & vbTab & "apache2.2" & vbTab & "3" & vbTab & "new"}, Shown(Lines, "popups", 2))
        ' The added service joins the watch list, marked: it is not in the main list.
        Assert.Contains(Shown(Lines, "checkrows ListView5"), Function(R) R = "ListView5" & vbTab & "xm" & vbTab & vbTab & "newsvc" & vbTab & "newsvc")
        ' Closing it shows the next one; over the tray icon, the last event in a popup of its own,
        ' in place of the other.
        Assert.Equal({"Service start type changed" & vbTab & "mysql" & vbTab & "2" & vbTab & "new"}, Shown(Lines, "popups", 3))
        Assert.Equal({"Service deleted" & vbTab & "newsvc" & vbTab & "2" & vbTab & "last"}, Shown(Lines, "popups", 4))
        Dim Config As New Xml.XmlDocument
        Config.LoadXml(MainDriver.LastConfig)
        Assert.Equal("0", Config.SelectSingleNode("//Monitoring/IntervalIndex").InnerText)
        Assert.Equal("9", Config.SelectSingleNode("//Monitoring/AutoHideSplashWindowIndex").InnerText)
    End Sub

    <Fact>
    Public Sub TheWatchListTakesAndDropsServicesPrunesAndMarksTheGoneOnesAndTheLogIsCleared()
        Dim Lines As String() = MainDriver.Run("click ToolStripMenuItem49", Scan, "tab 3",
            "answer ListView1+afd|Button1", "click ToolStripButton21", "checkrows ListView5",
            "pickrow ListView5 afd", "click ToolStripButton22", "checkrows ListView5",
            "registry backupagent delete", Scan, "click ToolStripButton5", "checkrows ListView5",
            "click ToolStripButton24", "checkrows ListView5", "click ToolStripMenuItem88", "checkrows ListView5",
            "answer ListView1+|Button1|=Yes|Button2", "click ToolStripMenuItem87", "checkrows ListView5",
            "checkrows ListView7", "click ToolStripMenuItem124", "checkrows ListView7")
        NoFault(Lines)
        Dim Watched = Function(StepNo As Integer) Shown(Lines, "checkrows ListView5", StepNo).Select(Function(R) R.Split(CChar(vbTab))(1) & R.Split(CChar(vbTab))(4)).ToArray()
        Dim Sample As String() = {"apache2.2", "backupagent", "mysql", "wuauserv", "seclogon", "lanmanserver", "upnphost", "winmgmt", "lanmanworkstation"}
        Assert.Equal(Sample.Select(Function(N) "x" & N).Concat({"xafd"}).ToArray(), Watched(1))
        Assert.Equal(Sample.Select(Function(N) "x" & N).ToArray(), Watched(2))
        ' Gone from the system: marked while marking is on (the toolbar button and the menu item).
        Assert.Equal("xmbackupagent", Watched(3)(1))
        Assert.Equal("xbackupagent", Watched(4)(1))
        Assert.Equal("xmbackupagent", Watched(5)(1))
        Assert.Equal(Sample.Where(Function(N) N <> "backupagent").Select(Function(N) "x" & N).ToArray(), Watched(6))
        Assert.Equal({"Service deleted"}, Events(Shown(Lines, "checkrows ListView7", 1)))
        Assert.Empty(Shown(Lines, "checkrows ListView7", 2))
    End Sub

    ' ---- The scan's rules ----

    <Fact>
    Public Sub EachChangeMakesItsEventAndTheCategoriesAreScannedUnderTheirOwnOptions()
        ' A start and a pause through the program; then system services unwatched (the first
        ' option): a system service's change is not reported, an other service's is; then other
        ' services unwatched too.
        Dim Lines As String() = MainDriver.Run("click ToolStripMenuItem49", Scan,
            "select mysql", "answer Progress!", "press Button1", Scan,
            "select lanmanserver", "answer Progress!", "press Button3", Scan,
            "click ToolStripMenuItem35", "registry seclogon Start 2", "registry apache2.2 Start 3", Scan, "file Monitoring.log",
            "click ToolStripMenuItem36", "registry backupagent Start 3", Scan, "file Monitoring.log")
        NoFault(Lines)
        Dim Expected As String() = {"Service start type changed", "System service paused", "Service started"}
        For Each Log As String() In {Shown(Lines, "file Monitoring.log", 1), Shown(Lines, "file Monitoring.log", 2)}
            Assert.Equal(Expected, Events(Log))
            Assert.Equal({"Service name: apache2.2", "Service name: lanmanserver", "Service name: mysql"}, Log.Where(Function(L) L.StartsWith("Service name: ")).ToArray())
        Next
        Assert.Contains("Start type: Manual", Shown(Lines, "file Monitoring.log", 1))
    End Sub

    <Fact>
    Public Sub UnwatchedAndSilencedEntriesMakeNoPopupMonitoringOffMakesNoEventAndTheLogKeepsItsLimit()
        Dim Lines As String() = MainDriver.Run("click ToolStripMenuItem49", Scan,
            "registry apache2.2 Start 3", Scan, "popups",
            "tab 3", "pickrow ListView5 mysql", "click ToolStripButton22", "tick ListView5 apache2.2",
            "registry mysql Start 2", "registry apache2.2 Start 4", Scan, "popups", "file Monitoring.log",
            "setfield Monitoring_MaxCountLog 2", "click ToolStripButton1", "registry lanmanserver Start 4", Scan, "file Monitoring.log",
            "click ToolStripMenuItem42", Scan, "file Monitoring.log")
        NoFault(Lines)
        Dim Names = Function(Text As String()) Text.Where(Function(L) L.StartsWith("Service name: ")).Select(Function(L) L.Substring(14)).ToArray()
        Assert.Equal({"Service start type changed" & vbTab & "apache2.2" & vbTab & "0" & vbTab & "new"}, Shown(Lines, "popups", 1))
        ' mysql left the watch list: no event; apache2.2's messages are off: logged, but neither
        ' shown nor queued.
        Assert.Equal(Shown(Lines, "popups", 1), Shown(Lines, "popups", 2))
        Assert.Equal({"apache2.2", "apache2.2"}, Names(Shown(Lines, "file Monitoring.log", 1)))
        Assert.Contains("Start type: Manual", Shown(Lines, "file Monitoring.log", 1))
        ' Monitoring off: no scan; on again: the change comes, and the log keeps its newest two.
        Assert.Equal({"apache2.2", "apache2.2"}, Names(Shown(Lines, "file Monitoring.log", 2)))
        Dim Log As String() = Shown(Lines, "file Monitoring.log", 3)
        Assert.Equal({"lanmanserver", "apache2.2"}, Names(Log))
        Assert.Contains("Start type: Manual", Log)
    End Sub
    <Fact>
    Public Sub WithoutWarningsAboutChangesAtStartTheFirstScanTakesTheStateSilently()
        ' Saved with the warning off and monitoring off; at the next start a change, then
        ' monitoring on: the first scan reports nothing, the next change is reported.
        Dim Lines As String() = MainDriver.Run("click ToolStripMenuItem49", "click ToolStripMenuItem62", "click ToolStripButton1", "restart",
            "registry apache2.2 Start 3", "click ToolStripButton1", Scan, "registry mysql Start 2", Scan, "file Monitoring.log")
        NoFault(Lines)
        Dim Log As String() = Shown(Lines, "file Monitoring.log")
        Assert.Equal({"Service start type changed"}, Events(Log))
        Assert.Contains("Service name: mysql", Log)
    End Sub
End Class
