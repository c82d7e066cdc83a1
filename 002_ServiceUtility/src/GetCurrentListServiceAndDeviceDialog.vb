''' <summary>
''' Lists the machine's current services and devices that are not yet monitored as a checklist, and
''' adds the checked ones to the main form's monitoring list when confirmed. On Load, ConstructItems
''' fills the three category lists through Main.GetAllCurrentServiceAndDeviceValues. It then adds
''' one colored row for each entry whose Name is not already in refMain.Monitoring_Coll.
''' Button1_Click matches each checked row's Name column back to those same lists and passes the
''' entry to refMain.Monitoring_AddNewItem. The lists are kept as fields so the click handler works
''' on what Load gathered, and ItemChecked enables Button1 only while some row is checked.
''' </summary>
Public Class GetCurrentListServiceAndDeviceDialog

    Private Const Lang_G As String = "GLOBAL"

    ''' <summary>
    ''' Shared check state for the column-click toggle; it starts False, so the first header click
    ''' checks every row.
    ''' </summary>
    Private Checked As Boolean
    Private refMain As Main
    Private SystemService As List(Of Main.ServiceClass)
    Private OtherService As List(Of Main.ServiceClass)
    Private Device As List(Of Main.ServiceClass)

    Public Sub New(ByVal inMain As Main)
        InitializeComponent()

        refMain = inMain

        ' A hidden main form cannot serve as a parent to center on, so the dialog centers on the
        ' screen instead.
        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        Me.Text = refMain.Res.GetString("156", Lang_G)
        Me.Icon = My.Resources.Monitoring_AddNewServiceToList
        Label1.Text = refMain.Res.GetString("155")
        ' Column 0 holds only the checkbox, and rows put "" there. Column 2 holds Name, which
        ' Button1_Click matches on.
        ListView1.Columns(1).Text = refMain.Res.GetString("13")
        ListView1.Columns(2).Text = refMain.Res.GetString("89")
        ListView1.Columns(3).Text = refMain.Res.GetString("15")
        ListView1.Columns(4).Text = refMain.Res.GetString("25")
        Button1.Text = refMain.Res.GetString("101")
        Button2.Text = refMain.Res.GetString("84")

        SystemService = New List(Of Main.ServiceClass)
        OtherService = New List(Of Main.ServiceClass)
        Device = New List(Of Main.ServiceClass)
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' A click on any header sets every row to the same new state, whatever each row's own
        ' state was. Each change also raises ItemChecked, which updates Button1.
        Checked = Not Checked

        ListView1.BeginUpdate()
        Dim Item As ListViewItem
        For Each Item In ListView1.Items
            Item.Checked = Checked
        Next
        ListView1.EndUpdate()

    End Sub

    Private Sub ConstructItems()
        Dim Item As ListViewItem

        ' Fills the three lists passed in, which are sorted with Main.SpecSort before the rows are
        ' built.
        Main.GetAllCurrentServiceAndDeviceValues(SystemService, OtherService, Device)

        SystemService.Sort(New Main.SpecSort)
        OtherService.Sort(New Main.SpecSort)
        Device.Sort(New Main.SpecSort)

        Dim refitem As Main.ServiceClass
        With ListView1
            .BeginUpdate()
            .Items.Clear()

            ' Entries already monitored are skipped. The background color is the only mark of
            ' which category a row came from.
            For Each refitem In OtherService
                If CheckExist(refitem) = False Then
                    Item = ListView1.Items.Add("")
                    Item.SubItems.Add(refitem.DisplayName)
                    Item.SubItems.Add(refitem.Name)
                    Item.SubItems.Add(refitem.Description)
                    Item.SubItems.Add(refitem.ImagePath)
                    Item.BackColor = refMain.Color_OtherService
                End If
            Next

            For Each refitem In SystemService
                If CheckExist(refitem) = False Then
                    Item = ListView1.Items.Add("")
                    Item.SubItems.Add(refitem.DisplayName)
                    Item.SubItems.Add(refitem.Name)
                    Item.SubItems.Add(refitem.Description)
                    Item.SubItems.Add(refitem.ImagePath)
                    Item.BackColor = refMain.Color_SystemService
                End If
            Next

            For Each refitem In Device
                If CheckExist(refitem) = False Then
                    Item = ListView1.Items.Add("")
                    Item.SubItems.Add(refitem.DisplayName)
                    Item.SubItems.Add(refitem.Name)
                    Item.SubItems.Add(refitem.Description)
                    Item.SubItems.Add(refitem.ImagePath)
                    Item.BackColor = refMain.Color_Device
                End If
            Next

            ' Re-sorts the rows by the ListView's own sort settings, so the shown order can differ
            ' from the SpecSort order of the lists.
            .Sort()

            ' Selecting index 0 only when rows exist avoids an out-of-range error when everything
            ' is already monitored.
            If .Items.Count > 0 Then
                .Items.Item(0).Selected = True
            End If

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Linear scan comparing Name with =. It returns True on the first match, so a single monitored
    ''' entry with that name hides the row.
    ''' </summary>
    Private Function CheckExist(ByVal refItem As Main.ServiceClass) As Boolean
        Dim refCheck As ServiceUtility.Main.Monitoring_StateClass
        For Each refCheck In refMain.Monitoring_Coll
            If refCheck.Name = refItem.Name Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub GetCurrentListServiceAndDeviceDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ConstructItems()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim refItem As Main.ServiceClass
        Dim Found As Byte
        Dim Item As ListViewItem

        For Each Item In ListView1.Items
            If Item.Checked Then

                ' Reset for each row. A later category is searched only if the earlier ones gave
                ' no match. For example, a checked "X" found in OtherService is never added again
                ' from SystemService or Device.
                Found = 0

                For Each refItem In OtherService
                    If refItem.Name = Item.SubItems.Item(2).Text Then
                        Found = 1
                        refMain.Monitoring_AddNewItem(refItem, True)
                    End If
                Next

                If Found = 0 Then
                    For Each refItem In SystemService
                        If refItem.Name = Item.SubItems.Item(2).Text Then
                            Found = 1
                            refMain.Monitoring_AddNewItem(refItem, True)
                        End If
                    Next
                End If

                If Found = 0 Then
                    For Each refItem In Device
                        If refItem.Name = Item.SubItems.Item(2).Text Then
                            Found = 1
                            refMain.Monitoring_AddNewItem(refItem, True)
                        End If
                    Next
                End If
            End If
        Next
        ' Setting an OK result closes the modal dialog after all checked rows are processed.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Rescans all rows on every check change. The first checked row enables Button1; with none
    ''' checked it is disabled.
    ''' </summary>
    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Dim Item As ListViewItem
        For Each Item In ListView1.Items
            If Item.Checked Then
                Button1.Enabled = True
                Exit Sub
            End If
        Next
        Button1.Enabled = False
    End Sub
End Class
