' Saves and restores the form's service-monitoring state, and runs its log and settings-archive
' features. LoadOrSaveMonitoringCollection writes or reads a binary file beside the executable.
' The file holds the monitored-service records, the last queued event and three service lists, and
' the read branch must take fields in exactly the order and widths the write branch emits.
' LoadOrSaveMonitoringLogFile keeps a line-based text log, and Monitoring_UpdateLog shows
' Monitoring_Log in ListView7. The archive timer counts ticks, creates an image point and prunes
' old archives, while the other handlers keep paired menu items and toolbar buttons in step and
' store menu Tags as setting indexes.
Imports System.ServiceProcess

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "Очередь последних 11 событий"
    ' Поток, который считывает, сохраняет список сервисов находищихся под наблюдением!
    Friend Sub LoadOrSaveMonitoringCollection(ByVal Load As Boolean)
        ' The file sits in the application's startup folder, so both branches use the same path no
        ' matter what the current working directory is.
        Dim FileName As String = Application.StartupPath & "\sumc.dat"

        ' Load=True fills the in-memory collections from the file, and Load=False overwrites the
        ' file from them. Both branches walk one fixed layout: an Int32 count and the state
        ' records, then one event record, then three lists that each start with an Int32 count.
        If Load Then
            ' Проверяем наличие файла со списком
            If Not IO.File.Exists(FileName) Then Exit Sub
            ' Очищаем старые записи
            Monitoring_Coll.Clear()
            ' Only IOException is caught. EndOfStreamException derives from it, so a short or
            ' truncated file ends the load without an error, and whatever records were read before
            ' that point stay in the collections.
            Try
                ' Служит для получения последовательности байтов.и записи их в файл.
                Using FileStream As New IO.FileStream(FileName, IO.FileMode.Open)
                    ' Считывает примитивные типы данных потока в двоичном формате
                    Using _BinaryReader As New IO.BinaryReader(FileStream)
                        ' The stored count minus one is the loop's upper bound. A count of 0 gives
                        ' 0 To -1, so the loop body never runs and the reader goes straight on to
                        ' the event record.
                        Dim TempInt32 As Int32 = _BinaryReader.ReadInt32 - 1

                        Dim Items As Monitoring_StateClass
                        Dim Item As ServiceClass

                        ' Список всех служб под наблюдением
                        For I As Int32 = 0 To TempInt32 Step 1
                            ' A new object is made for each record so that every entry added to
                            ' Monitoring_Coll is a separate instance and not one object reused.
                            Items = New Monitoring_StateClass

                            With Items
                                ' The flag is stored as one byte, and any nonzero value reads back
                                ' as True.
                                .ShowMessage = Convert.ToBoolean(_BinaryReader.ReadByte)
                                .DisplayName = _BinaryReader.ReadString
                                .ImagePath = _BinaryReader.ReadString
                                .Name = _BinaryReader.ReadString
                                ' Start and Status take one byte each and Type takes an Int16
                                ' here, matching the Convert.ToByte and Convert.ToInt16 calls in
                                ' the save branch. Changing a width on one side shifts every field
                                ' read after it.
                                .Start = CType(_BinaryReader.ReadByte, StartUpModeEnum)
                                .Status = CType(_BinaryReader.ReadByte, System.ServiceProcess.ServiceControllerStatus)
                                .Type = CType(_BinaryReader.ReadInt16, System.ServiceProcess.ServiceType)

                                ' DateTime.FromBinary reverses ToBinary, so the stored value
                                ' brings back both the ticks and the DateTime kind that were
                                ' written.
                                .LastDate = DateTime.FromBinary(_BinaryReader.ReadInt64)
                                .AddingDate = DateTime.FromBinary(_BinaryReader.ReadInt64)
                                .DeletingDate = DateTime.FromBinary(_BinaryReader.ReadInt64)

                                .StartingCount = _BinaryReader.ReadInt64
                                .StopingCount = _BinaryReader.ReadInt64
                                .ChangingStartCount = _BinaryReader.ReadInt64
                                ' AllowDelete is the last field of a state record, so the next
                                ' byte the reader takes belongs to the event record.
                                .AllowDelete = Convert.ToBoolean(_BinaryReader.ReadByte)
                            End With

                            ' Records are added in file order, which is the order the save branch
                            ' enumerated Monitoring_Coll, so the list order survives a
                            ' save-and-load round trip.
                            Monitoring_Coll.Add(Items)
                        Next
                        ' Объект для отправки в очередь
                        LastEvent = New Monitoring_QueueClass

                        ' The event record has the same fields as a state record plus three more
                        ' at the end: the new start value, an Int32 event type and the event's own
                        ' date.
                        With LastEvent
                            .ShowMessage = Convert.ToBoolean(_BinaryReader.ReadByte)
                            .DisplayName = _BinaryReader.ReadString
                            .ImagePath = _BinaryReader.ReadString
                            .Name = _BinaryReader.ReadString
                            .Start = CType(_BinaryReader.ReadByte, StartUpModeEnum)
                            .Status = CType(_BinaryReader.ReadByte, System.ServiceProcess.ServiceControllerStatus)
                            .Type = CType(_BinaryReader.ReadInt16, System.ServiceProcess.ServiceType)

                            .LastDate = DateTime.FromBinary(_BinaryReader.ReadInt64)
                            .AddingDate = DateTime.FromBinary(_BinaryReader.ReadInt64)
                            .DeletingDate = DateTime.FromBinary(_BinaryReader.ReadInt64)

                            .StartingCount = _BinaryReader.ReadInt64
                            .StopingCount = _BinaryReader.ReadInt64
                            .ChangingStartCount = _BinaryReader.ReadInt64
                            .AllowDelete = Convert.ToBoolean(_BinaryReader.ReadByte)

                            .StartNewValue = CType(_BinaryReader.ReadByte, StartUpModeEnum)
                            ' TypeEvent is read as a full Int32 because the save branch writes it
                            ' with no narrowing conversion.
                            .TypeEvent = _BinaryReader.ReadInt32
                            .CurrentEventDate = DateTime.FromBinary(_BinaryReader.ReadInt64)
                        End With

                        ' Список служб из Monitoring_SystemService
                        TempInt32 = _BinaryReader.ReadInt32 - 1

                        ' This reads the system-service list. Unlike the state records, Start,
                        ' Status and Type are Int32 here, matching the Convert.ToInt32 writes
                        ' further down.
                        For I As Int32 = 0 To TempInt32 Step 1
                            Item = New ServiceClass

                            With Item
                                .DisplayName = _BinaryReader.ReadString
                                .ImagePath = _BinaryReader.ReadString
                                .Name = _BinaryReader.ReadString
                                .Start = CType(_BinaryReader.ReadInt32, StartUpModeEnum)
                                .Status = CType(_BinaryReader.ReadInt32, System.ServiceProcess.ServiceControllerStatus)
                                .Type = CType(_BinaryReader.ReadInt32, System.ServiceProcess.ServiceType)
                            End With

                            ' Items are appended, and the list is not cleared before this loop,
                            ' unlike Monitoring_Coll above.
                            Monitoring_SystemService.Add(Item)
                        Next
                        ' Список служб из Monitoring_OtherService
                        TempInt32 = _BinaryReader.ReadInt32 - 1

                        ' This reads the other-service list with the same per-item layout as the
                        ' system-service list.
                        For I As Int32 = 0 To TempInt32 Step 1
                            Item = New ServiceClass

                            With Item
                                .DisplayName = _BinaryReader.ReadString
                                .ImagePath = _BinaryReader.ReadString
                                .Name = _BinaryReader.ReadString
                                .Start = CType(_BinaryReader.ReadInt32, StartUpModeEnum)
                                .Status = CType(_BinaryReader.ReadInt32, System.ServiceProcess.ServiceControllerStatus)
                                .Type = CType(_BinaryReader.ReadInt32, System.ServiceProcess.ServiceType)
                            End With

                            Monitoring_OtherService.Add(Item)
                        Next

                        ' Список служб из Monitoring_Device
                        TempInt32 = _BinaryReader.ReadInt32 - 1

                        ' This reads the device list, which is the last block in the file, so any
                        ' bytes after it are ignored.
                        For I As Int32 = 0 To TempInt32 Step 1
                            Item = New ServiceClass

                            With Item
                                .DisplayName = _BinaryReader.ReadString
                                .ImagePath = _BinaryReader.ReadString
                                .Name = _BinaryReader.ReadString
                                .Start = CType(_BinaryReader.ReadInt32, StartUpModeEnum)
                                .Status = CType(_BinaryReader.ReadInt32, System.ServiceProcess.ServiceControllerStatus)
                                .Type = CType(_BinaryReader.ReadInt32, System.ServiceProcess.ServiceType)
                            End With

                            Monitoring_Device.Add(Item)
                        Next
                    End Using
                End Using

            Catch ex As IO.IOException

            End Try

        Else
            ' FileMode.Create replaces an existing file, so each save writes the whole layout
            ' again from the current collections.
            Try
                ' Служит для получения последовательности байтов.и записи их в файл.
                Using FileStream As New IO.FileStream(FileName, IO.FileMode.Create)
                    ' Записывает примитивные типы данных потока в двоичном формате
                    Using _BinaryWriter As New IO.BinaryWriter(FileStream)
                        ' Записываем количество Монитора
                        _BinaryWriter.Write(Monitoring_Coll.Count)

                        ' Each state record is written field by field in the exact order the load
                        ' branch reads it.
                        For Each Items As Monitoring_StateClass In Monitoring_Coll

                            With Items
                                ' A Boolean goes through Convert.ToByte to become 1 or 0, so it
                                ' takes one byte on disk.
                                _BinaryWriter.Write(Convert.ToByte(.ShowMessage))
                                _BinaryWriter.Write(.DisplayName)
                                _BinaryWriter.Write(.ImagePath)
                                _BinaryWriter.Write(.Name)
                                ' Приводим к byte
                                _BinaryWriter.Write(Convert.ToByte(.Start))
                                ' Приводим к byte
                                _BinaryWriter.Write(Convert.ToByte(.Status))
                                ' Приводим к Int16
                                _BinaryWriter.Write(Convert.ToInt16(.Type))

                                ' ToBinary keeps the DateTime kind together with the ticks, so
                                ' FromBinary can rebuild the same value.
                                _BinaryWriter.Write(.LastDate.ToBinary)
                                _BinaryWriter.Write(.AddingDate.ToBinary)
                                _BinaryWriter.Write(.DeletingDate.ToBinary)

                                _BinaryWriter.Write(.StartingCount)
                                _BinaryWriter.Write(.StopingCount)
                                _BinaryWriter.Write(.ChangingStartCount)

                                _BinaryWriter.Write(Convert.ToByte(.AllowDelete))
                            End With

                        Next

                        ' The event record is always written after the state records, even when
                        ' Monitoring_Coll is empty, because the reader expects it straight after
                        ' the first count.
                        With LastEvent
                            _BinaryWriter.Write(Convert.ToByte(.ShowMessage))
                            _BinaryWriter.Write(.DisplayName)
                            _BinaryWriter.Write(.ImagePath)
                            _BinaryWriter.Write(.Name)
                            ' Приводим к byte
                            _BinaryWriter.Write(Convert.ToByte(.Start))
                            ' Приводим к byte
                            _BinaryWriter.Write(Convert.ToByte(.Status))
                            ' Приводим к Int16
                            _BinaryWriter.Write(Convert.ToInt16(.Type))

                            _BinaryWriter.Write(.LastDate.ToBinary)
                            _BinaryWriter.Write(.AddingDate.ToBinary)
                            _BinaryWriter.Write(.DeletingDate.ToBinary)

                            _BinaryWriter.Write(.StartingCount)
                            _BinaryWriter.Write(.StopingCount)
                            _BinaryWriter.Write(.ChangingStartCount)
                            _BinaryWriter.Write(Convert.ToByte(.AllowDelete))

                            ' Приводим к byte
                            _BinaryWriter.Write(Convert.ToByte(.StartNewValue))
                            ' TypeEvent goes to the Write overload for its own declared type, and
                            ' the reader expects four bytes here.
                            _BinaryWriter.Write(.TypeEvent)
                            _BinaryWriter.Write(.CurrentEventDate.ToBinary)
                        End With


                        ' Список служб из Monitoring_SystemService
                        _BinaryWriter.Write(Monitoring_SystemService.Count)
                        ' For each service list, the count is written first and then its items, so
                        ' the reader knows how many entries to take before the next block.
                        For Each Item As ServiceClass In Monitoring_SystemService

                            With Item
                                _BinaryWriter.Write(.DisplayName)
                                _BinaryWriter.Write(.ImagePath)
                                _BinaryWriter.Write(.Name)
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Start))
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Status))
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Type))
                            End With

                        Next

                        ' Список служб из Monitoring_OtherService
                        _BinaryWriter.Write(Monitoring_OtherService.Count)
                        ' This writes the other-service list with the same per-item layout as the
                        ' system list.
                        For Each Item As ServiceClass In Monitoring_OtherService

                            With Item
                                _BinaryWriter.Write(.DisplayName)
                                _BinaryWriter.Write(.ImagePath)
                                _BinaryWriter.Write(.Name)
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Start))
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Status))
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Type))
                            End With

                        Next
                        ' Список служб из Monitoring_Device
                        _BinaryWriter.Write(Monitoring_Device.Count)
                        ' This writes the device list last, matching where the load branch reads
                        ' it.
                        For Each Item As ServiceClass In Monitoring_Device

                            With Item
                                _BinaryWriter.Write(.DisplayName)
                                _BinaryWriter.Write(.ImagePath)
                                _BinaryWriter.Write(.Name)
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Start))
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Status))
                                ' Приводим к Int32
                                _BinaryWriter.Write(Convert.ToInt32(.Type))
                            End With

                        Next
                    End Using

                End Using

            Catch ex As IO.IOException
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Copies the toolbar button's state to the menu item. This raises that item's CheckedChanged,
    ''' and that handler rebuilds the monitoring list.
    ''' </summary>
    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click
        ToolStripMenuItem88.Checked = ToolStripButton24.Checked
    End Sub

    ''' <summary>
    ''' The two controls stay in step without looping, because setting Checked to the value it
    ''' already has raises no further CheckedChanged.
    ''' </summary>
    Private Sub ToolStripMenuItem88_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem88.CheckedChanged
        ToolStripButton24.Checked = ToolStripMenuItem88.Checked

        Monitoring_ConstructItems()
    End Sub


    ''' <summary>
    ''' Fills the detail labels for the row whose third column (subitem 2) holds the service name.
    ''' </summary>
    Private Sub ListView5_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView5.ItemSelectionChanged
        Dim Items As New Monitoring_StateClass
        Dim Item As New ServiceClass
        Dim ServiceName As String = e.Item.SubItems.Item(2).Text
        Dim FindStatus As Byte

        ' Searches the monitored records for that name. On a match, Items keeps the matching
        ' record because the loop exits early, and FindStatus becomes 1.
        For Each Items In Monitoring_Coll
            ' Проверка на то что в списке наблюдения одна и та же служба
            If ServiceName = Items.Name Then FindStatus = 1 : Exit For
        Next

        ' The service counts as invalid until it is found in one of the three current service
        ' lists.
        Dim InvalidService As Boolean = True

        For Each Item In OtherService
            If Item.Name = ServiceName Then InvalidService = False : Exit For
        Next
        ' Each later list is searched only if the earlier ones did not contain the name.
        If InvalidService Then
            For Each Item In SystemService
                If Item.Name = ServiceName Then InvalidService = False : Exit For
            Next
        End If
        If InvalidService Then
            For Each Item In Device
                If Item.Name = ServiceName Then InvalidService = False : Exit For
            Next
        End If

        ' Labels change only for services under monitoring. For other rows, the labels keep
        ' whatever text they already showed.
        If FindStatus = 1 Then
            Label14.Text = Lang.Monitoring_AddingDate & ":  " & CheckDate(Items.AddingDate)
            Label15.Text = Lang.Monitoring_DeletingDate & ":  " & CheckDate(Items.DeletingDate)
            Label16.Text = Lang.Monitoring_LastDate & ":  " & CheckDate(Items.LastDate)
            ' A service missing from every current list gets the resource text 269 in place of a
            ' status.
            If InvalidService Then
                Label17.Text = Lang.Monitoring_Status & ":  " & Res.GetString("269", Lang_G)
            Else
                ' Stopped and StopPending both map to resource text 168. Every other status goes
                ' through GetStatusModeString.
                If Items.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse _
                    Items.Status = ServiceProcess.ServiceControllerStatus.StopPending Then
                    Label17.Text = Lang.Monitoring_Status & ":  " & Res.GetString("168", Lang_G)
                Else
                    Label17.Text = Lang.Monitoring_Status & ":  " & GetStatusModeString(Items.Status)
                End If
            End If
            Label18.Text = Lang.Monitoring_Start & ":  " & GetStartModeString(Items.Start)
            Label19.Text = Lang.Monitoring_StartingCount & ":  " & Convert.ToString(Items.StartingCount)
            Label20.Text = Lang.Monitoring_StopingCount & ":  " & Convert.ToString(Items.StopingCount)
            Label21.Text = Lang.Monitoring_ChangingStartCount & ":  " & Convert.ToString(Items.ChangingStartCount)
        End If

    End Sub

    ''' <summary>
    ''' DateTime.MinValue marks a date that was never set and shows as resource text 172. Any other
    ''' date uses the default culture format of ToString.
    ''' </summary>
    Friend Function CheckDate(ByVal InDate As DateTime) As String
        If InDate = DateTime.MinValue Then Return Res.GetString("172", Lang_G)
        Return InDate.ToString
    End Function

    ''' <summary>
    ''' Clicking the first column header gives every row with the same BackColor as the first
    ''' selected row that row's checked state. Rows are grouped by colour this way. Nothing happens
    ''' when no row is selected.
    ''' </summary>
    Private Sub ListView5_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView5.ColumnClick
        If e.Column = 0 Then
            If ListView5.SelectedItems.Count = 0 Then Exit Sub
            For Each Item As ListViewItem In ListView5.Items
                If Item.BackColor = ListView5.SelectedItems(0).BackColor Then
                    Item.Checked = ListView5.SelectedItems(0).Checked
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The dialog is given this form. The monitoring list is rebuilt only when the dialog returns
    ''' OK, so cancelling leaves the view as it was.
    ''' </summary>
    Private Sub PrepareRemoveInvalidService()
        Dim RemoveInvalidServiceName As New Monitoring_RemoveInvalidServiceNameDialog(Me)
        With RemoveInvalidServiceName
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Обновляем список
                Monitoring_ConstructItems()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The toolbar button and the menu item below both open the same removal dialog.
    ''' </summary>
    Private Sub ToolStripButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton23.Click
        PrepareRemoveInvalidService()
    End Sub


    Private Sub ToolStripMenuItem87_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem87.Click
        PrepareRemoveInvalidService()
    End Sub



    ''' <summary>
    ''' Toggles the menu item, copies its state to the toolbar button, and then calls Monitoring so
    ''' the new state takes effect.
    ''' </summary>
    Private Sub ToolStripMenuItem42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem42.Click
        ToolStripMenuItem42.Checked = Not ToolStripMenuItem42.Checked
        ToolStripButton1.Checked = ToolStripMenuItem42.Checked
        Monitoring()
    End Sub

    ''' <summary>
    ''' Before the interval submenu opens, the one item whose integer Tag equals the stored interval
    ''' index gets a check mark.
    ''' </summary>
    Private Sub ToolStripMenuItem48_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem48.DropDownOpening
        For Each Item As ToolStripMenuItem In ToolStripMenuItem48.DropDown.Items
            Item.Checked = (Convert.ToInt32(Item.Tag) = Monitoring_IntervalIndex)
        Next
    End Sub

    ''' <summary>
    ''' All ten interval items share this handler, and each item's Tag holds its index.
    ''' </summary>
    Private Sub ToolStripMenuItem49_50_51_52_53_54_55_56_57_58_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem49.Click, ToolStripMenuItem50.Click, _
        ToolStripMenuItem51.Click, ToolStripMenuItem52.Click, ToolStripMenuItem53.Click, ToolStripMenuItem54.Click, ToolStripMenuItem55.Click, _
        ToolStripMenuItem56.Click, ToolStripMenuItem57.Click, ToolStripMenuItem58.Click

        ' The elapsed counter is reset so that the new interval is counted from zero and not from
        ' the old interval's progress.
        Monitoring_TimeDelay = 0
        Monitoring_IntervalIndex = Convert.ToInt32(DirectCast(sender, ToolStripMenuItem).Tag)

    End Sub

    ''' <summary>
    ''' This handler only toggles the check mark. Other code reads the item's state.
    ''' </summary>
    Private Sub ToolStripMenuItem60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem60.Click
        ToolStripMenuItem60.Checked = Not ToolStripMenuItem60.Checked
    End Sub

    Private Sub ToolStripMenuItem61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem61.Click
        ToolStripMenuItem61.Checked = Not ToolStripMenuItem61.Checked
    End Sub

    ''' <summary>
    ''' This works like the interval submenu, but it checks the item that matches the splash-window
    ''' auto-hide index.
    ''' </summary>
    Private Sub ToolStripMenuItem76_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem76.DropDownOpening
        For Each Item As ToolStripMenuItem In ToolStripMenuItem76.DropDown.Items
            Item.Checked = (Convert.ToInt32(Item.Tag) = Monitoring_AutoHideSplashWindowIntervalIndex)
        Next
    End Sub

    ''' <summary>
    ''' Stores the chosen auto-hide interval index from the clicked item's Tag.
    ''' </summary>
    Private Sub ToolStripMenuItem77_78_79_80_81_82_83_84_85_86_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem77.Click, ToolStripMenuItem78.Click, _
        ToolStripMenuItem79.Click, ToolStripMenuItem80.Click, ToolStripMenuItem81.Click, ToolStripMenuItem82.Click, ToolStripMenuItem83.Click, _
        ToolStripMenuItem84.Click, ToolStripMenuItem85.Click, ToolStripMenuItem86.Click
        Monitoring_AutoHideSplashWindowIntervalIndex = Convert.ToInt32(DirectCast(sender, ToolStripMenuItem).Tag)
    End Sub

    ''' <summary>
    ''' The splash window may not exist, so the null check guards the assignment of zero to its
    ''' auto-hide value.
    ''' </summary>
    Private Sub ToolStripMenuItem75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem75.Click
        ' Скрываем в окно в системный лоток 
        If Monitoring_SplashWindow IsNot Nothing Then Monitoring_SplashWindow.AutoHideValue = 0
    End Sub

