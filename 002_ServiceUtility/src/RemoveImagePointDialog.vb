' Lists the *.suip image-point files found in the ImagePoints and Archive folders under the
' startup path, plus the reference paths held in Main.IP_Paths. Each row is coloured by the type
' read from the file's metadata, and the checked files are deleted after the user confirms.
' CreateList rebuilds the whole ListView and removes from IP_Paths any path whose file no longer
' exists; it runs on Load and again after each delete run. Selecting a row reads the file header
' to show its description and date. RetOK records whether a delete run happened, so the close
' button can return OK or Cancel.
Imports System.IO

Public Class RemoveImagePointDialog

    Private Const Lang_G As String = "GLOBAL"
    Private Const IP_Directory As String = "ImagePoints"
    Private Const Archive_Directory As String = "Archive"
    Private Const SUIP_FileExtension As String = "suip"
    ''' <summary>
    ''' Holds 0 until Button1_Click finishes a confirmed delete run, then 1; Button2_Click turns it
    ''' into Cancel or OK.
    ''' </summary>
    Private RetOK As Byte
    Private refMain As Main

    Public Sub New(ByVal inMain As Main)

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        refMain = inMain
        ' The dialog centres on Main only when Main is on screen; otherwise it centres on the
        ' screen.
        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If

        ' Captions are looked up in refMain.Res by string key, and some lookups also pass the
        ' Lang_G section name.
        Me.Text = refMain.Res.GetString("115", Lang_G)
        Me.Icon = My.Resources.DeleteLinkFile
        Me.Label1.Text = refMain.Res.GetString("116")
        Me.Label2.Text = refMain.Res.GetString("15")
        Me.Button1.Text = refMain.Res.GetString("83")
        Me.Button2.Text = refMain.Res.GetString("84")
        Me.ListView1.Columns(1).Text = refMain.Res.GetString("297", Lang_G)
        Me.ListView1.Columns(2).Text = refMain.Res.GetString("194", Lang_G)
        refMain.InitCMInSpecTextBox(Me.TextBox1)

    End Sub

    Private Sub RemoveImagePointDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CreateList()
    End Sub

