' Tests that drive ServiceUtility through scripted commands passed to MainDriver.Run, which
' returns the output as lines of a leading word, a tab and a value. Values picks the values for
' one word, and NoErrors checks a whole run. Each test follows the same steps: run a script, call
' NoErrors, then compare the values it collected. A "restart" step within a script lets one run
' check that state survives a restart.
Imports System.Linq

''' <summary>
''' ServiceUtility's notes, options, tray, help and licence jobs (002), each run as a user starts the
''' program, through MainDriver (a scratch copy of the program, its registry and HOME per run).
''' </summary>
Public Class MainOptionsTrayTests

    ''' <summary> The values of the lines that begin with the given word. </summary>
    Private Shared Function Values(ByVal Lines As String(), ByVal Word As String) As String()
        ' Matching needs the tab after the word, so Word "text" skips "texts" lines. The Substring
        ' drops the word and its tab, so "field\tIsLicensed\tFalse" becomes "IsLicensed\tFalse".
        Return Lines.Where(Function(L) L.StartsWith(Word & vbTab)).Select(Function(L) L.Substring(Word.Length + 1)).ToArray()
    End Function

    Private Shared Sub NoErrors(ByVal Lines As String())
        ' A run fails if any line starts with "error" or mentions BugDialog, and also if the run
        ' did not end with the "closed" line.
        Assert.DoesNotContain(Lines, Function(L) L.StartsWith("error") OrElse L.Contains("BugDialog"))
        Assert.Equal("closed", Lines.Last())
    End Sub

    <Fact>
    Public Sub ANoteTypedForAServiceComesBackAfterSelectingAnotherAndAfterARestart()
        Dim Lines As String() = MainDriver.Run("select mysql", "type TextBox8 Back up the database first", "select upnphost", "texts TextBox8",
                                               "select mysql", "texts TextBox8", "restart", "select upnphost", "select mysql", "texts TextBox8")
        NoErrors(Lines)
        ' The first read follows selecting upnphost, so its value is empty. The note then comes
        ' back for mysql both before and after the restart.
        Assert.Equal({"TextBox8" & vbTab, "TextBox8" & vbTab & "Back up the database first", "TextBox8" & vbTab & "Back up the database first"}, Values(Lines, "text"))
    End Sub

    <Fact>
    Public Sub OptionsTurnOverSurviveARestartAndDefaultSettingsPutThemBack()
        Dim Items As String = "ToolStripMenuItem38 ToolStripMenuItem62 ToolStripMenuItem63 ToolStripMenuItem18 ToolStripMenuItem19 ToolStripMenuItem120 ToolStripMenuItem163 ToolStripMenuItem165"
        ' Each of the eight items is clicked once. The same list is read three times: after the
        ' clicks, after the restart, and after ToolStripMenuItem159.
        Dim Clicks As String() = Items.Split(" "c).Select(Function(N) "click " & N).ToArray()
        Dim Lines As String() = MainDriver.Run(Clicks.Concat({"checked " & Items, "restart", "checked " & Items, "click ToolStripMenuItem159", "checked " & Items}).ToArray())
        NoErrors(Lines)
        ' A "checked" value is "name\tstate", so field 1 is the state.
        Dim Checked As String() = Values(Lines, "checked").Select(Function(V) V.Split(CChar(vbTab))(1)).ToArray()
        Dim Defaults As String() = {"True", "True", "True", "False", "False", "True", "True", "True"}
        Dim Turned As String() = Defaults.Select(Function(D) (Not CBool(D)).ToString()).ToArray()
        ' The expected list has 24 entries: two rounds of flipped defaults, then the defaults. For
        ' example, ToolStripMenuItem18 reads True, True, then False.
        Assert.Equal(Turned.Concat(Turned).Concat(Defaults).ToArray(), Checked)
        Assert.Contains(Values(Lines, "dialog"), Function(D) D.EndsWith(vbTab & "Reset all settings to their defaults?"))
    End Sub

    <Fact>
    Public Sub DefaultColorsAreSetAfterTheQuestionAndSurviveARestart()
        Dim Lines As String() = MainDriver.Run("field Color_EmptyService", "click ToolStripMenuItem146", "field Color_EmptyService", "restart", "field Color_EmptyService")
        NoErrors(Lines)
        Assert.Contains(Values(Lines, "dialog"), Function(D) D.EndsWith(vbTab & "Reset all colors to their defaults?"))
        ' The colour is LightSalmon before ToolStripMenuItem146 and Maroon after it, and it stays
        ' Maroon after the restart.
        Assert.Equal({"Color [LightSalmon]", "Color [Maroon]", "Color [Maroon]"}, Values(Lines, "field").Select(Function(V) V.Split(CChar(vbTab))(1)).ToArray())
    End Sub

    <Fact>
    Public Sub StartWithTheSystemWritesTheLauncherOrTheProgramAndTheChosenDelay()
        Dim Lines As String() = MainDriver.Run("click ToolStripMenuItem155", "click ToolStripMenuItem131", "run", "click ToolStripMenuItem132", "run", "click ToolStripMenuItem131", "run")
        NoErrors(Lines)
        Dim Run As String() = Values(Lines, "run")
        ' Each "run" step yields one value. The first ends in the launcher executable, the second
        ' is the quoted program path with -start, and the third, after ToolStripMenuItem131 again,
        ' is empty.
        Assert.Equal(3, Run.Length)
        Assert.EndsWith("/ServiceUtilityStartUpServer.exe", Run(0))
        Assert.Matches("^""/.+/ServiceUtility\.exe"" -start$", Run(1))
        Assert.Equal("", Run(2))
        ' The launcher reads the delay index from Config.xml: 3 is 300 s.
        Dim Config As New Xml.XmlDocument
        ' MainDriver.LastConfig holds the Config.xml text left by the run.
        Config.LoadXml(MainDriver.LastConfig)
        Assert.Equal("3", Config.SelectSingleNode("//StartUp/DelayIndex").InnerText)
    End Sub

    <Fact>
    Public Sub TheTrayIconShowsAndHidesTheWindowAndTheCloseBoxHidesIt()
        Dim Lines As String() = MainDriver.Run("click ToolStripMenuItem68", "visible", "tray icon", "visible", "closebox", "visible", "tray ToolStripMenuItem69", "visible")
        NoErrors(Lines)
        ' The first field goes hidden, shown, hidden, shown as the steps run, while the second
        ' field stays True throughout.
        Assert.Equal({"False" & vbTab & "True", "True" & vbTab & "True", "False" & vbTab & "True", "True" & vbTab & "True"}, Values(Lines, "visible"))
    End Sub

    <Fact>
    Public Sub StartedWithStartTheWindowStaysHiddenWithItsTrayIconUntilTheIconIsClicked()
        ' "-start" comes first in the script, so the window starts hidden and shows only after the
        ' icon click.
        Dim Lines As String() = MainDriver.Run("-start", "visible", "tray icon", "visible")
        NoErrors(Lines)
        Assert.Equal({"False" & vbTab & "True", "True" & vbTab & "True"}, Values(Lines, "visible"))
    End Sub

    <Fact>
    Public Sub HelpNamesTheFileItCannotOpenMailAndSiteGoOnAndAboutShows()
        Dim Lines As String() = MainDriver.Run("click ToolStripMenuItem137", "click ToolStripMenuItem21", "click ToolStripMenuItem16", "click ToolStripMenuItem20", "click ToolStripMenuItem22", "forms")
        NoErrors(Lines)
        ' Only dialogs mentioning "help file" are kept, so other dialogs do not affect the count
        ' of two.
        Dim Messages As String() = Values(Lines, "dialog").Where(Function(D) D.Contains("help file")).ToArray()
        Assert.Equal(2, Messages.Length)
        Assert.Contains("\Language\Help_English.chm could not be opened.", Messages(0))
        Assert.Contains("\Language\Services_English.chm could not be opened.", Messages(1))
        ' The "forms" step prints one "form" line per form, and each line begins with the form's
        ' type name and a tab.
        Assert.Contains(Values(Lines, "form"), Function(F) F.StartsWith("braroTo.Dialogs.About" & vbTab))
    End Sub

    <Fact>
    Public Sub ATypedKeyIsRefusedWithItsMessageAndTheProgramGoesOnUnlicensed()
        ' A key of the signature's length (40 bytes) that no private key made.
        Dim Lines As String() = MainDriver.Run("key " & Convert.ToBase64String(Enumerable.Repeat(CByte(65), 40).ToArray()), "click ToolStripMenuItem156", "field IsLicensed", "list")
        NoErrors(Lines)
        Assert.Contains(Values(Lines, "dialog"), Function(D) D.EndsWith(vbTab & "The licence key is not valid."))
        ' Exactly one field line is read, and it shows the key was not accepted.
        Assert.Equal({"IsLicensed" & vbTab & "False"}, Values(Lines, "field"))
        ' Rows still appear in the list, so the program goes on working after the refusal.
        Assert.NotEmpty(Values(Lines, "row"))
    End Sub
End Class
