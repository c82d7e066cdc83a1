' Lists monitoring entries whose names match no known service or device of their own kind, and
' lets the user delete the checked ones from the main form's monitoring collection. CreateList
' sorts the entries by kind and adds a row only for an entry with no same-named match; it runs on
' load and again after each deletion. The remove button asks for confirmation, deletes each
' checked row's entry by the name in the third column, and sets a flag so the close button returns
' OK instead of Cancel. Checking any row enables the remove button, and clicking the first column
' header inverts every check.
Option Strict On
Option Explicit On

Public Class Monitoring_RemoveInvalidServiceNameDialog


    '##### Language Abstraction Constants #####
    Private Const Lang_G As String = "GLOBAL"
    '##########

    Private refMain As Main

#Region "Constructor"

    Public Sub New(ByVal inMain As Main)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        refMain = inMain
        ' When the main window is hidden, centering on the parent has nothing visible to center
        ' on, so the screen is used instead.
        If inMain.Visible = True Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If


        '##### Set language strings #####
        Me.Button1.Text = refMain.Res.GetString("83", Lang_G)
        Me.Button2.Text = refMain.Res.GetString("84")


        Me.Label1.Text = refMain.Res.GetString("214")
        Me.Text = refMain.Res.GetString("215")

        '##### Set ICONs #####
        Me.Icon = My.Resources.Monitoring_PrepareDeletionList

        ' Column 0 stays unlabeled because rows are added with empty text and it shows only the
        ' checkbox; the removal step reads the name back from column 2.
        Me.ListView1.Columns(1).Text = refMain.Res.GetString("13")
        Me.ListView1.Columns(2).Text = refMain.Res.GetString("89")

    End Sub

#End Region

#Region "Helper Functions"


    '*******************************
    '*  Create the displayed list  *
    '*******************************
    Private Sub CreateList()

        ' Each entry goes into one bucket by its kind; an entry whose KnowType result matches none
        ' of the three cases is never listed.
        Dim CollCheck As New List(Of Main.Monitoring_StateClass)
        Dim OtherCheck As New List(Of Main.Monitoring_StateClass)
        Dim DevCheck As New List(Of Main.Monitoring_StateClass)
        Dim Enab As Byte
        Dim Item1 As ListViewItem

        For Each Item As Main.Monitoring_StateClass In refMain.Monitoring_Coll

            Select Case refMain.KnowType(Item)
                Case Main.KnowTypeEnum.Device
                    DevCheck.Add(Item)
                Case Main.KnowTypeEnum.SystemService
                    CollCheck.Add(Item)
                Case Main.KnowTypeEnum.OtherService
                    OtherCheck.Add(Item)
            End Select
        Next

        With Me.ListView1
            .BeginUpdate()
            .Items.Clear()

            For Each Item As Main.Monitoring_StateClass In OtherCheck
                ' Enab is a found flag: it becomes 1 on the first known entry of the same kind
                ' with an equal name, so only unmatched entries get a row.
                Enab = 0
                For Each Item2 As Main.ServiceClass In refMain.OtherService
                    If Item2.Name = Item.Name Then
                        Enab = 1
                        Exit For
                    End If
                Next

                If Enab = 0 Then
                    ' The row's background colour marks which kind of list the name was missing
                    ' from.
                    Item1 = .Items.Add("")
                    Item1.SubItems.Add(Item.DisplayName)
                    Item1.SubItems.Add(Item.Name)
                    Item1.BackColor = Me.refMain.Color_OtherService
                End If
            Next

            For Each Item As Main.Monitoring_StateClass In CollCheck
                Enab = 0
                For Each Item2 As Main.ServiceClass In refMain.SystemService
                    If Item2.Name = Item.Name Then
                        Enab = 1
                        Exit For
                    End If
                Next

                If Enab = 0 Then
                    Item1 = .Items.Add("")
                    Item1.SubItems.Add(Item.DisplayName)
                    Item1.SubItems.Add(Item.Name)
                    Item1.BackColor = Me.refMain.Color_SystemService
                End If
            Next

            For Each Item As Main.Monitoring_StateClass In DevCheck
                Enab = 0
                For Each Item2 As Main.ServiceClass In refMain.Device
                    If Item2.Name = Item.Name Then
                        Enab = 1
                        Exit For
                    End If
                Next

                If Enab = 0 Then
                    Item1 = .Items.Add("")
                    Item1.SubItems.Add(Item.DisplayName)
                    Item1.SubItems.Add(Item.Name)
                    Item1.BackColor = Me.refMain.Color_Device
                End If
            Next
            .EndUpdate()
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Stays 0 until a removal is confirmed, then 1; Button2 reads it to choose the dialog result.
    ''' </summary>
    Private RetOK As Byte

#Region "GUI forms/controls Events"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If MsgBox(refMain.Res.GetString("303", Lang_G), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' For each checked row, only the first entry with that name is removed. Exit For right
        ' after Remove stops enumerating the collection once it has changed.
        For Each Item As ListViewItem In Me.ListView1.Items
            If Item.Checked = True Then
                For Each Item2 As Main.Monitoring_StateClass In refMain.Monitoring_Coll
                    If Item2.Name = Item.SubItems(2).Text Then 'find the Item
                        refMain.Monitoring_Coll.Remove(Item2)

                        Exit For
                    End If
                Next
            End If
        Next
        RetOK = 1
        ' The rebuilt list has no checked rows, so the button is disabled to match; removed
        ' entries drop out because they no longer exist in the collection.
        Me.Button1.Enabled = False

        Me.CreateList()
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        If Me.ListView1.Items.Count = 0 Then Exit Sub
        ' Only the checkbox column's header acts. Each check is inverted rather than set, so two
        ' checked rows out of five become the other three.
        If e.Column > 0 Then
            Exit Sub
        End If

        With ListView1
            .BeginUpdate()
            For Each Item As ListViewItem In .Items
                Item.Checked = Not Item.Checked
            Next
            .EndUpdate()
        End With
    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked

        ' Every check change rescans all rows. Inverting all checks fires this once per row, and
        ' the last call leaves the button matching the final state.
        For Each Item As ListViewItem In Me.ListView1.Items

            If Item IsNot Nothing Then

                If Item.Checked = True Then
                    Me.Button1.Enabled = True
                    Exit Sub
                End If
            End If
        Next
        Me.Button1.Enabled = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Cancel when nothing was removed, OK after any confirmed removal, so the caller can tell
        ' whether the collection changed.
        If RetOK = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Monitoring_RemoveInvalidServiceNameDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.CreateList()
    End Sub
#End Region
End Class
