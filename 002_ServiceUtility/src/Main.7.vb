' Watches Windows services and device drivers on a timer and reports each change to start mode or
' settled status, and each added or removed entry, as a logged, optionally popped-up event. Each
' timer tick animates the tray icon, and every Monitoring_Interval(Monitoring_IntervalIndex) ticks
' it reads fresh snapshots from ServiceController and the registry. Monitoring_ChangeValues
' compares each snapshot with the previous one and with the watch entries in Monitoring_Coll.
' Every event goes through Monitoring_AddNewMessage, which writes the log, shows or queues the
' popup and restarts the icon animation. Monitoring_ConstructItems rebuilds ListView5 from
' Monitoring_Coll after any change to that collection.
Imports System.Management
Imports Microsoft.Win32
Imports System.ServiceProcess

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ToolStripButton22 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton24 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Most recent event passed to Monitoring_AddNewMessage, overwritten on every call.
    ''' </summary>
    Private LastEvent As Monitoring_QueueClass
    ''' <summary>
    ''' Watch entries matched to services by Name; each holds the ShowMessage flag, last known Start
    ''' and Status, event counters and dates.
    ''' </summary>
    Friend Monitoring_Coll As List(Of Monitoring_StateClass)
    ''' <summary>
    ''' Events that arrive while the popup window is already visible are enqueued here instead of
    ''' opening a second window.
    ''' </summary>
    Friend Monitoring_Queue As Queue(Of Monitoring_QueueClass)

#Region "Monitoring"
    ''' <summary>
    ''' Appended directly to Application.StartupPath, so it must keep its leading backslash.
    ''' </summary>
    Private Const Monitoring_SoundEventFileName As String = "\Event.wav"

#Region "Variables"
    'DO NOT TRANSLATE [GLOBAL]
    Friend Const Lang_G As String = "GLOBAL"

    ''' <summary>
    ''' Reused while visible; a new window is created only when this is Nothing or hidden.
    ''' </summary>
    Private Monitoring_SplashWindow As Monitoring_SplashWindow

    ''' <summary>
    ''' Snapshots from the previous poll; each poll replaces all three with the fresh lists, even
    ''' for categories that are switched off.
    ''' </summary>
    Private Monitoring_SystemService As List(Of ServiceClass)
    Private Monitoring_OtherService As List(Of ServiceClass)
    Private Monitoring_Device As List(Of ServiceClass)
    ''' <summary>
    ''' Event log kept newest first and capped at Monitoring_MaxCountLog entries.
    ''' </summary>
    Private Monitoring_Log As List(Of MonitoringLogClass)

    ''' <summary>
    ''' Ticks since the last poll; reset to 0 whenever a poll runs.
    ''' </summary>
    Private Monitoring_TimeDelay As Integer
    ''' <summary>
    ''' Advances only while no event animation runs; from 3001 to 3200 it drives the blinking eye,
    ''' then it wraps to 0.
    ''' </summary>
    Private Monitoring_AnimateEyeIconTimeLine As Integer
    ''' <summary>
    ''' Frame counter of the event animation; Monitoring_AddNewMessage resets it to 0 so the sound
    ''' plays on the next tick.
    ''' </summary>
    Private Monitoring_AnimateEventIconTimeLine As Integer
    Private Monitoring_AddNewMessageEvent As Boolean
    Private Monitoring_AddnewMessageIconFrame1 As Icon
    Private Monitoring_AddnewMessageIconFrame2 As Icon
    Private Monitoring_InvalidServiceCount As Integer
    ''' <summary>
    ''' Set by the last Monitoring_AddNewMessage call; when True, the event sound is not played.
    ''' </summary>
    Private Monitoring_IsMessageWindowShow As Boolean
#End Region

