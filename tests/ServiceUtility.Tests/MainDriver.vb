Imports System.Diagnostics
Imports System.Linq
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Starts ServiceUtility the way a user does (Main.a) in a process of its own, from a scratch copy
''' of the program's folder (Application.StartupPath is the folder of the process's executable),
''' and plays the user: the first-start licence dialog is answered with OK, the demo notice with
''' "try the demo", the close confirmation with Yes. Once the window has loaded, the steps given on
''' the command line run on it and what they show is written to a file; then the window is closed.
''' </summary>
''' <remarks>
''' Usage: ServiceUtility.Tests.exe &lt;output file&gt; step... ; steps: "list", "click &lt;item name&gt;",
''' "select &lt;service name&gt;", "find &lt;text&gt;".
''' </remarks>
Friend Module MainDriver
    Private Output As StreamWriter
    Private Steps As String()
    Private Window As ServiceUtility.Main
    Private Busy As Boolean
    Private Closing As Boolean
    Private Hidden As Boolean

    <STAThread()>
    Sub Main(ByVal Args As String())
        ' A run that gives the program a command line of its own hands the output file and the
        ' steps over in the environment.
        If Environment.GetEnvironmentVariable("MAINDRIVER_STEPS") IsNot Nothing Then Args = Environment.GetEnvironmentVariable("MAINDRIVER_STEPS").Split(CChar(vbLf))
        ' "-start" before the output file is the program's own switch: it starts hidden in the tray.
        Hidden = Args(0) = "-start"
        If Hidden Then Args = Args.Skip(1).ToArray()
        Output = New StreamWriter(Args(0)) With {.AutoFlush = True}
        Steps = Args.Skip(1).ToArray()
        Dim Player As New Timer With {.Interval = 200}
        AddHandler Player.Tick, AddressOf Play
        Player.Start()
        Try
            GetType(ServiceUtility.Main).GetMethod("a", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
            Output.WriteLine("closed")
        Catch ex As Exception
            Output.WriteLine("error" & vbTab & ex.ToString().Replace(vbLf, " "))
        End Try
        Output.Close()
    End Sub

    Private Sub Play(ByVal sender As Object, ByVal e As EventArgs)
        Dim Top As Form = Nothing
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf F Is ServiceUtility.LicenseDialog Then
                AnswerLicenseDialog(F)
            ElseIf TypeOf F Is ServiceUtility.LicensePopupDialog Then
                F.DialogResult = If(Closing, DialogResult.Cancel, DialogResult.Ignore)
            ElseIf TypeOf F Is ServiceUtility.Main Then
                Window = CType(F, ServiceUtility.Main)
            ElseIf F.Modal AndAlso Answers.Count > 0 Then
                ' Answers given by an "answer" step go to the newest dialog, one each tick.
                Top = F
            ElseIf F.Modal Then
                ' Any other question (the close confirmation) is answered Yes and noted; the bug
                ' report of an unhandled error ends the program.
                Output.WriteLine("dialog" & vbTab & F.GetType().Name & vbTab & F.Text & MessageText(F))
                F.DialogResult = If(F.GetType().Name = "BugDialogPopup", DialogResult.Abort, DialogResult.Yes)
            End If
        Next
        ' "Type!" leaves a dialog of that type to close by itself.
        If Top IsNot Nothing AndAlso Answers.Peek() <> Top.GetType().Name & "!" Then Answer(Top, Answers.Dequeue())
        If Busy OrElse Window Is Nothing OrElse Not (Window.Visible OrElse Hidden) OrElse Not CBool(Field("AllowRefresh")) Then Exit Sub
        Busy = True
        ' The steps run once this tick is over, so that the dialogs they open get their answers.
        Window.BeginInvoke(New MethodInvoker(AddressOf RunSteps))
    End Sub

    Private Sub RunSteps()
        Try
            For Each S As String In Steps
                Output.WriteLine("step" & vbTab & S)
                RunStep(S)
            Next
        Catch ex As Exception
            Output.WriteLine("error" & vbTab & ex.ToString().Replace(vbLf, " "))
        End Try
        ' File > Close (the close box only hides to the tray).
        Closing = True
        Item("ToolStripMenuItem15", Ctl(Of MenuStrip)("MenuStrip1").Items).PerformClick()
    End Sub

    Private Function Field(ByVal Name As String) As Object
        Return GetType(ServiceUtility.Main).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window)
    End Function

    Private Function Ctl(Of T As Control)(ByVal Name As String) As T
        Return CType(Window.Controls.Find(Name, True)(0), T)
    End Function

    Private Function Item(ByVal Name As String, ByVal Items As ToolStripItemCollection) As ToolStripItem
        For Each I As ToolStripItem In Items
            If I.Name = Name Then Return I
            If TypeOf I Is ToolStripDropDownItem Then
                Dim Found As ToolStripItem = Item(Name, CType(I, ToolStripDropDownItem).DropDownItems)
                If Found IsNot Nothing Then Return Found
            End If
        Next
        Return Nothing
    End Function

    ''' <summary> An item of the main menu or, failing that, of the toolbar. </summary>
    Private Function BarItem(ByVal Name As String) As ToolStripItem
        Dim Found As ToolStripItem = Item(Name, Ctl(Of MenuStrip)("MenuStrip1").Items)
        If Found Is Nothing Then Found = Item(Name, Ctl(Of ToolStrip)("ToolStrip1").Items)
        Return Found
    End Function

    Private Function Kind(ByVal C As Color) As String
        If C = CType(Field("Color_SystemService"), Color) Then Return "system"
        If C = CType(Field("Color_OtherService"), Color) Then Return "other"
        If C = CType(Field("Color_Device"), Color) Then Return "device"
        Return C.ToString()
    End Function

    Private Sub RunStep(ByVal S As String)
        Dim Words As String() = S.Split(New Char() {" "c}, 2)
        Dim List As ListView = Ctl(Of ListView)("ListView1")
        Select Case Words(0)
            Case "list"
                For Each Row As ListViewItem In List.Items
                    Output.WriteLine(String.Join(vbTab, "row", Row.SubItems(3).Text, Row.Text, Kind(Row.BackColor), Row.SubItems(2).Text))
                Next
            Case "click"
                BarItem(Words(1)).PerformClick()
            Case "select"
                For Each Row As ListViewItem In List.Items
                    Row.Selected = (Row.SubItems(3).Text = Words(1))
                Next
                Output.WriteLine(String.Join(vbTab, "details", Ctl(Of TextBox)("TextBox1").Text, Ctl(Of TextBox)("TextBox2").Text, Ctl(Of TextBox)("TextBox3").Text, Ctl(Of TextBox)("TextBox4").Text))
                For Each Tree As String In {"TreeView1", "TreeView2"}
                    For Each Node As TreeNode In Ctl(Of TreeView)(Tree).Nodes
                        Output.WriteLine(String.Join(vbTab, Tree, Node.Text))
                    Next
                Next
            Case "find"
                CType(Item("ToolStripComboBox2", Ctl(Of ToolStrip)("ToolStrip1").Items), ToolStripComboBox).Text = Words(1)
                For Each Row As ListViewItem In List.SelectedItems
                    Output.WriteLine(String.Join(vbTab, "found", Row.SubItems(3).Text))
                Next
            Case "answer"
                ' The next dialogs get these answers, separated by "|", one each tick (see Answer).
                For Each A As String In Words(1).Split("|"c)
                    Answers.Enqueue(A)
                Next
            Case "rows"
                ' Every row of a list, each cell marked as the comparison colours it (see Cell).
                For Each Row As ListViewItem In Ctl(Of ListView)(Words(1)).Items
                    Output.WriteLine("rows" & vbTab & Words(1) & vbTab & String.Join(vbTab, Row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(C, I) Cell(Row, C, I))))
                Next
            Case "pick"
                ' "pick ComboBox3 name": the entry of a list (of image points) with that text.
                Dim Parts As String() = Words(1).Split(New Char() {" "c}, 2)
                Dim Box As Object = Ctl(Of ComboBox)(Parts(0))
                For I As Integer = 0 To Box.Items.Count - 1
                    Dim Entry As Object = Box.Items.Item(I)
                    If If(TypeOf Entry Is String, Entry, Entry.Text).ToString().TrimStart(ChrW(9658), " "c) = Parts(1) Then Box.SelectedIndex = I
                Next
            Case "texts"
                ' The text of each named control, or of the status bar.
                For Each Name As String In Words(1).Split(" "c)
                    If Name = "status" Then
                        Output.WriteLine("text" & vbTab & Name & vbTab & String.Join(" | ", Ctl(Of StatusStrip)("StatusStrip1").Items.Cast(Of ToolStripItem).Select(Function(L) L.Text)))
                    Else
                        Output.WriteLine("text" & vbTab & Name & vbTab & Ctl(Of Control)(Name).Text.Replace(vbCrLf, " ").Replace(vbLf, " "))
                    End If
                Next
            Case "tab"
                Ctl(Of TabControl)("TabControl3").SelectedIndex = CInt(Words(1))
            Case "mark"
                ' "mark ListView4 name ...": selects the rows of those service names (column 3).
                Dim Names As String() = Words(1).Split(" "c)
                For Each Row As ListViewItem In Ctl(Of ListView)(Names(0)).Items
                    Row.Selected = Names.Skip(1).Contains(Row.SubItems(3).Text)
                Next
            Case "context"
                ' "context <item text>": right-clicks the list and clicks the menu item with this
                ' text. Mono opens the list's menu on the button's press, before its release.
                Dim Press As New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)
                GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(List, New Object() {Press})
                Dim Menu As ContextMenuStrip = List.ContextMenuStrip
                GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(List, New Object() {Press})
                If Menu Is Nothing Then Output.WriteLine("context" & vbTab & "none") : Exit Select
                Output.WriteLine("context" & vbTab & String.Join("|", Menu.Items.Cast(Of ToolStripItem).Where(Function(I) Not TypeOf I Is ToolStripSeparator).Select(Function(I) I.Text & If(I.Enabled, "", "(off)"))))
                Menu.Items.Cast(Of ToolStripItem).First(Function(I) I.Text.Trim() = Words(1).Trim()).PerformClick()
            Case "state"
                ' "state <service name>": the row's status and start type, the buttons, and the key.
                Dim Row As ListViewItem = List.Items.Cast(Of ListViewItem).FirstOrDefault(Function(R) R.SubItems(3).Text = Words(1))
                Dim Buttons As String = String.Join(" ", {"Button1", "Button2", "Button3", "Button4"}.Select(Function(B) B & "=" & Ctl(Of Button)(B).Enabled.ToString()))
                Output.WriteLine(String.Join(vbTab, "state", Words(1), If(Row Is Nothing, "none", Row.SubItems(1).Text & vbTab & Row.SubItems(2).Text), Buttons, "ToolStripButton3=" & Item("ToolStripButton3", Ctl(Of ToolStrip)("ToolStrip1").Items).Enabled.ToString()))
                Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\" & Words(1))
                    If Key Is Nothing Then
                        Output.WriteLine("key" & vbTab & Words(1) & vbTab & "none")
                    Else
                        For Each Name As String In Key.GetValueNames()
                            Dim Value As Object = Key.GetValue(Name)
                            Output.WriteLine(String.Join(vbTab, "key", Words(1), Name, If(TypeOf Value Is String(), String.Join(",", CType(Value, String())), Convert.ToString(Value))))
                        Next
                    End If
                End Using
            Case "wait"
                ' Lets the window work (timers, e.g. a recovery) for the given milliseconds.
                Dim Until As Date = Now.AddMilliseconds(CInt(Words(1)))
                Do While Now < Until
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                Loop
            Case "reg"
                ' "reg name value": a value of a service's key, "reg name value data" sets it (as text).
                Dim Parts As String() = Words(1).Split(New Char() {" "c}, 3)
                Using Services As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services", True)
                    If Parts.Length = 3 Then
                        Using Key As Microsoft.Win32.RegistryKey = Services.OpenSubKey(Parts(0), True)
                            Key.SetValue(Parts(1), Parts(2))
                        End Using
                    Else
                        Using Key As Microsoft.Win32.RegistryKey = Services.OpenSubKey(Parts(0))
                            Output.WriteLine(String.Join(vbTab, "reg", Parts(0), Parts(1), Key.GetValue(Parts(1))))
                        End Using
                    End If
                End Using
            Case "files"
                ' The files of folders of the program's folder (or others), with their headers.
                For Each Folder As String In Words(1).Split(" "c)
                    For Each F As String In Directory.GetFiles(Path.Combine(Application.StartupPath, Folder)).OrderBy(Function(N) N, StringComparer.Ordinal)
                        Dim Meta As Object = GetType(ServiceUtility.Main).GetMethod("GetSpecMetadataFromFile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Window, {F})
                        Output.WriteLine(String.Join(vbTab, "file", Folder, Path.GetFileName(F), Meta.Description, CInt(Meta.Type), Meta.AllowDelete))
                    Next
                Next
            Case "copy"
                ' "copy from to": a file from the program's folder to another place.
                Dim Parts As String() = Words(1).Split(New Char() {" "c}, 2)
                File.Copy(Path.Combine(Application.StartupPath, Parts(0)), Parts(1), True)
            Case "selected"
                For Each Row As ListViewItem In Ctl(Of ListView)(Words(1)).SelectedItems
                    Output.WriteLine(String.Join(vbTab, "selected", Words(1), Row.SubItems(3).Text))
                Next
            Case "items"
                ' The entries of a list of image points: text, path, and which is selected.
                Dim Box As Object = Ctl(Of ComboBox)(Words(1))
                For I As Integer = 0 To Box.Items.Count - 1
                    Output.WriteLine(String.Join(vbTab, "item", Words(1), Box.Items.Item(I).Text, Box.Items.Item(I).Tag, If(Box.SelectedIndex = I, "selected", "")))
                Next
            Case "press"
                Ctl(Of Button)(Words(1)).PerformClick()
            Case "edit"
                ' "edit TextBox7 text": the description box's Edit command, new text, focus away.
                Dim Parts As String() = Words(1).Split(New Char() {" "c}, 2)
                Dim Box As Object = Ctl(Of TextBox)(Parts(0))
                Box.Focus()
                Box.MenuItems(9).PerformClick()
                Box.Text = Parts(1)
                Ctl(Of Control)("ComboBox4").Focus()
                Application.DoEvents()
            Case "restorepoints"
                Dim Points As String = Path.Combine(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"), "RestorePoints.txt")
                If File.Exists(Points) Then
                    For Each Line As String In File.ReadAllLines(Points)
                        Output.WriteLine("restorepoint" & vbTab & Line)
                    Next
                End If
            Case "type"
                ' type <control> <text>: sets a text box as a user types into it.
                Dim Parts As String() = Words(1).Split(New Char() {" "c}, 2)
                Ctl(Of Control)(Parts(0)).Text = If(Parts.Length > 1, Parts(1), "")
            Case "checked"
                ' checked <item>...: the check marks of menu items (main or tray menu).
                For Each Name As String In Words(1).Split(" "c)
                    Output.WriteLine(String.Join(vbTab, "checked", Name, CType(MenuItem(Name), ToolStripMenuItem).Checked.ToString()))
                Next
            Case "tray"
                ' tray <item>: clicks an item of the tray icon's menu; "tray icon": a left click on the icon.
                If Words(1) = "icon" Then
                    GetType(NotifyIcon).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Field("_NotifyIcon1"), New Object() {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                Else
                    MenuItem(Words(1)).PerformClick()
                End If
            Case "visible"
                Output.WriteLine(String.Join(vbTab, "visible", Window.Visible.ToString(), CType(Field("_NotifyIcon1"), NotifyIcon).Visible.ToString()))
            Case "closebox"
                ' The window's close box: a user's close, not File > Close.
                Window.Close()
            Case "key"
                ' key <text>: the next licence dialog gets this key typed and OK clicked.
                LicenseKey = Words(1)
            Case "forms"
                For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    Output.WriteLine(String.Join(vbTab, "form", F.GetType().FullName, F.Text))
                Next
            Case "field"
                Output.WriteLine(String.Join(vbTab, "field", Words(1), Convert.ToString(Field(Words(1)))))
            Case "run"
                ' The autostart value the program keeps under HKEY_CURRENT_USER.
                Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
                    Output.WriteLine(String.Join(vbTab, "run", If(Key Is Nothing, "", Convert.ToString(Key.GetValue("ServiceUtility", "")))))
                End Using
            Case "current"
                ' The selected tab of a tab control, or the Tag of a combo box's selected item.
                Dim C As Control = Ctl(Of Control)(Words(1))
                If TypeOf C Is TabControl Then
                    Output.WriteLine(String.Join(vbTab, "selected", CType(C, TabControl).SelectedTab.Name))
                Else
                    Output.WriteLine(String.Join(vbTab, "selected", Path.GetFileName(Convert.ToString(CallByName(CType(C, ComboBox).SelectedItem, "Tag", CallType.Get)))))
                End If
            Case "tick"
                ' Turns the check box of the list view rows that hold the text over.
                Dim Args As String() = Words(1).Split(New Char() {" "c}, 2)
                For Each Row As ListViewItem In Ctl(Of ListView)(Args(0)).Items
                    If Row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(I) I.Text = Args(1)) Then Row.Checked = Not Row.Checked
                Next
            Case "item"
                ' Whether a menu or toolbar item is enabled and checked.
                Dim Found As ToolStripItem = BarItem(Words(1))
                Dim Checked As Boolean = If(TypeOf Found Is ToolStripButton, CType(Found, ToolStripButton).Checked, TypeOf Found Is ToolStripMenuItem AndAlso CType(Found, ToolStripMenuItem).Checked)
                Output.WriteLine(String.Join(vbTab, "item", Words(1), If(Found.Enabled, "enabled", "disabled"), If(Checked, "checked", "unchecked")))
            Case "popupclick"
                ' Clicks a button of the monitoring popup (the one an event opened).
                For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If TypeOf F Is ServiceUtility.Monitoring_SplashWindow AndAlso F.Visible AndAlso Not CBool(F.GetType().GetField("IsLastEventMode", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)) Then
                        Dim B As Control = F.Controls.Find(Words(1), True)(0)
                        B.GetType().GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(B, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
                        Exit For
                    End If
                Next
            Case "checkrows"
                ' Each row of a list view: checked, kept from deletion or marked, then its texts.
                For Each Row As ListViewItem In Ctl(Of ListView)(Words(1)).Items
                    Dim Marks As String = If(Row.Checked, "x", "-") & If(Row.SubItems.Count > 1 AndAlso Row.SubItems(1).BackColor = CType(Field("Color_EmptyService"), Color), "m", "")
                    Output.WriteLine(String.Join(vbTab, {"checkrows", Words(1), Marks}.Concat(Row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(I) I.Text))))
                Next
            Case "pickrow"
                ' Selects the rows of a list view whose texts hold the given one (or the row at an index).
                Dim Args As String() = Words(1).Split(New Char() {" "c}, 2)
                For Each Row As ListViewItem In Ctl(Of ListView)(Args(0)).Items
                    Row.Selected = If(IsNumeric(Args(1)), Row.Index = CInt(Args(1)), Row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(I) I.Text = Args(1)))
                Next
            Case "raise"
                ' Raises an event of a control or component of the window, as a user's action does.
                Dim Args As String() = Words(1).Split(" "c)
                Dim Target As Object = GetType(ServiceUtility.Main).GetProperty(Args(0), BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window)
                Dim E As EventArgs = If(Args(1).StartsWith("Mouse"), New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0), EventArgs.Empty)
                Target.GetType().GetMethod("On" & Args(1), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {E.GetType()}, Nothing).Invoke(Target, {E})
            Case "registry"
                ' registry <service> <value> <number>: sets (making the key if need be) a number
                ' under the service's key, as another program does; registry <service> delete.
                Dim Args As String() = Words(1).Split(" "c)
                Using Services As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services", True)
                    If Args(1) = "delete" Then
                        Services.DeleteSubKeyTree(Args(0))
                    Else
                        Using Key As Microsoft.Win32.RegistryKey = Services.CreateSubKey(Args(0))
                            Key.SetValue(Args(1), CInt(Args(2)))
                        End Using
                    End If
                End Using
            Case "setfield"
                ' setfield <name> <number>: sets a number the window keeps (e.g. a timer's count, to
                ' shorten a wait).
                Dim Args As String() = Words(1).Split(" "c)
                GetType(ServiceUtility.Main).GetField(Args(0), BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Window, CInt(Args(1)))
            Case "popups"
                For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If TypeOf F Is ServiceUtility.Monitoring_SplashWindow AndAlso F.Visible Then
                        Output.WriteLine(String.Join(vbTab, "popup", F.GetType().GetField("EventText", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), F.GetType().GetField("_Name", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), CType(Field("Monitoring_Queue"), ICollection).Count, If(CBool(F.GetType().GetField("IsLastEventMode", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)), "last", "new")))
                    End If
                Next
            Case "file"
                ' The lines of a file beside the program, or the names in a folder there.
                Dim Name As String = Path.Combine(Application.StartupPath, Words(1))
                If Directory.Exists(Name) Then
                    For Each F As String In Directory.GetFiles(Name).OrderBy(Function(N) N)
                        Output.WriteLine(String.Join(vbTab, "file", Path.GetFileName(F)))
                    Next
                ElseIf File.Exists(Name) Then
                    For Each Line As String In File.ReadAllLines(Name)
                        Output.WriteLine(String.Join(vbTab, "file", Line.Trim()))
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs the program from a scratch copy of this folder, on a scratch copy of the sample service
    ''' database (Registry\ beside the tests), with the given steps; once it has closed, hands back
    ''' the lines written (and keeps the Config.xml it saved in LastConfig). Both copies are removed.
    ''' </summary>
    Friend Function Run(ByVal ParamArray StepList As String()) As String()
        Dim Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim RegistryDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        CopyFolder(AppDomain.CurrentDomain.BaseDirectory, Dir)
        CopyFolder(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Registry"), RegistryDir)
        Directory.CreateDirectory(Path.Combine(Dir, "ImagePoints"))
        Directory.CreateDirectory(Path.Combine(Dir, "Archive"))
        ' The space makes Mono quote the file in the command line, which the program splits at quotes.
        Dim OutputFile As String = Path.Combine(Dir, "driver output.txt")
        ' A "restart" step closes the program and starts it again on the same folders.
        Dim Lines As New List(Of String)
        Dim Runs As New List(Of List(Of String)) From {New List(Of String)}
        For Each S As String In StepList
            If S = "restart" Then Runs.Add(New List(Of String)) Else Runs.Last().Add(S)
        Next
        For Each RunSteps As List(Of String) In Runs
            If RunSteps IsNot Runs(0) Then Lines.Add("restart")
            Dim Info As New ProcessStartInfo("mono", String.Join(" ", {Path.Combine(Dir, "ServiceUtility.Tests.exe")}.Concat(RunSteps.Take(If(RunSteps.FirstOrDefault() = "-start", 1, 0))).Concat({OutputFile}).Concat(RunSteps.SkipWhile(Function(S) S = "-start")).Select(Function(A) """" & A.Replace("""", "\""") & """")))
            Info.UseShellExecute = False
            If ProgramArguments IsNot Nothing Then
                Info.Arguments = Path.Combine(Dir, "ServiceUtility.Tests.exe") & " " & ProgramArguments
                Info.EnvironmentVariables("MAINDRIVER_STEPS") = String.Join(vbLf, {OutputFile}.Concat(RunSteps))
            End If
            Info.WorkingDirectory = Dir
            Info.EnvironmentVariables("MONO_IOMAP") = "all"
            Info.EnvironmentVariables("MONO_REGISTRY_PATH") = RegistryDir
            ' HKEY_CURRENT_USER lives under $HOME/.mono/registry: a scratch one per run, with the
            ' Desktop folder where Mono's file dialogs start.
            Info.EnvironmentVariables("HOME") = RegistryDir
            Directory.CreateDirectory(Path.Combine(RegistryDir, "Desktop"))
            Using P As Process = Process.Start(Info)
                If Not P.WaitForExit(60000) Then P.Kill() : P.WaitForExit()
                LastExitCode = P.ExitCode
            End Using
            If File.Exists(OutputFile) Then Lines.AddRange(File.ReadAllLines(OutputFile)) : File.Delete(OutputFile)
        Next
        LastConfig = If(File.Exists(Path.Combine(Dir, "Config.xml")), File.ReadAllText(Path.Combine(Dir, "Config.xml")), Nothing)
        Directory.Delete(Dir, True)
        Directory.Delete(RegistryDir, True)
        Return Lines.ToArray()
    End Function

    ''' <summary> The Config.xml that the last run saved, and how its process ended (per test thread: test classes run in parallel). </summary>
    <ThreadStatic> Friend LastConfig As String
    <ThreadStatic> Friend LastExitCode As Integer

    Private LicenseKey As String

    ''' <summary>
    ''' The first-start licence dialog goes on with OK; a key given by the "key" step is typed and
    ''' OK clicked once (after this tick, so that its messages get answered); otherwise Cancel.
    ''' </summary>
    Private Sub AnswerLicenseDialog(ByVal F As Form)
        Dim Box As Control = F.Controls.Find("TextBox1", True)(0)
        Dim OK As Button = CType(F.Controls.Find("Button1", True)(0), Button)
        If LicenseKey IsNot Nothing Then
            Box.Text = LicenseKey
            LicenseKey = Nothing
            F.BeginInvoke(New MethodInvoker(AddressOf OK.PerformClick))
        ElseIf OK.Enabled AndAlso Box.Text = "" Then
            OK.PerformClick()
        ElseIf Not F.IsDisposed AndAlso F.Visible Then
            F.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary> The message of a message box (Mono's MessageBoxForm keeps it in msgbox_text). </summary>
    Private Function MessageText(ByVal F As Form) As String
        Dim Text As FieldInfo = F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(Text Is Nothing, "", vbTab & Convert.ToString(Text.GetValue(F)).Replace(vbCrLf, " ").Replace(vbLf, " "))
    End Function

    ''' <summary> An item of the main menu or of the tray icon's menu, by name. </summary>
    Private Function MenuItem(ByVal Name As String) As ToolStripItem
        Dim Found As ToolStripItem = Item(Name, Ctl(Of MenuStrip)("MenuStrip1").Items)
        If Found Is Nothing Then Found = Item(Name, CType(Field("_ContextMenuStrip1"), ContextMenuStrip).Items)
        Return Found
    End Function

    Private Sub CopyFolder(ByVal From As String, ByVal [To] As String)
        Directory.CreateDirectory([To])
        For Each F As String In Directory.GetFiles(From)
            File.Copy(F, Path.Combine([To], Path.GetFileName(F)))
        Next
        For Each D As String In Directory.GetDirectories(From)
            CopyFolder(D, Path.Combine([To], Path.GetFileName(D)))
        Next
    End Sub

    ''' <summary> Answers waiting for the next dialogs, and a command line for the program's next run. </summary>
    Private ReadOnly Answers As New Queue(Of String)
    <ThreadStatic> Private ProgramArguments As String

    ''' <summary> Runs the program with a command line of its own (e.g. "-ip path"); otherwise as Run. </summary>
    Friend Function RunWithArguments(ByVal Arguments As String, ByVal ParamArray StepList As String()) As String()
        ProgramArguments = Arguments
        Try
            Return Run(StepList)
        Finally
            ProgramArguments = Nothing
        End Try
    End Function

    ''' <summary>
    ''' One answer to a dialog ("Type!" waits until a dialog of that type has closed by itself, and
    ''' then goes to the next one as no answer; "." lets a tick pass): "Name=text" focuses the control and sets its text, "List+text" checks
    ''' and "List#text" selects the list rows with a cell that contains text, "?Name" writes whether
    ''' the control is enabled, "*Name" writes the error shown beside it, "=Result" closes with that result, and a bare name clicks that
    ''' button. A control is found by name, by its text without "&amp;", or by its type's name;
    ''' "Key@2" is the second such control.
    ''' </summary>
    Private Sub Answer(ByVal F As Form, ByVal A As String)
        Output.WriteLine("answer" & vbTab & F.GetType().Name & vbTab & A & MessageText(F))
        Dim Index As Integer = A.IndexOfAny(New Char() {"="c, "+"c, "#"c})
        If A.EndsWith("!") OrElse A = "." Then
        ElseIf A.StartsWith("=") Then
            F.DialogResult = CType([Enum].Parse(GetType(DialogResult), A.Substring(1)), DialogResult)
        ElseIf A.StartsWith("?") Then
            Output.WriteLine(String.Join(vbTab, "enabled", A.Substring(1), Find(F, A.Substring(1)).Enabled))
        ElseIf A.StartsWith("*") Then
            ' "*Name": the error the dialog's ErrorProvider1 shows beside that control.
            Dim Errors As ErrorProvider = CType(F.GetType().GetProperty("ErrorProvider1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), ErrorProvider)
            Output.WriteLine(String.Join(vbTab, "refused", A.Substring(1), Errors.GetError(Find(F, A.Substring(1)))))
        ElseIf Index > 0 AndAlso A(Index) = "="c Then
            Dim C As Control = Find(F, A.Substring(0, Index))
            C.Focus()
            C.Text = A.Substring(Index + 1)
        ElseIf Index > 0 Then
            For Each Row As ListViewItem In CType(Find(F, A.Substring(0, Index)), ListView).Items
                Dim Hit As Boolean = Row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(C) C.Text.Contains(A.Substring(Index + 1)))
                If A(Index) = "+"c Then Row.Checked = Row.Checked OrElse Hit Else Row.Selected = Hit
            Next
        Else
            ' The click runs after this tick, so that a dialog it opens gets its answers.
            Dim B As Button = CType(Find(F, A), Button)
            B.Focus()
            F.BeginInvoke(New MethodInvoker(AddressOf B.PerformClick))
        End If
    End Sub

    Private Function Find(ByVal Parent As Control, ByVal Key As String) As Control
        Dim Parts As String() = Key.Split("@"c)
        Return All(Parent).Where(Function(C) C.Name = Parts(0) OrElse C.Text.Replace("&", "") = Parts(0) OrElse C.GetType().Name = Parts(0)).ElementAt(If(Parts.Length > 1, CInt(Parts(1)) - 1, 0))
    End Function

    Private Function All(ByVal Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) {C}.Concat(All(C)))
    End Function

    ''' <summary>
    ''' A list cell's text, marked "~" where the comparison colours it changed, and the first cell
    ''' "+" where the service is new and "-" where it was deleted since.
    ''' </summary>
    Private Function Cell(ByVal Row As ListViewItem, ByVal C As ListViewItem.ListViewSubItem, ByVal I As Integer) As String
        If Row.UseItemStyleForSubItems Then Return C.Text
        If C.BackColor = CType(Field("Color_ChangeItem"), Color) Then Return "~" & C.Text
        If I = 0 AndAlso C.BackColor = CType(Field("Color_NewService"), Color) Then Return "+" & C.Text
        If I = 0 AndAlso Row.BackColor = CType(Field("Color_DeleteService"), Color) Then Return "-" & C.Text
        Return C.Text
    End Function
End Module