#End Region

#Region "Журнал подсистемы наблюдения"
    ''' <summary>
    ''' Reads or writes the monitoring log as text in the startup folder, using the system default
    ''' encoding.
    ''' </summary>
    Private Sub LoadOrSaveMonitoringLogFile(ByVal Load As Boolean)
        Dim FileName As String = Application.StartupPath & "\Monitoring.log"

        ' The text format is one header line of the form "<< date >>", then seven tab-indented
        ' field lines, then a tab followed by a blank line as the separator.
        Dim TempString As String
        ' Читаем созданный файл    
        If Load Then
            ' Проверяем наличие файла
            If Not IO.File.Exists(FileName) Then Exit Sub
            ' Очищаем старые записи
            Monitoring_Log.Clear()

            ' These characters are trimmed from both ends of the header line. For example, "<<
            ' 01.02.2020 10:00 >>" becomes "01.02.2020 10:00".
            Dim Separator As Char() = {Convert.ToChar(" "), Convert.ToChar(">"), Convert.ToChar("<")}

            ' An IOException ends reading quietly, and entries read before it stay in
            ' Monitoring_Log.
            Try
                ' Чтение лога из файла 
                Using Reader As New IO.StreamReader(FileName, System.Text.Encoding.Default, True)

                    Dim Items As MonitoringLogClass
                    ' Получаем первые символы
                    Do While Reader.Peek <> -1
                        Items = New MonitoringLogClass
                        TempString = Reader.ReadLine
                        ' The separator writes a line holding only a tab, followed by an empty
                        ' line. Skipping both makes the next real line a header.
                        If TempString <> vbTab AndAlso TempString <> "" Then
                            ' Дата события
                            Items.EventDate = TempString.Trim(Separator)
                            ' Машинное и человек-читаемое имя службы
                            Items.Message = Reader.ReadLine().Trim(vbTab)
                            ' The seven ReadLine calls must match the seven field lines the writer
                            ' emits, in the same order, or the fields shift between entries.
                            Items.DisplayName = Reader.ReadLine().Trim(vbTab)
                            Items.Name = Reader.ReadLine().Trim(vbTab)
                            Items.Status = Reader.ReadLine().Trim(vbTab)
                            Items.Start = Reader.ReadLine().Trim(vbTab)
                            Items.Type = Reader.ReadLine().Trim(vbTab)
                            Items.PathToFile = Reader.ReadLine().Trim(vbTab)

                            ' An entry is added only after its header and all seven field lines
                            ' have been read.
                            Monitoring_Log.Add(Items)
                        End If
                    Loop
                End Using
            Catch ex As IO.IOException

            End Try

        Else
            ' Запись лога в файл
            Try
                ' Passing False to the append parameter makes each save overwrite the file with
                ' the whole current log.
                Using Writer As New IO.StreamWriter(FileName, False, System.Text.Encoding.Default)
                    For Each Item As MonitoringLogClass In Monitoring_Log
                        ' The angle brackets and spaces added here are what the load branch trims
                        ' off.
                        Writer.WriteLine("<< " & Item.EventDate.ToString & " >>")
                        Writer.WriteLine(vbTab & Item.Message)
                        Writer.WriteLine(vbTab & Item.DisplayName)
                        Writer.WriteLine(vbTab & Item.Name)
                        Writer.WriteLine(vbTab & Item.Status)
                        Writer.WriteLine(vbTab & Item.Start)
                        Writer.WriteLine(vbTab & Item.Type)
                        Writer.WriteLine(vbTab & Item.PathToFile)
                        ' WriteLine adds its own line break after the vbCrLf, so this produces a
                        ' tab-only line and then an empty line, which the reader skips.
                        Writer.WriteLine(vbTab & vbCrLf)
                    Next
                End Using
            Catch ex As IO.IOException

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds ListView7 from Monitoring_Log and tries to keep the previous selection by index.
    ''' </summary>
    Private Sub Monitoring_UpdateLog()
        With ListView7
            Dim CurrentItemIndex As Int32
            ' With no selection, the index stays 0, so the first row is selected afterwards.
            If .SelectedItems.Count > 0 Then CurrentItemIndex = .SelectedItems(0).Index

            ' BeginUpdate and EndUpdate stop the list from redrawing for each of the many items
            ' added.
            .BeginUpdate()

            .Items.Clear()

            For Each Item As MonitoringLogClass In Monitoring_Log
                ' Each log entry gets its own group, keyed and titled by its event date. Its seven
                ' field values are added as separate rows inside that group.
                .Groups.Add(Item.EventDate, Item.EventDate)
                ' The group just added is the last one in the collection, so Count - 1 points to
                ' the current entry's group.
                .Items.Add(Item.Message).Group = .Groups(.Groups.Count - 1)
                .Items.Add(Item.DisplayName).Group = .Groups(.Groups.Count - 1)
                .Items.Add(Item.Name).Group = .Groups(.Groups.Count - 1)
                .Items.Add(Item.Status).Group = .Groups(.Groups.Count - 1)
                .Items.Add(Item.Start).Group = .Groups(.Groups.Count - 1)
                .Items.Add(Item.Type).Group = .Groups(.Groups.Count - 1)
                .Items.Add(Item.PathToFile).Group = .Groups(.Groups.Count - 1)
            Next


            .EndUpdate()

            ' Only a saved index larger than the new item count falls back to the first row.
            ' Otherwise the same position is selected again and scrolled into view.
            If .Items.Count > 0 Then
                If CurrentItemIndex > .Items.Count Then
                    .Items(0).Selected = True
                Else
                    .Items(CurrentItemIndex).Selected = True
                    .Items(CurrentItemIndex).EnsureVisible()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Keeps the first column as wide as the panel holding the list, less 28 pixels.
    ''' </summary>
    Private Sub ListView7_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView7.ClientSizeChanged
        If ListView1.Columns IsNot Nothing AndAlso ListView7.Columns.Count > 0 Then
            ListView7.Columns(0).Width = SplitContainer4.Panel2.Width - 28
        End If
    End Sub

    ''' <summary>
    ''' The toolbar button and menu item 42 share one state, and both paths finish by calling
    ''' Monitoring.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ToolStripMenuItem42.Checked = ToolStripButton1.Checked
        Monitoring()
    End Sub

    ''' <summary>
    ''' Asks for confirmation first, then empties the in-memory log and refreshes the list. The log
    ''' file changes only on the next save.
    ''' </summary>
    Private Sub ToolStripMenuItem124_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem124.Click
        ' Очищаем журнал
        If MsgBox(Res.GetString("259", Lang_G), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
        Monitoring_Log.Clear()
        Monitoring_UpdateLog()
    End Sub

    ''' <summary>
    ''' This menu command and the next one simply forward to the add and remove routines for the
    ''' monitoring lists.
    ''' </summary>
    Private Sub ToolStripMenuItem128_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem128.Click
        ' Добавляем новую службу в список
        AddNewServiceOnList()
    End Sub

    Private Sub ToolStripMenuItem129_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem129.Click
        ' Удаляем службу из списков наблюдения
        DeleteServiceOnList()
    End Sub

    ''' <summary>
    ''' Turning the option on plays the event sound once, so the user hears it straight away.
    ''' Turning it off plays nothing.
    ''' </summary>
    Private Sub ToolStripMenuItem160_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem160.Click
        ToolStripMenuItem160.Checked = Not ToolStripMenuItem160.Checked
        If ToolStripMenuItem160.Checked Then
            PlaySound(Application.StartupPath & Monitoring_SoundEventFileName)
        End If
    End Sub
#End Region

#Region "Архивация настроек"
    ''' <summary>
    ''' Runs once per timer tick. Archive_TimeIndex counts ticks up to the selected interval. For
    ''' example, with an interval of 60, ticks 1 to 59 only count, and tick 60 resets the counter
    ''' and builds an archive.
    ''' </summary>
    Private Sub ArchiveTimer_Elapsed(ByVal sedner As Object, ByVal e As System.EventArgs)
        ' Увеличиваем счетчик
        Archive_TimeIndex += 1
        ' Проверяем на заполнение
        If Archive_TimeIndex < Archive_Interval(Archive_IntervalIndex) Then
            ' Five ticks after an archive, the tray icon switches from the archiving image back to
            ' the form's own icon. This happens only when the interval is longer than five ticks.
            If Archive_TimeIndex = 5 Then NotifyIcon1.Icon = Icon
        Else
            ' Если закончился, то создаем архив
            Archive_TimeIndex = 0

            ' The tray icon changes before the image point is created, so it shows archiving while
            ' that work runs.
            NotifyIcon1.Icon = My.Resources.Archiving_CreateImagePoint

            ' The automatic image point is written to the Archive folder under the startup path.
            CreateImagePoint(Application.StartupPath & "\Archive", TypeImagePointFileEnum.Automatic, True, False)


            ' По завершении всех операций проверяем очередь удаления а в случае недостатка удаляем последний
            DeleteOldFiles()
            ' Обновляем список картинок точек сохраенения
            Archive_CreateList()
        End If
    End Sub

    ''' <summary>
    ''' Lists the .suip files in the Archive folder with their stored creation dates and sorts them
    ''' with ArchiveDeleteFileSortClass. It then keeps only as many deletable files as the selected
    ''' queue size allows.
    ''' </summary>
    Private Sub DeleteOldFiles()
        Dim Items As ArchiveDeleteFileClass
        Dim ListItems As New List(Of ArchiveDeleteFileClass)
        Dim k As Int32
        Dim CountItems As Int32


        Dim Files As String() = System.IO.Directory.GetFiles(Application.StartupPath & "\Archive", "*.suip")

        For k = 0 To Files.Length - 1 Step 1
            Items = New ArchiveDeleteFileClass
            Items.Path = Files(k)
            ' The creation date comes from each file's own metadata and not from the file system
            ' timestamp.
            Items.CreateDate = GetSpecMetadataFromFile(Files(k)).CreateDate

            ListItems.Add(Items)
        Next

        ' Сортируем список
        ListItems.Sort(New ArchiveDeleteFileSortClass)

        ' Удаляем возможные лишние файлы
        For Each Item As ArchiveDeleteFileClass In ListItems
            ' Files whose metadata forbids deletion are neither counted nor deleted, so they never
            ' use up a place in the queue.
            If GetSpecMetadataFromFile(Item.Path).AllowDelete Then
                ' Once the count reaches the limit, each further deletable file is deleted. For
                ' example, with a limit of 3 and five deletable files, the first three in sorted
                ' order are kept and the last two are removed.
                If CountItems >= Archive_FileQueue(Archive_FileQueueIndex) Then
                    Try
                        ' If the delete fails with an IOException, that file is skipped without
                        ' being counted, and pruning goes on with the next file.
                        IO.File.Delete(Item.Path)
                        Continue For
                    Catch ex As IO.IOException
                        Continue For
                    End Try
                End If
                ' Only files that were kept raise the count, because a deleted file skips this
                ' step through Continue For.
                CountItems += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Choosing a new archive interval resets the tick counter, so the first archive comes one full
    ''' new interval later.
    ''' </summary>
    Private Sub ToolStripMenuItem93_94_95_96_97_08_99_100_101_102_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem93.Click, ToolStripMenuItem94.Click, _
        ToolStripMenuItem95.Click, ToolStripMenuItem96.Click, ToolStripMenuItem97.Click, ToolStripMenuItem98.Click, ToolStripMenuItem99.Click, _
        ToolStripMenuItem100.Click, ToolStripMenuItem101.Click, ToolStripMenuItem102.Click

        Archive_TimeIndex = 0
        Archive_IntervalIndex = Convert.ToInt32(DirectCast(sender, ToolStripMenuItem).Tag)

    End Sub

    ''' <summary>
    ''' Stores the chosen queue-size index and refreshes the status bar so it shows the new limit.
    ''' </summary>
    Private Sub ToolStripMenuItem104_105_106_107_108_109_110_111_112_113_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem104.Click, ToolStripMenuItem105.Click, _
        ToolStripMenuItem106.Click, ToolStripMenuItem107.Click, ToolStripMenuItem108.Click, ToolStripMenuItem109.Click, ToolStripMenuItem110.Click, _
        ToolStripMenuItem111.Click, ToolStripMenuItem112.Click, ToolStripMenuItem113.Click

        Archive_FileQueueIndex = Convert.ToInt32(DirectCast(sender, ToolStripMenuItem).Tag)

        UpdateStatusStripLabels()
    End Sub


    ''' <summary>
    ''' The menu item and the toolbar button mirror each other, and either one starts or stops the
    ''' archive timer directly.
    ''' </summary>
    Private Sub ToolStripMenuItem91_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem91.Click
        ToolStripButton27.Checked = ToolStripMenuItem91.Checked
        Archive_Timer.Enabled = ToolStripMenuItem91.Checked
    End Sub

    Private Sub ToolStripButton27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton27.Click
        ToolStripMenuItem91.Checked = ToolStripButton27.Checked
        Archive_Timer.Enabled = ToolStripButton27.Checked
    End Sub

    ''' <summary>
    ''' When the submenu opens, it checks the entry whose Tag equals the current archive interval
    ''' index.
    ''' </summary>
    Private Sub ToolStripMenuItem92_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem92.DropDownOpening
        For Each Item As ToolStripMenuItem In ToolStripMenuItem92.DropDown.Items
            Item.Checked = (Convert.ToInt32(Item.Tag) = Archive_IntervalIndex)
        Next
    End Sub

    ''' <summary>
    ''' When the submenu opens, it checks the entry whose Tag equals the current file-queue index.
    ''' </summary>
    Private Sub ToolStripMenuItem103_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem103.DropDownOpening
        For Each Item As ToolStripMenuItem In ToolStripMenuItem103.DropDown.Items
            Item.Checked = (Convert.ToInt32(Item.Tag) = Archive_FileQueueIndex)
        Next
    End Sub

#End Region

End Class