#Region "Subs"
    ''' <summary>
    ''' Runs once per timer tick: first the tray icon animation, then, only when enough ticks have
    ''' passed, a full poll of services and devices.
    ''' </summary>
    Private Sub Monitoring_Timer_Elapsed(ByVal sender As Object, ByVal e As EventArgs)
        If Monitoring_AddNewMessageEvent Then
            ' Even counter values show frame 1 and odd ones frame 2, so the icon alternates on
            ' every tick.
            If Monitoring_AnimateEventIconTimeLine Mod 2 = 0 Then
                NotifyIcon1.Icon = Monitoring_AddnewMessageIconFrame1
            Else
                NotifyIcon1.Icon = Monitoring_AddnewMessageIconFrame2
            End If
            ' The sound plays only on the first animation tick, so several events in one poll give
            ' one sound.
            If Monitoring_AnimateEventIconTimeLine = 0 Then
                If ToolStripMenuItem160.Checked = True AndAlso Monitoring_IsMessageWindowShow = False Then
                    PlaySound(Application.StartupPath & Monitoring_SoundEventFileName)
                End If
            End If

            Monitoring_AnimateEventIconTimeLine += 1

            ' Counter values 0 to 20 animate, so the event animation lasts 21 ticks before the
            ' flag is cleared.
            If Monitoring_AnimateEventIconTimeLine > 20 Then
                Monitoring_AddNewMessageEvent = False
                ' At 3000 or above the eye animation owns the icon, so the form icon is restored
                ' only below that.
                If Monitoring_AnimateEyeIconTimeLine < 3000 Then
                    NotifyIcon1.Icon = Icon
                End If
            End If
        Else
            Monitoring_AnimateEyeIconTimeLine += 1
            ' Ticks 3001 to 3200 pick the open eye with odds 48 in 50 and the closed eye
            ' otherwise, giving a random blink; at 3201 the form icon returns and the cycle
            ' restarts.
            If Monitoring_AnimateEyeIconTimeLine > 3000 Then
                Dim Randomizer As New System.Random
                If Randomizer.Next(0, 50) < 48 Then
                    NotifyIcon1.Icon = My.Resources.Monitoring
                Else
                    NotifyIcon1.Icon = My.Resources.Monitoring_ClosedEye
                End If

                If Monitoring_AnimateEyeIconTimeLine > 3200 Then
                    NotifyIcon1.Icon = Icon
                    Monitoring_AnimateEyeIconTimeLine = 0
                End If
            End If
        End If

        Monitoring_TimeDelay += 1
        ' With an interval value of 5, ticks 1 to 4 leave here and tick 5 polls and resets the
        ' counter.
        If Not Monitoring_TimeDelay >= Monitoring_Interval(Monitoring_IntervalIndex) Then Exit Sub
        Monitoring_TimeDelay = 0

        ' Fresh lists are filled only for the categories whose menu items are checked; the others
        ' stay empty.
        Dim NewMonitoring_SystemService As New List(Of ServiceClass)
        Dim NewMonitoring_OtherService As New List(Of ServiceClass)
        Dim NewMonitoring_Device As New List(Of ServiceClass)

        Dim MS As New ServiceController
        Dim ActualKey As RegistryKey
        ActualKey = Nothing

        Dim ActualService As ServiceClass

        Dim rk As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services")
        Dim i As Integer
        ' System and other services come from one enumeration and are split by IsSystemService, so
        ' either menu item needs the full scan.
        If ToolStripMenuItem35.Checked OrElse ToolStripMenuItem36.Checked Then
            With System.ServiceProcess.ServiceController.GetServices
                For i = 0 To .Length - 1
                    MS = CType(.GetValue(i), System.ServiceProcess.ServiceController)
                    Try
                        ActualService = New ServiceClass
                        With ActualService
                            ' Image path and start mode come from the service's registry key, the
                            ' rest from ServiceController.
                            ActualKey = rk.OpenSubKey(MS.ServiceName, False)
                            .ImagePath = Convert.ToString(ActualKey.GetValue("ImagePath"))
                            ' A missing Start value is read as 2.
                            .Start = CType(ActualKey.GetValue("Start", 2), StartUpModeEnum)

                            .Name = MS.ServiceName
                            .Type = MS.ServiceType
                            .DisplayName = MS.DisplayName
                            .Status = MS.Status
                        End With
                        If IsSystemService(ActualService.Name) Then
                            NewMonitoring_SystemService.Add(ActualService)
                        Else
                            NewMonitoring_OtherService.Add(ActualService)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End With
        End If

        If ToolStripMenuItem37.Checked Then
            ' Devices are read the same way as services but all go to one list.
            With System.ServiceProcess.ServiceController.GetDevices
                For i = 0 To .Length - 1
                    MS = CType(.GetValue(i), System.ServiceProcess.ServiceController)
                    Try
                        ActualService = New ServiceClass
                        With ActualService
                            ActualKey = rk.OpenSubKey(MS.ServiceName, False)
                            .ImagePath = Convert.ToString(ActualKey.GetValue("ImagePath"))
                            .Start = CType(ActualKey.GetValue("Start", 2), StartUpModeEnum)

                            .Name = MS.ServiceName
                            .Type = MS.ServiceType
                            .DisplayName = MS.DisplayName
                            .Status = MS.Status
                        End With
                        NewMonitoring_Device.Add(ActualService)
                    Catch ex As Exception
                    End Try
                Next
            End With
        End If
        If ActualKey IsNot Nothing Then ActualKey.Close()

        rk.Close()

        ' Each category is compared only when it is enabled; disabled categories raise no events.
        If ToolStripMenuItem36.Checked Then
            Monitoring_ChangeValues(NewMonitoring_OtherService, Monitoring_OtherService)
        End If

        If ToolStripMenuItem35.Checked Then
            Monitoring_ChangeValues(NewMonitoring_SystemService, Monitoring_SystemService)
        End If

        If ToolStripMenuItem37.Checked Then
            Monitoring_ChangeValues(NewMonitoring_Device, Monitoring_Device)
        End If

        ' Because an unchecked category stores an empty list here, re-enabling it later hits the
        ' empty-baseline exit in Monitoring_ChangeValues instead of reporting every entry as
        ' added.
        Monitoring_SystemService = NewMonitoring_SystemService
        Monitoring_OtherService = NewMonitoring_OtherService
        Monitoring_Device = NewMonitoring_Device
    End Sub

    ''' <summary>
    ''' Puts one entry for refItem at the end of Monitoring_Coll. If an entry with that name already
    ''' exists, its ShowMessage flag wins over AllowMonitoring and the old entry is removed, so
    ''' counters, dates and IgnoreChanges start fresh. Only the first matching entry is replaced.
    ''' </summary>
    Friend Sub Monitoring_AddNewItem(ByVal refItem As ServiceClass, ByVal AllowMonitoring As Boolean)

        '--------------------------
        For i As Integer = 0 To Monitoring_Coll.Count - 1
            Dim ActualItem As Monitoring_StateClass = Monitoring_Coll.Item(i)
            If ActualItem.Name = refItem.Name Then
                AllowMonitoring = ActualItem.ShowMessage
                Monitoring_Coll.RemoveAt(i)
                Exit For
            End If
        Next

        Dim MSC As Monitoring_StateClass
        '--------------------------
        MSC = New Monitoring_StateClass
        With MSC
            .ShowMessage = AllowMonitoring
            .DisplayName = refItem.DisplayName
            .ImagePath = refItem.ImagePath
            .Name = refItem.Name
            .Start = refItem.Start
            .Status = refItem.Status
            .Type = refItem.Type
        End With
        Monitoring_Coll.Add(MSC)
    End Sub

    ''' <summary>
    ''' Compares a fresh snapshot with the watch entries and with the previous snapshot of the same
    ''' category. Status and start-mode events come only for names present in Monitoring_Coll; add
    ''' and delete events come from comparing the two snapshots by name. Every lookup is a linear
    ''' search by Name, so the cost grows with the product of the list sizes.
    ''' </summary>
    Private Sub Monitoring_ChangeValues(ByRef refColl As List(Of ServiceClass), ByRef refMonitoringColl As List(Of ServiceClass))
        Dim InMonitoringColl As Byte

        For Each ActualItem As ServiceClass In refColl
            For Each MSC As Monitoring_StateClass In Monitoring_Coll
                If ActualItem.Name = MSC.Name Then
                    With MSC
                        ' A nonzero IgnoreChanges skips comparison for one poll only, since it is
                        ' reset to 0 below after the stored values are refreshed.
                        If MSC.IgnoreChanges = 0 Then
                            'změny stavu služby, zároveň hlídám, aby nedošlo k chybě při změně stavu spuštění služby ve kterém se mohou nacházet stavy "StartPending" a "StartPending"
                            If Not (MSC.Status = ActualItem.Status) Then
                                ' Pending states raise no event but are still stored below.
                                ' Running, then StopPending, then Stopped therefore gives one
                                ' event, on the poll that sees Stopped.
                                If ActualItem.Status <> ServiceProcess.ServiceControllerStatus.ContinuePending AndAlso ActualItem.Status <> ServiceProcess.ServiceControllerStatus.PausePending AndAlso ActualItem.Status <> ServiceProcess.ServiceControllerStatus.StartPending AndAlso ActualItem.Status <> ServiceProcess.ServiceControllerStatus.StopPending Then
                                    Dim MonitoringQueueItem As New Monitoring_QueueClass
                                    Select Case ActualItem.Status
                                        Case ServiceProcess.ServiceControllerStatus.StartPending, ServiceProcess.ServiceControllerStatus.Running, ServiceProcess.ServiceControllerStatus.ContinuePending
                                            ' Running gives event type 4, Stopped type 3 and
                                            ' Paused type 5, each with its matching counter.
                                            MonitoringQueueItem.TypeEvent = 4 'Starting
                                            .StartingCount += 1
                                        Case ServiceProcess.ServiceControllerStatus.Stopped, ServiceProcess.ServiceControllerStatus.StopPending
                                            MonitoringQueueItem.TypeEvent = 3 'Stoping
                                            .StopingCount += 1
                                        Case ServiceProcess.ServiceControllerStatus.PausePending, ServiceProcess.ServiceControllerStatus.Paused
                                            MonitoringQueueItem.TypeEvent = 5 'Paused
                                            .StopingCount += 1
                                    End Select

                                    MonitoringQueueItem.Status = ActualItem.Status
                                    MonitoringQueueItem.ShowMessage = MSC.ShowMessage
                                    MonitoringQueueItem.DisplayName = MSC.DisplayName
                                    MonitoringQueueItem.ImagePath = MSC.ImagePath
                                    ' LastDate carries the time of the entry's previous event;
                                    ' only after copying is it moved to now.
                                    MonitoringQueueItem.LastDate = MSC.LastDate
                                    MonitoringQueueItem.Name = MSC.Name
                                    MonitoringQueueItem.Start = MSC.Start
                                    MonitoringQueueItem.Type = MSC.Type

                                    ' Start keeps the stored old mode and StartNewValue the fresh
                                    ' one, so the popup can show both.
                                    MonitoringQueueItem.StartNewValue = ActualItem.Start
                                    MonitoringQueueItem.CurrentEventDate = Now
                                    MSC.LastDate = Now
                                    Monitoring_AddNewMessage(MonitoringQueueItem)

                                End If
                            End If

                            ' Checked independently of the status check, so one poll can raise
                            ' both a status event and a start-mode event for one service.
                            If MSC.Start <> ActualItem.Start Then
                                Dim MonitoringQueueItem As New Monitoring_QueueClass
                                ' Type 2 is the start-mode change event.
                                MonitoringQueueItem.TypeEvent = 2
                                MonitoringQueueItem.ShowMessage = MSC.ShowMessage
                                MonitoringQueueItem.DisplayName = MSC.DisplayName
                                MonitoringQueueItem.ImagePath = MSC.ImagePath
                                MonitoringQueueItem.LastDate = MSC.LastDate
                                MonitoringQueueItem.Name = MSC.Name
                                MonitoringQueueItem.Start = MSC.Start
                                MonitoringQueueItem.Type = MSC.Type

                                MonitoringQueueItem.Status = ActualItem.Status

                                MonitoringQueueItem.StartNewValue = ActualItem.Start
                                MonitoringQueueItem.CurrentEventDate = Now
                                MSC.LastDate = Now

                                .ChangingStartCount += 1

                                Monitoring_AddNewMessage(MonitoringQueueItem)
                            End If
                        End If
                        'nova hodnota
                        .Start = ActualItem.Start
                        .Status = ActualItem.Status
                        .IgnoreChanges = 0
                    End With
                    Exit For
                End If
            Next
        Next

        ' With no previous snapshot, for example on a first poll or after re-enabling a category,
        ' every entry would look added, so add and delete detection is skipped.
        If refMonitoringColl.Count = 0 Then Exit Sub

        '------------------------------------
        For Each ActualMonitoringItem As ServiceClass In refMonitoringColl
            ' Names in the previous snapshot but missing from the fresh one are reported as
            ' deleted.
            Dim ServiceExist As Byte = 0
            For Each AktualService As ServiceClass In refColl
                If AktualService.Name = ActualMonitoringItem.Name Then
                    ServiceExist = 1
                    Exit For
                End If
            Next

            If ServiceExist = 0 Then
                'byla smazana
                With ActualMonitoringItem
                    Dim MonitoringQueueItem As New Monitoring_QueueClass
                    MonitoringQueueItem.DisplayName = .DisplayName
                    MonitoringQueueItem.ImagePath = .ImagePath
                    MonitoringQueueItem.Name = .Name
                    MonitoringQueueItem.Start = .Start
                    MonitoringQueueItem.Status = .Status
                    MonitoringQueueItem.Type = .Type

                    MonitoringQueueItem.StartNewValue = .Start
                    ' Type 1 is the delete event.
                    MonitoringQueueItem.TypeEvent = 1 'Delete
                    MonitoringQueueItem.CurrentEventDate = Now

                    ' With ToolStripMenuItem61 checked, the deleted name's watch entry is dropped
                    ' and the list rebuilt; otherwise the entry stays, stamped with DeletingDate.
                    If ToolStripMenuItem61.Checked Then
                        For Each MSC As Monitoring_StateClass In Monitoring_Coll
                            If ActualMonitoringItem.Name = MSC.Name Then
                                Monitoring_Coll.Remove(MSC)
                                Exit For
                            End If
                        Next
                        Monitoring_ConstructItems()
                    Else
                        For Each MSC As Monitoring_StateClass In Monitoring_Coll
                            If MSC.Name = ActualMonitoringItem.Name Then
                                MSC.DeletingDate = Now
                                MonitoringQueueItem.ShowMessage = MSC.ShowMessage
                                MonitoringQueueItem.LastDate = MSC.LastDate
                                InMonitoringColl = 1
                                Exit For
                            End If
                        Next
                    End If
                    ' Without a watch entry, whether to show the popup follows
                    ' ToolStripMenuItem60.
                    If InMonitoringColl = 0 Then
                        'neni v coll
                        MonitoringQueueItem.ShowMessage = ToolStripMenuItem60.Checked
                    End If
                    Monitoring_AddNewMessage(MonitoringQueueItem)

                End With
            End If
        Next

        '------------------------------------
        For Each AktualService As ServiceClass In refColl
            ' Names in the fresh snapshot but absent from the previous one are reported as added
            ' and always get a watch entry.
            Dim ServiceExist As Byte = 0
            For Each ActualMonitoringItem As ServiceClass In refMonitoringColl
                If AktualService.Name = ActualMonitoringItem.Name Then
                    ServiceExist = 1
                    Exit For
                End If
            Next
            If ServiceExist = 0 Then
                'byla přidaná 
                Monitoring_AddNewItem(AktualService, ToolStripMenuItem60.Checked)
                Monitoring_ConstructItems()
                With AktualService
                    Dim MonitoringQueueItem As New Monitoring_QueueClass
                    MonitoringQueueItem.DisplayName = .DisplayName
                    MonitoringQueueItem.ImagePath = .ImagePath
                    MonitoringQueueItem.Name = .Name
                    MonitoringQueueItem.Start = .Start
                    MonitoringQueueItem.Status = .Status
                    MonitoringQueueItem.Type = .Type

                    MonitoringQueueItem.StartNewValue = .Start
                    ' Type 0 is the add event.
                    MonitoringQueueItem.TypeEvent = 0 'Add
                    MonitoringQueueItem.CurrentEventDate = Now

                    ' Monitoring_AddNewItem has just made sure an entry with this name exists, so
                    ' this loop finds it and takes its flag and LastDate.
                    For Each MSC As Monitoring_StateClass In Monitoring_Coll
                        If MSC.Name = AktualService.Name Then
                            MSC.AddingDate = Now
                            MonitoringQueueItem.ShowMessage = MSC.ShowMessage
                            MonitoringQueueItem.LastDate = MSC.LastDate
                            InMonitoringColl = 2
                        End If
                    Next
                    If InMonitoringColl = 0 Then
                        'neni ještě vytvořená položka
                        MonitoringQueueItem.ShowMessage = ToolStripMenuItem60.Checked
                        MonitoringQueueItem.LastDate = MonitoringQueueItem.CurrentEventDate
                    End If
                    Monitoring_AddNewMessage(MonitoringQueueItem)
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns one event into a localized log entry, stores it newest first, and then shows, flashes
    ''' or skips the popup. It also starts the tray animation. It is called once per event, so
    ''' within one poll Monitoring_IsMessageWindowShow reflects only the last event.
    ''' </summary>
    Private Sub Monitoring_AddNewMessage(ByVal MQC As Monitoring_QueueClass)
        Dim NewMessageLog As New MonitoringLogClass
        LastEvent = MQC
        With NewMessageLog
            .EventDate = Now.ToString
            ' Each field is a localized label followed by ": " and the value.
            .Message = Res.GetString("234", Lang_G) & ": " & GetTypeEventString(MQC)
            .DisplayName = Res.GetString("13") & ": " & MQC.DisplayName
            .Name = Res.GetString("89") & ": " & MQC.Name
            Dim St As String = GetStatusModeString(MQC.Status)
            ' An empty status text is replaced with a resource string.
            If St = "" Then St = Res.GetString("168")
            .Status = Res.GetString("16") & ": " & St
            .Start = Res.GetString("17") & ": " & GetStartModeString(MQC.Start)

            Select Case KnowType(MQC)
                Case KnowTypeEnum.Device
                    St = StrConv(Res.GetString("58"), VbStrConv.ProperCase)
                Case KnowTypeEnum.SystemService
                    St = Res.GetString("161")
                Case KnowTypeEnum.OtherService
                    St = Res.GetString("160")
            End Select
            .Type = Res.GetString("52") & ": " & St
            .PathToFile = Res.GetString("25") & ": " & MQC.ImagePath
        End With

        ' Both branches put the entry first; trimming then drops the oldest one at the end.
        If Monitoring_Log.Count = 0 Then
            Monitoring_Log.Add(NewMessageLog)
        Else
            Monitoring_Log.Insert(0, NewMessageLog)
        End If
        ' One insert needs at most one removal to stay within Monitoring_MaxCountLog.
        If Monitoring_Log.Count > Monitoring_MaxCountLog Then
            Monitoring_Log.RemoveAt(Monitoring_Log.Count - 1)
        End If
        LoadOrSaveMonitoringLogFile(False)
        Monitoring_UpdateLog()
        Monitoring_IsMessageWindowShow = False
        ' Popups are considered when ToolStripMenuItem130 is checked or a popup is already on
        ' screen.
        If ToolStripMenuItem130.Checked OrElse (Me.Monitoring_SplashWindow IsNot Nothing AndAlso Me.Monitoring_SplashWindow.Visible) Then
            ' Add and delete events (types 0 and 1) pass even when the entry's ShowMessage flag is
            ' off.
            If MQC.ShowMessage OrElse MQC.TypeEvent = 0 OrElse MQC.TypeEvent = 1 Then
                If Me.Monitoring_SplashWindow Is Nothing OrElse Me.Monitoring_SplashWindow.Visible = False Then
                    Me.Monitoring_SplashWindow = New Monitoring_SplashWindow(Me, False)
                    With Monitoring_SplashWindow
                        .UpdateValues(MQC)
                        .Show()
                    End With
                    ShowLicensePopupDialog(False)
                Else
                    ' With a popup already visible, the event is queued for it rather than
                    ' replacing its content.
                    Me.Monitoring_SplashWindow.FlashWindow()
                    Monitoring_Queue.Enqueue(MQC)
                    Me.Monitoring_SplashWindow.Invalidate()
                End If
                Monitoring_IsMessageWindowShow = True
            End If
        End If
        ' Restarting at counter 0 makes the next tick play the sound, unless a popup was just
        ' shown.
        Monitoring_AddNewMessageEvent = True
        Monitoring_AnimateEventIconTimeLine = 0
    End Sub

    ''' <summary>
    ''' Vrací vysoce čitelný řetězec obsahující typ události.
    ''' </summary>
    ''' <param name="MQC">Instance třídy MonitoringQueueClass, ze které se z vlastnosti TypeEvent odvozuje typ události.</param>
    ''' <returns>Řetězec obsahující typ události.</returns>
    Friend Function GetTypeEventString(ByVal MQC As Monitoring_QueueClass) As String
        ' The category word from KnowType is passed into the event sentence; an unmatched category
        ' leaves it at its initial value.
        Dim TypeEventStr As String = ""
        Select Case KnowType(MQC)
            Case KnowTypeEnum.Device
                TypeEventStr = Res.GetString("56", Lang_G)
            Case KnowTypeEnum.SystemService
                TypeEventStr = Res.GetString("171", Lang_G)
            Case KnowTypeEnum.OtherService
                TypeEventStr = Res.GetString("55", Lang_G)
        End Select

        Select Case MQC.TypeEvent
            Case 0  '"Add"
                Return Res.GetString("165", TypeEventStr, Lang_G)
            Case 1  '"Delete"
                Return Res.GetString("166", TypeEventStr, Lang_G)
            Case 2  '"ChangeStartMode"
                Return Res.GetString("164", TypeEventStr, Lang_G)
            Case 3  '"Stoping"
                Return Res.GetString("163", TypeEventStr, Lang_G)
            Case 4  '"Starting"
                Return Res.GetString("162", TypeEventStr, Lang_G)
            ' Type 5 (paused) and any other value use this general sentence.
            Case Else
                Return Res.GetString("167", TypeEventStr, Lang_G)
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds ListView5 from Monitoring_Coll in three groups, other services, system services and
    ''' devices, each sorted by SpecSort. The local lists shadow the snapshot fields of the same
    ''' names, so those fields are not touched here. Rows whose name is missing from the current
    ''' OtherService, SystemService or Device lists are recolored when ToolStripButton24 is checked.
    ''' </summary>
    Friend Sub Monitoring_ConstructItems()
        Dim Sel As New List(Of Integer)
        Dim i As Integer
        Dim b As Boolean
        Dim LPI As ListViewItem

        Dim ActualMSC As Monitoring_StateClass
        Dim ActualService As ServiceClass

        Dim Monitoring_SystemService As New List(Of Monitoring_StateClass)
        Dim Monitoring_OtherService As New List(Of Monitoring_StateClass)
        Dim Monitoring_Device As New List(Of Monitoring_StateClass)

        For Each ActualMSC In Monitoring_Coll
            Select Case KnowType(ActualMSC)
                Case KnowTypeEnum.Device
                    Monitoring_Device.Add(ActualMSC)
                Case KnowTypeEnum.SystemService
                    Monitoring_SystemService.Add(ActualMSC)
                Case KnowTypeEnum.OtherService
                    Monitoring_OtherService.Add(ActualMSC)
            End Select
        Next

        ' Deleting needs at least one watch entry.
        ToolStripButton22.Enabled = Monitoring_Coll.Count > 0

        Monitoring_InvalidServiceCount = 0

        Monitoring_SystemService.Sort(New SpecSort)
        Monitoring_OtherService.Sort(New SpecSort)
        Monitoring_Device.Sort(New SpecSort)

        With Me.ListView5
            .BeginUpdate()

            ' Selection is saved by index because the rows are recreated; after removals, an index
            ' may point to a different row or past the end.
            For Each LPI In .SelectedItems
                Sel.Add(LPI.Index)
            Next

            .Items.Clear()
            '--------------------Other Service
            For Each ActualMSC In Monitoring_OtherService
                ' The first column holds only the checkbox. Subitem 2 holds the service name,
                ' which DeleteServiceOnList and ListView5_ItemCheck read back.
                LPI = Me.ListView5.Items.Add("")
                LPI.SubItems.Add(ActualMSC.DisplayName)
                LPI.SubItems.Add(ActualMSC.Name)
                ' Needed so the per-subitem colors below take effect.
                LPI.UseItemStyleForSubItems = False
                LPI.SubItems(1).BackColor = Color_OtherService
                LPI.SubItems(2).BackColor = Color_OtherService
                ' Setting Checked can raise ItemCheck, which writes the same value back through
                ' ChangeChecked; the name subitem already exists at this point.
                LPI.Checked = ActualMSC.ShowMessage
                b = False
                For Each ActualService In Me.OtherService
                    If ActualService.Name = ActualMSC.Name Then
                        b = True
                        Exit For
                    End If
                Next

                If b = False Then
                    If ToolStripButton24.Checked Then
                        LPI.SubItems(1).BackColor = Color_EmptyService
                        LPI.SubItems(1).ForeColor = Color_SelectedTextInListView
                    End If
                    ' Only rows in this section add to Monitoring_InvalidServiceCount.
                    Monitoring_InvalidServiceCount += 1
                End If
            Next

            '--------------------SystemService
            For Each ActualMSC In Monitoring_SystemService
                LPI = Me.ListView5.Items.Add("")
                LPI.SubItems.Add(ActualMSC.DisplayName)
                LPI.SubItems.Add(ActualMSC.Name)
                LPI.UseItemStyleForSubItems = False
                LPI.SubItems(1).BackColor = Color_SystemService
                LPI.SubItems(2).BackColor = Color_SystemService
                LPI.Checked = ActualMSC.ShowMessage
                b = False
                For Each ActualService In Me.SystemService
                    If ActualService.Name = ActualMSC.Name Then
                        b = True
                        Exit For
                    End If
                Next

                If b = False Then
                    If ToolStripButton24.Checked Then
                        LPI.SubItems(1).BackColor = Color_EmptyService
                        LPI.SubItems(1).ForeColor = Color_SelectedTextInListView
                    End If
                End If
            Next

            '--------------------Device
            For Each ActualMSC In Monitoring_Device
                LPI = Me.ListView5.Items.Add("")
                LPI.SubItems.Add(ActualMSC.DisplayName)
                LPI.SubItems.Add(ActualMSC.Name)
                LPI.UseItemStyleForSubItems = False
                LPI.SubItems(1).BackColor = Color_Device
                LPI.SubItems(2).BackColor = Color_Device
                LPI.BackColor = Color_Device
                LPI.Checked = ActualMSC.ShowMessage
                b = False
                For Each ActualService In Me.Device
                    If ActualService.Name = ActualMSC.Name Then
                        b = True
                        Exit For
                    End If
                Next

                If b = False Then
                    If ToolStripButton24.Checked Then
                        LPI.SubItems(1).BackColor = Color_EmptyService
                        LPI.SubItems(1).ForeColor = Color_SelectedTextInListView
                    End If
                End If
            Next

            b = False
            For Each i In Sel
                ' Saved indices past the new row count are skipped. If none survives, the first
                ' row is selected, and an empty list stays unselected.
                If i < .Items.Count Then
                    .Items.Item(i).Selected = True
                    b = True
                End If
            Next
            If b = False Then
                If .Items.Count > 0 Then .Items.Item(0).Selected = True
            End If
            .EndUpdate()
        End With
        UpdateStatusStripLabels()

    End Sub

#End Region

#End Region

    Private Sub ToolStripButton21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click
        AddNewServiceOnList()
    End Sub

    ''' <summary>
    ''' The button is enabled only while Monitoring_Coll has entries.
    ''' </summary>
    Private Sub ToolStripButton22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton22.Click
        DeleteServiceOnList()
    End Sub

    ''' <summary>
    ''' The list is rebuilt only when the dialog returns OK.
    ''' </summary>
    Private Sub AddNewServiceOnList()
        If (New GetCurrentListServiceAndDeviceDialog(Me).ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            Monitoring_ConstructItems()
        End If
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, the first watch entry matching each selected row's name is
    ''' removed, and then the list is rebuilt.
    ''' </summary>
    Private Sub DeleteServiceOnList()
        If MsgBox(Res.GetString("118", Lang_G), MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.No Then Exit Sub

        Dim i As Integer
        Dim Name As String
        Dim j As Integer
        Dim CollLastIndex As Integer = Me.Monitoring_Coll.Count - 1
        For i = 0 To Me.ListView5.SelectedItems.Count - 1
            ' Subitem 2 holds the name written by Monitoring_ConstructItems.
            Name = Me.ListView5.SelectedItems.Item(i).SubItems(2).Text
            For j = 0 To CollLastIndex
                If Me.Monitoring_Coll.Item(j).Name = Name Then
                    Me.Monitoring_Coll.RemoveAt(j)
                    Exit For
                End If
            Next
        Next

        Monitoring_ConstructItems()
    End Sub

    ''' <summary>
    ''' Mirrors a checkbox change into the entry's ShowMessage flag; the Indeterminate state is
    ''' ignored.
    ''' </summary>
    Private Sub ListView5_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView5.ItemCheck

        If e.NewValue = CheckState.Checked Then
            ChangeChecked(Me.ListView5.Items.Item(e.Index).SubItems(2).Text, True)
        ElseIf e.NewValue = CheckState.Unchecked Then
            ChangeChecked(Me.ListView5.Items.Item(e.Index).SubItems(2).Text, False)
        End If

    End Sub

    ''' <summary>
    ''' Only the first entry with the given name is updated, and an unknown name changes nothing.
    ''' </summary>
    Friend Sub ChangeChecked(ByVal Name As String, ByVal Checked As Boolean)
        Dim ActualMSC As Monitoring_StateClass
        For Each ActualMSC In Me.Monitoring_Coll
            If ActualMSC.Name = Name Then
                ActualMSC.ShowMessage = Checked
                Exit For
            End If
        Next
    End Sub

End Class
