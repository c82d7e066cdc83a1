Imports System.Linq

''' <summary>
''' ServiceUtility's image points (002): created, compared, recovered, linked from elsewhere,
''' described and deleted from the main window, each run through MainDriver on a scratch copy of
''' the sample service database; and the rules of the point files they rest on.
''' </summary>
Public Class ImagePointTests

    ''' <summary> The tab-separated fields after the tag of each line that starts with it. </summary>
    Private Shared Function Tagged(ByVal Lines As String(), ByVal Tag As String) As String()()
        Return Lines.Where(Function(L) L.StartsWith(Tag & vbTab)).Select(Function(L) L.Split(CChar(vbTab)).Skip(1).ToArray()).ToArray()
    End Function

    ''' <summary> The rows of a list, as "name=cell,cell" of the columns asked for. </summary>
    Private Shared Function Rows(ByVal Lines As String(), ByVal List As String, ByVal ParamArray Columns As Integer()) As String()
        Return Tagged(Lines, "rows").Where(Function(R) R(0) = List).Select(Function(R) String.Join(",", Columns.Select(Function(C) R(C + 1)))).ToArray()
    End Function

    Private Shared Sub NoErrors(ByVal Lines As String())
        Assert.DoesNotContain(Lines, Function(L) L.StartsWith("error") OrElse L.Contains("BugDialog"))
        Assert.Equal("closed", Lines.Last())
    End Sub

    <Fact>
    Public Sub CreatesNamedAndQuickPointsAndRefusesAnEmptyNameAndADefaultRecoveryFromThem()
        Dim Lines As String() = MainDriver.Run(
            "answer TextBox2=before|TextBox1=first point|Button1", "click ToolStripButton7",
            "click ToolStripMenuItem140",
            "answer TextBox2=|?Button1|Button2", "click ToolStripMenuItem26",
            "files ImagePoints", "items ComboBox4", "tab 2", "pick ComboBox4 before", "click ToolStripMenuItem34")
        NoErrors(Lines)
        ' The named point and the quick one (named by the time, described as such); the empty name
        ' leaves OK disabled, and Cancel writes nothing.
        Assert.Equal({"Button1", "False"}, Tagged(Lines, "enabled").Single())
        Dim Files As String()() = Tagged(Lines, "file")
        Assert.Equal(2, Files.Length)
        Assert.Contains(Files, Function(F) F(1) = "before.suip" AndAlso F(2) = "first point" AndAlso F(3) = "0")
        Assert.Contains(Files, Function(F) F(1) <> "before.suip" AndAlso F(2) = "Quick image point" AndAlso F(3) = "0")
        ' Both are listed for recovery (and comparison), by name, with their paths.
        Assert.Equal(Files.Select(Function(F) IO.Path.GetFileNameWithoutExtension(F(1))).OrderBy(Function(N) N).ToArray(), Tagged(Lines, "item").Select(Function(I) I(1)).OrderBy(Function(N) N).ToArray())
        Assert.All(Tagged(Lines, "item"), Sub(I) Assert.EndsWith("ImagePoints/" & I(1) & ".suip", I(2).Replace("\", "/")))
        ' A manual point is no default point: recovering the default state from it is refused.
        Assert.Contains("dialog" & vbTab & "MessageBoxForm" & vbTab & "ServiceUtility" & vbTab & "This image point does not allow recovering system services.", Lines)
    End Sub

    <Fact>
    Public Sub ComparesTheCurrentStateWithAPointAndColoursAndCountsTheDifferences()
        Dim Lines As String() = MainDriver.Run(
            "answer TextBox2=before|Button1", "click ToolStripMenuItem26",
            "select apache2.2", "pick ComboBox1 Disabled",
            "reg apache2.2 ImagePath ""D:\Program Files\Apache Software Foundation\Apache2.2\bin\httpd.exe"" -k runservice",
            "registry mysql delete", "click ToolStripButton5",
            "tab 1", "pick ComboBox2 before", "rows ListView3", "texts status",
            "click ToolStripMenuItem158", "rows ListView3", "texts status",
            "mark ListView2 backupagent", "click ToolStripButton20", "selected ListView3")
        NoErrors(Lines)
        ' The changed start type is marked; the drive letter of the path is ignored (the default);
        ' the service deleted since is marked at the end of its group.
        Dim Shown As String() = Rows(Lines, "ListView3", 3, 2, 6)
        Assert.Contains("apache2.2,~Disabled,""D:\Program Files\Apache Software Foundation\Apache2.2\bin\httpd.exe"" -k runservice", Shown.Take(Shown.Length \ 2))
        Assert.Equal({"-MySQL"}, Tagged(Lines, "rows").Where(Function(R) R(1).StartsWith("-") OrElse R(1).StartsWith("+")).Select(Function(R) R(1)).Distinct().ToArray())
        Assert.Equal(
            {"Other services differing: 1 | System services differing: 0 | Drivers differing: 0 | New: 0 | Deleted: 1",
             "Other services differing: 2 | System services differing: 0 | Drivers differing: 0 | New: 0 | Deleted: 1"},
            Tagged(Lines, "text").Select(Function(T) T(1)).ToArray())
        Assert.Contains("apache2.2,~Disabled,~""D:\Program Files\Apache Software Foundation\Apache2.2\bin\httpd.exe"" -k runservice", Shown.Skip(Shown.Length \ 2))
        ' The other list follows the selected service by name.
        Assert.Equal({"ListView3", "backupagent"}, Tagged(Lines, "selected").Single())
    End Sub

    <Fact>
    Public Sub RecoversStartTypesAndStatesAndShowsAServiceDeletedSinceAsNotFound()
        Dim Lines As String() = MainDriver.Run(
            "answer TextBox2=before|Button1", "click ToolStripMenuItem26",
            "select apache2.2", "pick ComboBox1 Disabled", "answer Progress!", "press Button2", "registry mysql delete",
            "tab 2", "pick ComboBox4 before", "mark ListView4 apache2.2 mysql", "click ToolStripButton10",
            "mark ListView4 backupagent", "click ToolStripButton16", "rows RD_ListView1",
            "answer =Yes|=Ignore", "click ToolStripButton28", "wait 3000", "rows RD_ListView1", "texts status",
            "reg apache2.2 Start", "click ToolStripButton5", "rows ListView1")
        NoErrors(Lines)
        ' The selected rows, then the one added, first; after the run each row's outcome.
        Dim Recovery As String() = Rows(Lines, "RD_ListView1", 2, 1)
        Assert.Equal({"backupagent,Waiting", "apache2.2,Waiting", "mysql,Waiting", "backupagent,Recovered", "apache2.2,Recovered", "mysql,Not found"}, Recovery)
        Assert.Equal("Selected: 1 | Total: 3 | Waiting: 0 | Recovered: 2 | Failed: 1", Tagged(Lines, "text").Single()(1))
        ' The saved Start is written back and the service runs again.
        Assert.Equal({"apache2.2", "Start", "2"}, Tagged(Lines, "reg").Single())
        Assert.Contains("apache2.2,Running,Automatic", Rows(Lines, "ListView1", 3, 1, 2))
    End Sub

    <Fact>
    Public Sub LinksPointsKeptElsewhereDescribesUnlinksAndDeletesThem()
        ' Given on the command line quoted (a path with a space) and unquoted (one without), as the
        ' file association gives it, and chosen through the menu.
        Dim Folders As String() = {"far away " & Guid.NewGuid().ToString("N"), Guid.NewGuid().ToString("N")}.Select(Function(F) IO.Path.Combine(IO.Path.GetTempPath(), F)).ToArray()
        Dim Given As String() = {IO.Path.Combine(Folders(0), "given.suip"), IO.Path.Combine(Folders(1), "given.suip"), IO.Path.Combine(Folders(0), "chosen.suip")}
        Try
            For Each Folder As String In Folders
                IO.Directory.CreateDirectory(Folder)
            Next
            MainDriver.Run({"answer TextBox2=given|TextBox1=from elsewhere|Button1", "click ToolStripMenuItem26"}.Concat(Given.Select(Function(G) "copy ImagePoints/given.suip " & G)).ToArray())
            Dim Lines As String() = MainDriver.RunWithArguments("-ip " & Given(1), "items ComboBox4", "texts TextBox7")
            NoErrors(Lines)
            ' Linked and selected on the Recovery tab, with the reference mark, its description shown.
            Assert.Equal({ChrW(9658) & " given", Given(1), "selected"}, Tagged(Lines, "item").Single().Skip(1).ToArray())
            Assert.StartsWith("from elsewhere  << Created: ", Tagged(Lines, "text").Single()(1))
            Lines = MainDriver.RunWithArguments("-ip """ & Given(0) & """", "items ComboBox4",
                "answer .|.|ComboBox@2=" & Given(2) & "|Open", "click ToolStripMenuItem27", "pick ComboBox4 chosen", "items ComboBox4", "texts TextBox7",
                "answer ListView1#chosen|TextBox1=described far away|Button1", "click ToolStripMenuItem71", "texts TextBox7",
                "answer ListView1+chosen|Button1|=Yes|Button2", "click ToolStripMenuItem28", "items ComboBox4")
            NoErrors(Lines)
            Dim Items As String()() = Tagged(Lines, "item")
            Assert.Equal({ChrW(9658) & " given", Given(0), "selected"}, Items(0).Skip(1).ToArray())
            Assert.Equal({ChrW(9658) & " chosen", Given(2), "selected"}, Items.Skip(1).Take(2).Single(Function(I) I(1).EndsWith("chosen")).Skip(1).ToArray())
            ' Described through the dialog: written into the linked file and shown at once.
            Dim Texts As String() = Tagged(Lines, "text").Select(Function(T) T(1)).ToArray()
            Assert.Equal(Texts(0).Replace("from elsewhere", "described far away"), Texts(1))
            ' Deleted, and so unlinked: that file is gone and the other point is left.
            Assert.False(IO.File.Exists(Given(2)))
            Assert.Equal({ChrW(9658) & " given"}, Items.Skip(3).Select(Function(I) I(1)).ToArray())
        Finally
            For Each Folder As String In Folders
                If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' The file format: a point reads back as the state it was written from; a header rewrite (a
    ''' new description) keeps the type, date and lists; a default point (-DIP) keeps only the
    ''' system services' start types, states and names, and is recovered from by its own command.
    ''' </summary>
    <Fact>
    Public Sub PointsReadBackAsWrittenAndKeepThemThroughAHeaderRewrite()
        Dim Lines As String() = MainDriver.Run(
            "answer TextBox2=before|TextBox1=as written|Button1", "click ToolStripMenuItem26", "rows ListView1",
            "tab 2", "pick ComboBox4 before", "rows ListView4", "texts TextBox7",
            "edit TextBox7 rewritten", "files ImagePoints", "rows ListView4", "texts TextBox7")
        NoErrors(Lines)
        Dim Current As String() = Rows(Lines, "ListView1", 3, 0, 1, 2)
        Dim Read As String() = Rows(Lines, "ListView4", 3, 0, 1, 2)
        Assert.Equal(15, Current.Length)
        Assert.Equal(Current.OrderBy(Function(R) R).ToArray(), Read.Take(15).OrderBy(Function(R) R).ToArray())
        Assert.Equal(Read.Take(15).ToArray(), Read.Skip(15).ToArray())
        Assert.Equal({"ImagePoints", "before.suip", "rewritten", "0", "False"}, Tagged(Lines, "file").Single())
        Dim Texts As String() = Tagged(Lines, "text").Select(Function(T) T(1)).ToArray()
        Assert.StartsWith("as written  << Created: ", Texts(0))
        Assert.Equal(Texts(0).Replace("as written", "rewritten"), Texts(1))
    End Sub

    <Fact>
    Public Sub ADefaultPointKeepsTheSystemServicesOnlyAndIsRecoveredByItsOwnCommand()
        Dim Lines As String() = MainDriver.RunWithArguments("-DIP",
            "answer =OK|TextBox2=default|Button1", "click ToolStripMenuItem26", "files ImagePoints",
            "tab 2", "pick ComboBox4 default", "rows ListView4", "click ToolStripButton14", "rows RD_ListView1")
        NoErrors(Lines)
        ' Type 2 (default), a .sudip file; the creation was announced first.
        Assert.Equal({"ImagePoints", "default.sudip", "", "2", "False"}, Tagged(Lines, "file").Single())
        Assert.Equal("MessageBoxForm", Tagged(Lines, "answer")(0)(0))
        ' Names, states and start types of the six system services; no captions, paths or others.
        Assert.Equal({",lanmanserver,Running,Automatic,", ",lanmanworkstation,Running,Automatic,", ",seclogon,Stopped,Manual,", ",upnphost,Stopped,Disabled,", ",winmgmt,Running,Automatic,", ",wuauserv,Stopped,Manual,"},
                     Rows(Lines, "ListView4", 0, 3, 1, 2, 6).OrderBy(Function(R) R, StringComparer.Ordinal).ToArray())
        Assert.Equal(6, Rows(Lines, "RD_ListView1", 2).Length)
    End Sub
End Class
