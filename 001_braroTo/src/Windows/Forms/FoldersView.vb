' Hosts a TreeView of drives and folders that fills the control and is filled lazily. On load it
' reads Explorer's hidden-file settings from the current user's registry, then adds one node per
' logical drive with an image index chosen by drive type. Nodes that may have subfolders get one
' empty-text child so the tree shows an expander, and BeforeExpand swaps that placeholder for real
' folder nodes. CorrectPath turns the tree's display path, which starts with the drive's shell
' display name, into a file system path. Listing failures go out through ErrorProvaider and, if
' ShowErrorMessage is set, a message box.
Option Explicit On

Imports System.IO, Microsoft.Win32, System.Text.RegularExpressions, System.ComponentModel

Namespace Windows.Forms

    <DefaultEvent("NodeSelect")> _
    Public Class FoldersView

        <EditorBrowsable(EditorBrowsableState.Never)> Public Event ChangeBackLinerGradientSolid As EventHandler

        ''' <summary>
        ''' Set once at load; when True, UseFilter lets every folder through.
        ''' </summary>
        Private SearchHidden As Boolean
        Private tempAttributes As IO.FileAttributes

        Public Event ErrorProvaider(ByVal sender As Object, ByVal e As Exception)
        Public Event NodeSelect(ByVal sender As Object, ByVal e As TreeNode)

        Private _CursorColor As Color
        Private _SelectedForeColor As Color = Color.Black
        Private _ShowErrorMsg As Boolean = False

        Public Sub New()
            InitializeComponent()
        End Sub

        Private Sub FoldersView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
            TreeView1.Left = 0
            TreeView1.Top = 0
            TreeView1.Width = Me.ClientSize.Width
            TreeView1.Height = Me.ClientSize.Height
        End Sub

        Private Sub FoldersView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim hiddenVal As Integer
            Dim superHiddenVal As Integer
            ' Opened through CreateSubKey: a fresh profile (Mono's registry) lacks the key, and an
            ' empty one gives the defaults below.
            Dim key As RegistryKey = _
                Registry.CurrentUser.CreateSubKey( _
                    "Software\Microsoft\Windows\" & _
                    "CurrentVersion\Explorer\Advanced")
            hiddenVal = _
                Convert.ToInt32(key.GetValue("Hidden", 2))
            superHiddenVal = _
                Convert.ToInt32(key.GetValue("ShowSuperHidden", 0))
            ' Either default value (Hidden 2 or ShowSuperHidden 0) leaves SearchHidden False;
            ' hidden folders are listed only when both settings differ from those values.
            If hiddenVal = 2 OrElse superHiddenVal = 0 Then
                SearchHidden = False
            Else
                SearchHidden = True
            End If
            InitAllDrives()
        End Sub

        Private Sub InitAllDrives()
            Dim drives() As String
            Dim drive As String
            Dim dirInfo As DirectoryInfo
            Dim shfi As braroTo.Win32.shFileInfo
            Dim di As Graphics
            drives = IO.Directory.GetLogicalDrives
            shfi = New braroTo.Win32.shFileInfo
            Dim dirs As String()
            Dim n As Integer
            Dim exp As IO.IOException
            For Each drive In drives
                ' Fills shfi with the drive's shell display name, used as node text; every
                ' FullPath under this node starts with that name, which CorrectPath must reduce
                ' back to a drive letter.
                braroTo.Win32.Declarations.SHGetFileInfo(drive, 0, shfi, _
                    Runtime.InteropServices.Marshal.SizeOf(GetType(braroTo.Win32.shFileInfo)), _
                    17153)
                di = CreateGraphics()
                Dim curDrive As TreeNode = TreeView1.Nodes.Add(shfi.szDisplayName)
                Try

                    ' Only one subfolder passing the filter is needed, so the loop stops at the
                    ' first. An IOException, for example from a drive that is not ready, is
                    ' swallowed, and the drive then gets no placeholder and no expander.
                    dirs = Directory.GetDirectories(drive)
                    For n = 0 To dirs.Length - 1 Step 1
                        dirInfo = New IO.DirectoryInfo(dirs(n))
                        If UseFilter(dirInfo.Attributes) = True Then
                            curDrive.Nodes.Add("")
                            Exit For
                        End If
                    Next n

                Catch exp
                End Try

                ' The returned drive type picks the image index; a type not listed keeps the
                ' node's default image.
                Select Case braroTo.Win32.Declarations.GetDriveType(drive)
                    Case 2
                        curDrive.ImageIndex = 0
                        curDrive.SelectedImageIndex = 0
                    Case 3
                        curDrive.ImageIndex = 1
                        curDrive.SelectedImageIndex = 1
                    Case 4
                        curDrive.ImageIndex = 3
                        curDrive.SelectedImageIndex = 3
                    Case 5
                        curDrive.ImageIndex = 2
                        curDrive.SelectedImageIndex = 2
                End Select
            Next
            ' Selecting the first drive raises AfterSelect and so NodeSelect; this expects at
            ' least one drive node to exist.
            TreeView1.SelectedNode = TreeView1.Nodes.Item(0)
        End Sub

        ''' <summary>
        ''' Filters on the exact attribute value. With SearchHidden off, folders whose attributes
        ''' equal Hidden|Directory or Hidden|System|Directory hit the first case, which has no
        ''' Return, so the function returns False. A hidden folder with any further flag, such as
        ''' Hidden|ReadOnly|Directory, falls to Case Else and is kept.
        ''' </summary>
        Private Function UseFilter(ByVal Attributes As IO.FileAttributes) As Boolean
            If SearchHidden = True Then
                Return True
            Else
                Select Case Attributes
                    Case IO.FileAttributes.Hidden Or IO.FileAttributes.Directory, _
                        IO.FileAttributes.Hidden Or IO.FileAttributes.System Or IO.FileAttributes.Directory
                    Case Else
                        Return True
                End Select
            End If
        End Function

        ''' <summary>
        ''' Selects the node under the pointer on any mouse button, so a right-click also moves the
        ''' selection.
        ''' </summary>
        Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
            Dim node As TreeNode
            node = TreeView1.GetNodeAt(New Point(e.X, e.Y))
            If Not node Is Nothing Then
                TreeView1.SelectedNode = node
            End If
        End Sub

        ''' <summary>
        ''' These shadowed properties are hidden from the designer and editor; their setters discard
        ''' the value and the getters return a fixed value or the type's default.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
        Public Shadows Property AutoScroll() As Boolean
            Get
                Return False
            End Get
            Set(ByVal Value As Boolean)

            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
       Public Shadows Property AutoScrollMargin() As Size
            Get

            End Get
            Set(ByVal Value As Size)

            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
                Public Shadows Property AutoScrollMinSize() As Size
            Get

            End Get
            Set(ByVal Value As Size)

            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
               Public Shadows Property DockPadding() As System.Windows.Forms.DockStyle
            Get
                Return DockStyle.Bottom
            End Get
            Set(ByVal Value As System.Windows.Forms.DockStyle)

            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
         Public Shadows Property ImeMode() As System.Windows.Forms.ImeMode
            Get
                Return System.Windows.Forms.ImeMode.Alpha
            End Get
            Set(ByVal Value As System.Windows.Forms.ImeMode)

            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
                      Public Shadows Property AllowDrop() As Boolean
            Get
                Return False
            End Get
            Set(ByVal Value As Boolean)

            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
             Public Property BackgroundImageEnabled() As Boolean
            Get
                Return False
            End Get
            Set(ByVal Value As Boolean)

            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
                      Public Shadows Property BackgroundImage() As System.Drawing.Image
            Get
                Return Nothing
            End Get
            Set(ByVal Value As System.Drawing.Image)

            End Set
        End Property

        ''' <summary>
        ''' Back color, fore color and font changes on the control are copied onto the tree so it
        ''' always matches.
        ''' </summary>
        Private Sub FoldersView_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.BackColorChanged
            TreeView1.BackColor = BackColor
        End Sub

        Private Sub FoldersView_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ForeColorChanged
            TreeView1.ForeColor = Me.ForeColor
        End Sub

        Private Sub FoldersView_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged
            TreeView1.Font = Me.Font
        End Sub

        ''' <summary>
        ''' DefaultValue lets the designer treat Window as the default, so only other colors are
        ''' serialized.
        ''' </summary>
        <DefaultValue(GetType(Color), "Window")> _
        Public Overrides Property BackColor() As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(ByVal Value As Color)
                MyBase.BackColor = Value
            End Set
        End Property

        <Browsable(False)> _
        Public ReadOnly Property GetFullPath() As String
            Get
                ' Needs a selected node; the display path is passed through CorrectPath to get a
                ' usable file system path.
                Return (CorrectPath(TreeView1.SelectedNode.FullPath))
            End Get
        End Property

        <Browsable(False)> _
         Public ReadOnly Property GetFolderName() As String
            Get
                ' Returns the node text, which for a drive node is the shell display name rather
                ' than a path.
                Return (TreeView1.SelectedNode.Text)
            End Get
        End Property

        <Browsable(False)> _
        Public ReadOnly Property RefTreeView() As System.Windows.Forms.TreeView
            Get
                Return TreeView1
            End Get
        End Property

        <DefaultValue(False)> _
       Public Property ShowErrorMessage() As Boolean
            Get
                Return _ShowErrorMsg
            End Get
            Set(ByVal Value As Boolean)
                _ShowErrorMsg = Value
            End Set
        End Property

        Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
            Dim dirs() As String
            Dim newDir As TreeNode
            Dim i, n As Integer
            Dim di As DirectoryInfo
            Try
                ' Listing comes first, so an unreadable folder is reported and its expansion
                ' cancelled before any child node is touched.
                dirs = Directory.GetDirectories(CorrectPath(e.Node.FullPath))
            Catch exp As Exception
                RaiseEvent ErrorProvaider(Me, exp)
                If _ShowErrorMsg = True Then MsgBox(exp.Message, MsgBoxStyle.Exclamation)
                e.Cancel = True
                Exit Sub
            End Try
            ' A first child with text means the node was filled on an earlier expansion, so
            ' nothing is listed again.
            If Not e.Node.Nodes.Item(0).Text = "" Then Exit Sub
            For i = 0 To dirs.Length - 1 Step 1
                di = New IO.DirectoryInfo(dirs(i))
                If UseFilter(di.Attributes) = True Then
                    ' The placeholder goes with the first folder that passes the filter; if none
                    ' pass it stays, and the next expansion lists the folder again.
                    If e.Node.Nodes.Item(0).Text = "" Then _
                        e.Node.Nodes.Item(0).Remove()    ' Remove the dummy node
                    newDir = e.Node.Nodes.Add(Path.GetFileName(dirs(i)))
                    ' Child placeholders use the unfiltered subfolder count, unlike the drive
                    ' level, so a folder holding only filtered-out subfolders still shows an
                    ' expander.
                    n = Directory.GetDirectories(dirs(i)).Length
                    If n > 0 Then
                        newDir.Nodes.Add("")
                    End If
                End If
            Next i
        End Sub

        Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
            RaiseEvent NodeSelect(Me, e.Node)
        End Sub

        Private Function CorrectPath(ByVal Path As String) As String
            ' Takes the first character-colon pair as the drive. For 'Disk (C:)\Windows' that is
            ' 'C:'. The pattern then matches 'Disk (C:)': lazy text, the two non-word characters '
            ' (', then 'C' and ':)'. Replacing it gives 'C:\Windows'. A bare 'Disk (C:)' becomes
            ' 'C:' and gets a trailing backslash.
            Dim rx As New Regex("^(.*?)\W\W(.?)(:.)*")
            Dim st As String = Regex.Match(Path, ".:").Value
            st = rx.Replace(Path, st)
            If st.Length = 2 Then st = st & "\"
            Return st
        End Function

        Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
            Dim dirs() As String  ' will be unused, but need to test for exception
            Try
                ' Selection is never cancelled here: an unreadable folder is still selected, and
                ' only the error report is raised.
                dirs = Directory.GetDirectories(CorrectPath(e.Node.FullPath))
            Catch exp As Exception
                RaiseEvent ErrorProvaider(Me, exp)
                If _ShowErrorMsg = True Then MsgBox(exp.Message, MsgBoxStyle.Exclamation)
            End Try
        End Sub
    End Class

End Namespace
