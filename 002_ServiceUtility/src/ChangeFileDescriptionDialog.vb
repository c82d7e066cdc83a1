''' <summary>
''' Lists the image point files with the suip extension from the ImagePoints and Archive folders
''' under the startup path, then the still-existing paths held in refMain.IP_Paths, colouring each
''' row by the type stored in its metadata. Selecting a row loads that file's description into
''' TextBox1, which is read-only for default and primary default types. Leaving TextBox1 after an
''' edit writes the description back to the selected file and sets its type to Manual. RetOK records
''' that a save happened, so the exit button returns OK instead of Cancel.
''' </summary>
Public Class ChangeFileDescriptionDialog

    Private Const Lang_G As String = "GLOBAL"
    Private Const IP_Directory As String = "ImagePoints"    'Directory Content all the image point files
    Private Const Archive_Directory As String = "Archive"   'Directory Content all the ever used ImagePoint files
    Private Const SUIP_FileExtension As String = "suip"
    ''' <summary>
    ''' RetOK stays 0 until TextBox1_Leave saves a description; refMain supplies the resources,
    ''' metadata access and the IP_Paths collection.
    ''' </summary>
    Private RetOK As Byte, refMain As Main, IsTextChanged As Boolean

    Public Sub New(ByVal inMain As Main)

        InitializeComponent()

        refMain = inMain

        ' The dialog centres on Main only when Main is visible, and on the screen otherwise.
        If inMain.Visible Then Me.StartPosition = FormStartPosition.CenterParent _
        Else Me.StartPosition = FormStartPosition.CenterScreen

        Me.Text = refMain.Res.GetString("247", Lang_G) '"Cambia Descrizione immagini"
        Me.Icon = My.Resources.ChangeFileDescription

        Me.Button1.Text = refMain.Res.GetString("43") 'Exit
        Me.Label1.Text = refMain.Res.GetString("116") '"File non in cache"
        Me.Label2.Text = refMain.Res.GetString("15") ' Aggiungi note:

        Me.ListView1.Columns(0).Text = refMain.Res.GetString("194", Lang_G) '"Image point"
        refMain.InitCMInSpecTextBox(Me.TextBox1)
        Exit Sub

    End Sub

    Private Sub RemoveImagePointDialog_Load(sender As Object, e As EventArgs) Handles Me.Load

        CreateList()

    End Sub

    Private Sub CreateList()

        Dim nItems As Integer, i As Integer
        Dim IP_ReferenceFilePaths As New System.Collections.Specialized.StringCollection

        '1) Create file list to be displayed inside ListBox

        With Me.ListView1

            ' BeginUpdate and EndUpdate suspend repainting while every row is added.
            .BeginUpdate()
            .Items.Clear()

            'Get files inside ImagePoints directory
            Dim strItems As String() = System.IO.Directory.GetFiles(Application.StartupPath & "\" & IP_Directory, "*." & SUIP_FileExtension)
            nItems = strItems.Length - 1
            ' nItems is Length - 1, so an empty folder gives -1 and the loop body never runs.
            For i = 0 To nItems
                GetSpecColorByFileType(strItems(i), False)
            Next
            strItems = System.IO.Directory.GetFiles(Application.StartupPath & "\" & Archive_Directory, "*." & SUIP_FileExtension)
            nItems = strItems.Length - 1
            For i = 0 To nItems
                GetSpecColorByFileType(strItems(i), False)
            Next
            'Get files inside IP_Path Collection to list Image points fully qualified path not included inside ImagePoints directory
            nItems = refMain.IP_Paths.Count - 1
            For i = 0 To nItems
                If IO.File.Exists(refMain.IP_Paths.Item(i)) Then
                    IP_ReferenceFilePaths.Add(refMain.IP_Paths.Item(i))
                End If
            Next
            ' IP_Paths is rebuilt with only the paths whose files still exist, in their original
            ' order; for example, three paths with one file deleted leave two.
            refMain.IP_Paths.Clear()
            nItems = IP_ReferenceFilePaths.Count - 1
            For i = 0 To nItems
                ' Reference rows are added after both folders, so they appear at the end of the
                ' list, marked by a prefix character and the full path.
                GetSpecColorByFileType(IP_ReferenceFilePaths.Item(i), True)
                refMain.IP_Paths.Add(IP_ReferenceFilePaths.Item(i))
            Next

            ' Selecting the first row raises SelectedIndexChanged, which fills TextBox1; with no
            ' rows the text box is cleared instead.
            If .Items.Count > 0 Then _
            Me.ListView1.Items(0).Selected = True _
            Else Me.TextBox1.Clear()

            .EndUpdate()

        End With

    End Sub

    Private Sub GetSpecColorByFileType(ByVal Path As String, ByVal IsReferenceFile As Boolean)

        Dim lvItem As ListViewItem, mtype As Main.MetadataFileClass, specColor As Color, itemText As String

        itemText = IO.Path.GetFileNameWithoutExtension(Path)

        If IsReferenceFile Then
            itemText = System.Convert.ToChar(9658) & " " & Path  'Document Reference Character
        Else
            itemText = Path
        End If

        mtype = refMain.GetSpecMetadataFromFile(Path)
        ' A type not matched below leaves specColor at the default Color value.
        Select Case mtype.Type

            Case Main.TypeImagePointFileEnum.DefaultImagePoint, Main.TypeImagePointFileEnum.PrimaryDefaultImagePoint
                specColor = refMain.Color_DefaultImagePoint
            Case Main.TypeImagePointFileEnum.Manual
                specColor = refMain.Color_ManualImagePoint
            Case Main.TypeImagePointFileEnum.Automatic
                specColor = refMain.Color_AutomaticImagePoint

        End Select

        lvItem = Me.ListView1.Items.Add(itemText)
        ' Tag keeps the plain path for selection and saving, because the displayed text may carry
        ' the prefix.
        lvItem.Tag = Path
        lvItem.BackColor = specColor

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The result is OK only if at least one description was saved while the dialog was open.
        If RetOK = 0 Then Me.DialogResult = DialogResult.Cancel _
        Else Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub TextBox1_Leave(sender As Object, e As EventArgs) Handles TextBox1.Leave

        ' A save needs both an edit since the last selection and a selected row.
        If Me.IsTextChanged AndAlso Me.ListView1.SelectedItems.Count > 0 Then
            refMain.SetSpecMetadataToFile(System.Convert.ToString(Me.ListView1.SelectedItems(0).Tag), TextBox1.Text, Main.MetadataTypeEnum.Description)
            ' An edited file is re-typed as Manual, so the next time the list is built it gets the
            ' manual colour.
            refMain.SetSpecMetadataToFile(System.Convert.ToString(Me.ListView1.SelectedItems(0).Tag), Main.TypeImagePointFileEnum.Manual, Main.MetadataTypeEnum.Type)
            Me.IsTextChanged = False
            RetOK = 1
        End If

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Me.IsTextChanged = True
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

        Dim md As Main.MetadataFileClass

        If Me.ListView1.SelectedItems.Count = 0 Then Exit Sub

        md = refMain.GetSpecMetadataFromFile(System.Convert.ToString(Me.ListView1.SelectedItems(0).Tag))

        Me.TextBox1.ReadOnly = (md.Type = Main.TypeImagePointFileEnum.DefaultImagePoint OrElse md.Type = Main.TypeImagePointFileEnum.PrimaryDefaultImagePoint)
        Me.TextBox1.Text = md.Description
        ' Assigning Text above raises TextChanged, which sets the flag; clearing it here keeps a
        ' plain selection from counting as an edit.
        Me.IsTextChanged = False

    End Sub

End Class
