Imports System.Windows.Forms
Imports System.Drawing
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports Microsoft.Win32


Public Class RecoveryDialog

    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents RD_ListView1 As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend ProcessTimer As Timer


    Private Const Lang_G As String = "GLOBAL"

    Private Index As Integer = 5
    Private tempServ As ServiceController
    Private NextIndex As Integer
    Private SaveMsgError As String

    Private refMain As Main

    Friend strYes As String
    Friend strNo As String
    Friend strNotFound As String
    Friend strWait As String
    Friend Recovery As List(Of Main.ServiceClass)
    Friend HideProgressBar As Byte


    Public Sub New(ByVal inMain As Main)
        refMain = inMain
        HideProgressBar = 1
        strYes = refMain.Res.GetString("109", Lang_G)
        strNo = refMain.Res.GetString("110")
        strNotFound = refMain.Res.GetString("111")
        strWait = refMain.Res.GetString("108")


        ProgressBar1 = New ProgressBar()
        With ProgressBar1
            .Maximum = 40
            .Visible = False
        End With

        RD_ListView1 = New ListView()
        ColumnHeader1 = New ColumnHeader
        ColumnHeader2 = New ColumnHeader
        ColumnHeader3 = New ColumnHeader

        refMain.SplitContainer2.Panel2.Controls.Add(RD_ListView1)

        With RD_ListView1
            With .Columns
                .AddRange(New ColumnHeader() {ColumnHeader1, ColumnHeader2, ColumnHeader3})
            End With
            .FullRowSelect = True
            .GridLines = True
            .HideSelection = False
            .MultiSelect = True
            .OwnerDraw = True
            .ShowItemToolTips = True
            .View = View.Details

            'Add controls
            .Controls.Add(ProgressBar1)

            .Dock = DockStyle.Fill
            .Name = "RD_ListView1"
            .ForeColor = refMain.ListView1.ForeColor
        End With

        ColumnHeader1.Width = 360
        ColumnHeader2.Width = 148
        ColumnHeader3.Width = 200


        'Timers
        ProcessTimer = New Timer
        With ProcessTimer
            .Interval = 300
        End With


        AddHandler ProcessTimer.Tick, AddressOf ProcessTimer_Elapsed
        '------------Handles
        AddHandler RD_ListView1.DoubleClick, AddressOf ListView1_DoubleClick
        AddHandler RD_ListView1.MouseUp, AddressOf ListView1_MouseUp
    End Sub

    Private Sub ListView1_DrawColumnHeader(ByVal sender As Object, ByVal e As DrawListViewColumnHeaderEventArgs) Handles RD_ListView1.DrawColumnHeader
        e.DrawDefault = True
    End Sub
    Private Sub ListView1_DrawItem(ByVal sender As Object, ByVal e As DrawListViewItemEventArgs) Handles RD_ListView1.DrawItem

        ' The bar is a child control, so it is moved over column 2 of the current row on each
        ' redraw to follow scrolling.
        If Index = e.ItemIndex Then
            With ProgressBar1
                .Location = New Point(e.Item.SubItems(1).Bounds.X, e.Item.SubItems(1).Bounds.Y)
                .Size = New Size(e.Item.SubItems(1).Bounds.Width, e.Item.SubItems(1).Bounds.Height)
            End With
        End If

        ' 0 marks a run in progress. The constructor and the end of a run set 1.
        If HideProgressBar = 0 Then
            If RD_ListView1.Items(Index).Position.Y < 20 OrElse RD_ListView1.Items(Index).Position.Y > 145 Then
                ProgressBar1.Visible = False
            Else
                ProgressBar1.Visible = True
            End If
        End If

        e.DrawDefault = True
    End Sub
    Private Sub ListView1_DrawSubItem(ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs) Handles RD_ListView1.DrawSubItem
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Each tick makes one attempt for the current entry and leaves the result for the next tick to
    ''' check. With Maximum 40 and a 300 ms interval, ticks 1 to 38 try, and tick 39 gives up, so
    ''' one entry takes about 11.7 s at most.
    ''' </summary>
    Private Sub ProcessTimer_Elapsed(ByVal sender As Object, ByVal e As EventArgs)

        ' A new controller on each tick means Status is read fresh rather than cached from an
        ' earlier tick.
        tempServ = New ServiceController(Recovery(Index).Name)

        With ProgressBar1
            NextIndex += 1
            .Value = NextIndex
            ' Maximum - 1 is 39, so only values 1 to 38 reach the registry and control calls.
            If .Value < .Maximum - 1 Then
                Try

                    'Change registry
                    Dim regLM As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services")
                    Dim regKey As RegistryKey = regLM.OpenSubKey(Recovery(Index).Name, True)

                    If Not regKey Is Nothing Then
                        ' The Start value is rewritten on every tick until the status matches. It
                        ' is written as an Int32, so it is stored as a DWORD.
                        regKey.SetValue("Start", Convert.ToInt32(CInt(Recovery(Index).Start)))
                    End If

                    If Not regKey Is Nothing Then
                        regKey.Close()
                    End If

                    If Not regLM Is Nothing Then
                        regLM.Close()
                    End If
                    '------------------


                    If tempServ.Status = Recovery(Index).Status Then
                        .Value = .Maximum
                        RD_ListView1.Items(Index).SubItems(1).Text = strYes 'Set "Yes" in RD_Listview1
                        AllowNextIndex()
                    Else
                        ' Pending states and other combinations match no branch, so the tick does
                        ' nothing and the next one checks again.
                        Select Case Recovery(Index).Status
                            Case ServiceControllerStatus.Running
                                If tempServ.Status = ServiceControllerStatus.Stopped Then
                                    tempServ.Start()
                                ElseIf tempServ.Status = ServiceControllerStatus.Paused Then
                                    tempServ.Continue()
                                End If

                            Case ServiceControllerStatus.Stopped
                                If tempServ.Status = ServiceControllerStatus.Running OrElse tempServ.Status = ServiceControllerStatus.Paused Then
                                    tempServ.Stop()
                                End If

                            Case ServiceControllerStatus.Paused
                                If tempServ.Status = ServiceControllerStatus.Running Then
                                    tempServ.Pause()
                                End If

                        End Select
                    End If
                Catch ex As Exception
                    ' Not-found is recognised from the last Win32 error, not from the exception
                    ' type. It moves on at once instead of retrying.
                    If Marshal.GetLastWin32Error = &H424 Then 'The specified service does not exist
                        RD_ListView1.Items(Index).SubItems(1).Text = strNotFound
                        AllowNextIndex()
                    Else
                        ' Only the first failure message is kept, so the row shows the earliest
                        ' error for this entry.
                        If SaveMsgError Is Nothing Then
                            SaveMsgError = ex.GetBaseException().Message
                        End If
                    End If
                End Try

            Else
                ' Retries ran out without a match, so the row shows the saved error or "No".
                If SaveMsgError Is Nothing Then
                    RD_ListView1.Items(Index).SubItems(1).Text = strNo 'Set "No" in RD_Listview1
                Else
                    RD_ListView1.Items(Index).SubItems(1).Text = SaveMsgError
                End If
                AllowNextIndex()
            End If
        End With
    End Sub
    Private Sub AllowNextIndex()
        ' On the last entry this stops the run and re-enables the toolbar and menu commands.
        ' Otherwise the attempt counter and error are reset for the next entry.
        If Index >= Recovery.Count - 1 Then
            HideProgressBar = 1
            ProcessTimer.Stop()
            ProgressBar1.Visible = False
            refMain.ToolStripButton28.Enabled = True
            refMain.ToolStripMenuItem116.Enabled = True
            refMain.UpdateStatusStripLabels()
        Else
            With ProgressBar1
                .Value = 0
            End With
            NextIndex = 0
            Index = Index + 1
            SaveMsgError = Nothing
            refMain.UpdateStatusStripLabels()
        End If
    End Sub

    'Methods
    Friend Sub CreateList()
        ' Rows are built in Recovery order because Index addresses both the list and the rows.
        Index = 0
        RD_ListView1.BeginUpdate()
        With RD_ListView1
            .Items.Clear()
            Dim ItemX As ListViewItem
            For Each Serv As Main.ServiceClass In Recovery
                ItemX = .Items.Add(Serv.DisplayName)
                ItemX.SubItems.Add(strWait)
                ' The third column holds the service name, which DeleteSelectedItems matches
                ' against.
                ItemX.SubItems.Add(Serv.Name)

                If Serv.Type = ServiceType.KernelDriver OrElse Serv.Type = ServiceType.Adapter OrElse Serv.Type = ServiceType.FileSystemDriver OrElse Serv.Type = ServiceType.RecognizerDriver Then
                    ItemX.BackColor = refMain.Color_Device
                Else
                    If refMain.IsSystemService(Serv.Name) Then
                        ItemX.BackColor = refMain.Color_SystemService
                    Else
                        ItemX.BackColor = refMain.Color_OtherService
                    End If
                End If
            Next

            If .Items.Count > 0 Then
                .Items(0).Selected = True
                .Items(0).EnsureVisible()
            End If
        End With
        RD_ListView1.EndUpdate()
    End Sub


    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        If RD_ListView1.SelectedItems.Count > 0 Then
            refMain.ListView4.MultiSelect = False
            ' Exact match on the display name, starting at row 0, including subitems. Only the
            ' first hit is selected.
            Dim ItemX As ListViewItem = refMain.ListView4.FindItemWithText(RD_ListView1.SelectedItems(0).Text, True, 0, False)
            If Not (ItemX Is Nothing) Then
                ItemX.Selected = True
                ItemX.EnsureVisible()
            End If
            My.Forms.Main.ListView4.MultiSelect = True
        End If
    End Sub
    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            refMain.CreateDynamicalCM(RD_ListView1)
        End If
    End Sub

    Private Sub DynamCM_Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        DeleteSelectedItems()
    End Sub

    Friend Sub DeleteSelectedItems()
        Dim TempLen As Integer = RD_ListView1.SelectedItems.Count
        If TempLen = 0 Then Return

        ' Exit For after Remove is needed because changing the list inside For Each throws. With
        ' duplicate names, one entry is removed per selected row.
        For i As Integer = 0 To TempLen - 1
            For Each Serv As Main.ServiceClass In Recovery
                If RD_ListView1.SelectedItems(i).SubItems(2).Text = Serv.Name Then
                    Recovery.Remove(Serv)
                    Exit For
                End If
            Next
        Next
        ' Rebuilding resets Index to 0, so rows and Recovery stay aligned.
        CreateList()
    End Sub
End Class