#Region "Metodi di utilità"

    Private Sub CreateList()

        Dim i As Integer
        Dim MaxCount As Integer
        Dim SUIP_Files As String()
        Dim NewList As New Collections.Specialized.StringCollection
        Dim L As ListView.ListViewItemCollection

        ' Disabled because the list is about to be emptied; ListView1_ItemChecked enables it again
        ' once any item is checked.
        Button1.Enabled = False
        L = Me.ListView1.Items
        L.Clear()

        'ricerca dei file *.suip in ImagePoints directory, determino il tipo sulla base dei metadati del file
        SUIP_Files = Directory.GetFiles(Application.StartupPath & "\" & IP_Directory, "*." & SUIP_FileExtension)
        ' Directory.GetFiles throws if the folder is missing under the startup path, so both
        ' ImagePoints and Archive must exist before the dialog loads.
        MaxCount = SUIP_Files.Length - 1
        For i = 0 To MaxCount
            GetSpecColorByFileType(SUIP_Files(i), False)
        Next

        'ricerca dei file *.suip in Archive directory, determino il tipo sulla base dei metadati del file
        SUIP_Files = Directory.GetFiles(Application.StartupPath & "\" & Archive_Directory, "*." & SUIP_FileExtension)
        MaxCount = SUIP_Files.Length - 1
        For i = 0 To MaxCount
            GetSpecColorByFileType(SUIP_Files(i), False)
        Next

        'rimozione percorsi in lista Referenze ma su file non più esistente, 
        'regenerazione lista ImagePoint in L (listView)
        'pulizia percorsi in lista Referenze su file non trovato
        MaxCount = refMain.IP_Paths.Count - 1
        ' Reference paths whose file is gone are dropped, and the rest keep their order; a
        ' reference file that also lives in ImagePoints or Archive therefore shows twice, once
        ' plain and once with the marker.
        For i = 0 To MaxCount
            If File.Exists(refMain.IP_Paths(i)) Then
                NewList.Add(refMain.IP_Paths(i))
            End If
        Next
        ' IP_Paths is cleared and refilled from NewList, so after every rebuild Main holds only
        ' paths to existing files.
        refMain.IP_Paths.Clear()

        MaxCount = NewList.Count - 1
        For i = 0 To MaxCount
            GetSpecColorByFileType(NewList(i), True)
            refMain.IP_Paths.Add(NewList(i))
        Next

        If L.Count > 0 Then
            ' Selecting the first row raises SelectedIndexChanged, which fills TextBox1; with no
            ' rows, the old text is cleared instead.
            Me.ListView1.Items(0).Selected = True
        Else
            Me.TextBox1.Clear()
        End If

        L = Nothing

    End Sub

    Private Sub GetSpecColorByFileType(ByVal Path As String, ByVal IsReferenceFile As Boolean)

        Dim LI As ListViewItem
        Dim Metadata As Main.MetadataFileClass
        Dim SpecColor As Color
        Dim strSpec As String

        'Path del file associato alla spec
        If IsReferenceFile Then
            'la spec è Referenza
            strSpec = Convert.ToChar(9658) & " " & System.IO.Path.GetFileNameWithoutExtension(Path)
        Else
            strSpec = System.IO.Path.GetFileNameWithoutExtension(Path)
        End If

        ' A metadata type that matches no Case leaves SpecColor at its default, Color.Empty, as
        ' the row's back colour.
        Metadata = refMain.GetSpecMetadataFromFile(Path)
        'determina il colore della spec nella listview
        Select Case Metadata.Type
            Case Main.TypeImagePointFileEnum.DefaultImagePoint, Main.TypeImagePointFileEnum.PrimaryDefaultImagePoint
                SpecColor = refMain.Color_DefaultImagePoint
            Case Main.TypeImagePointFileEnum.Manual
                SpecColor = refMain.Color_ManualImagePoint
            Case Main.TypeImagePointFileEnum.Automatic
                SpecColor = refMain.Color_AutomaticImagePoint
        End Select

        ' Column 0 stays blank for the checkbox, column 1 holds the name (marker-prefixed for
        ' references) and column 2 the full path; Tag keeps the path for deletion and preview.
        LI = Me.ListView1.Items.Add("")
        LI.SubItems.Add(strSpec)
        LI.SubItems.Add(Path)
        LI.Tag = Path
        LI.BackColor = SpecColor

    End Sub

#End Region

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If RetOK = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim i As Integer
        Dim MaxCount As Integer
        Dim Path As String

        If MsgBox(refMain.Res.GetString("299", Lang_G), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Files are deleted while the ListView is left untouched, so the CheckedItems indices stay
        ' valid; CreateList then rebuilds once, which also drops the deleted paths from IP_Paths.
        MaxCount = Me.ListView1.CheckedItems.Count - 1
        For i = 0 To MaxCount
            Try
                Path = Convert.ToString(Me.ListView1.CheckedItems(i).Tag)
                ' Only IOException is caught, so a locked file stays in the rebuilt list; other
                ' exception types propagate out of the handler.
                File.Delete(Path)
            Catch ex As IOException
                'file non accessibile: viene ignorato
            End Try
        Next

        CreateList()
        ' Set after any confirmed run, even if every delete failed.
        RetOK = 1

    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Button1.Enabled = (Me.ListView1.CheckedItems.Count > 0)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        Dim fs As FileStream = Nothing
        Dim br As BinaryReader = Nothing
        Dim Path As String
        Dim ipType As Byte
        Dim dt As Long
        Dim Info As String

        If Me.ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Path = Convert.ToString(Me.ListView1.SelectedItems(0).Tag)
        Info = ""

        Try
            ' The reads must follow the file's header layout: a length-prefixed string, one type
            ' byte (read only to move past it), then an Int64 DateTime binary value.
            fs = New FileStream(Path, FileMode.Open, FileAccess.Read)
            br = New BinaryReader(fs)
            Info = br.ReadString()
            ipType = br.ReadByte()
            dt = br.ReadInt64()
        Catch ex As IOException
            'file non accessibile: viene ignorato
        Finally
            If br IsNot Nothing Then
                br.Close()
            End If
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try

        ' If opening or reading fails, Info stays empty and dt stays 0, so the date shown is
        ' DateTime.FromBinary(0).
        Me.TextBox1.Text = Info & vbNewLine & vbNewLine & "<< " & refMain.Res.GetString("136", DateTime.FromBinary(dt).ToString, Lang_G) & " >>"

    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        Dim itm As ListViewItem

        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        ' Only a click on column 0, the checkbox column, inverts every item's check; each change
        ' raises ItemChecked, which updates Button1.
        If e.Column > 0 Then
            Exit Sub
        End If

        Me.ListView1.BeginUpdate()
        For Each itm In Me.ListView1.Items
            itm.Checked = Not itm.Checked
        Next
        Me.ListView1.EndUpdate()

    End Sub

End Class
