' Tests the braroTo.HelperClasses helpers. Security encrypts text and bytes into a file, with the
' key and vector given in properties or kept in a key file. ListViewSort orders list view rows by
' size, number, date or text. PrivateFonts loads font files from a folder, and
' Helper.RegisterExtension writes a file type into a scratch registry. Files and extension names
' are random, so tests and runs do not share data.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports braroTo.HelperClasses
Imports Microsoft.Win32

Public Class SecurityTests
    Private Shared Function NewFile() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    End Function

    <Fact>
    Public Sub TextComesBackFromTheFileWithTheSameKeyAndVector()
        Dim Source As String = NewFile()
        Dim Sec As New Security
        ' Create takes the algorithm, the key size in bits, the file to encrypt into and the key
        ' file, and returns True on success.
        Assert.True(Sec.Create(Security.CryptoAlgorithmEnum.Rijndael, 128, Source, NewFile()))
        Sec.BlockSize = 128
        Sec.Key = "secret key"
        Sec.IV = "vector"
        Sec.Encrypt("Service notes")
        ' Read back as UTF-16 text, the file content differs from the plain text.
        Assert.NotEqual("Service notes", System.Text.Encoding.Unicode.GetString(File.ReadAllBytes(Source)))
        Assert.Equal("Service notes", Sec.DecryptString())
        ' GetIndexLastError 0 means no error was recorded.
        Assert.Equal(0, Sec.GetIndexLastError)
    End Sub

    <Fact>
    Public Sub GeneratedKeyIsKeptInTheKeyFileForAnotherReader()
        Dim Source As String = NewFile()
        Dim KeyFile As String = NewFile()
        Dim Writer As New Security
        Writer.Create(Security.CryptoAlgorithmEnum.TripleDES, 192, Source, KeyFile)
        Writer.BlockSize = 64
        ' Neither Key nor IV is set. With SaveKeyToFile, the key material goes into KeyFile, and
        ' the reader, set up the same way, takes it from there.
        Writer.SaveKeyToFile = True
        Writer.Encrypt(New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9})

        Dim Reader As New Security
        Reader.Create(Security.CryptoAlgorithmEnum.TripleDES, 192, Source, KeyFile)
        Reader.SaveKeyToFile = True
        Assert.Equal(New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9}, Reader.DecryptBytes())
    End Sub

    <Fact>
    Public Sub WrongKeyAndRelativePathsAreReportedAsErrors()
        Dim Source As String = NewFile()
        Dim Sec As New Security
        Dim Codes As New List(Of Integer)
        Sec.Create(Security.CryptoAlgorithmEnum.DES, 64, Source, NewFile())
        ' Only the relative-path error raises this event here; the wrong-key failure sets error 1
        ' without raising it, so Codes ends as {3}.
        AddHandler Sec.HasOccurredException, Sub(s, code) Codes.Add(code)
        Sec.BlockSize = 64
        Sec.Key = "first"
        Sec.IV = "iv"
        Sec.Encrypt("Service notes")
        Sec.Key = "second"
        ' Decrypting with a different key returns Nothing and records error 1.
        Assert.Null(Sec.DecryptString())
        Assert.Equal(1, Sec.GetIndexLastError)

        ' A relative path is refused: error 3 is recorded and SourceFilePath keeps the earlier
        ' full path.
        Sec.SourceFilePath = "relative.bin"
        Assert.Equal(3, Sec.GetIndexLastError)
        Assert.Equal(Source, Sec.SourceFilePath)
        Assert.Equal({3}, Codes.ToArray())
    End Sub
End Class

Public Class ListViewSortTests
    ''' <summary>
    ''' Each test sorts its own column: the sorter keeps direction and last column in shared
    ''' fields, and a new column always starts ascending.
    ''' </summary>
    Private Shared Function Sorted(ByVal Column As Integer, ByVal ParamArray Cells As String()) As String()
        Dim LV As New ListView
        For Each Cell As String In Cells
            Dim Item As ListViewItem = LV.Items.Add("row")
            For i As Integer = 1 To 4
                ' Only the column under test holds the value, and the other sub-items stay empty.
                Item.SubItems.Add(If(i = Column, Cell, ""))
            Next
        Next
        Return SortAgain(LV, Column)
    End Function

    Private Shared Function SortAgain(ByVal LV As ListView, ByVal Column As Integer) As String()
        Dim Rows As New ArrayList(LV.Items)
        ' The unit names are passed so that size texts compare by byte count rather than by their
        ' leading number.
        Rows.Sort(New ListViewSort(Column, LV, "B", "KB", "MB", "GB"))
        Dim Result As New List(Of String)
        For Each Item As ListViewItem In Rows
            Result.Add(Item.SubItems(Column).Text)
        Next
        Return Result.ToArray()
    End Function

    <Fact>
    Public Sub SizesSortByBytesAndTheSameColumnAgainReverses()
        Dim LV As New ListView
        For Each Cell As String In {"2 MB", "512 B", "1 KB", "3 KB"}
            LV.Items.Add("row").SubItems.Add(Cell)
        Next
        ' 512 B sorts before 1 KB because bytes are compared. Sorting the same column again
        ' reverses the order, because the sorter keeps the last column and direction in shared
        ' fields.
        Assert.Equal({"512 B", "1 KB", "3 KB", "2 MB"}, SortAgain(LV, 1))
        Assert.Equal({"2 MB", "3 KB", "1 KB", "512 B"}, SortAgain(LV, 1))
    End Sub

    <Fact>
    Public Sub DigitsSortAsNumbersNotAsText()
        ' As text, "100" would sort before "9"; compared as numbers, the order is 9, 10, 100.
        Assert.Equal({"9", "10", "100"}, Sorted(2, "100", "9", "10"))
    End Sub

    <Fact>
    Public Sub DatesSortByDate()
        Assert.Equal({"2019-12-31", "2020-01-05", "2020-02-01"}, Sorted(3, "2020-02-01", "2019-12-31", "2020-01-05"))
    End Sub

    <Fact>
    Public Sub OtherTextSortsAsText()
        ' "apple" before "Cherry" shows the comparison ignores case; an ordinal comparison would
        ' put "Cherry" first.
        Assert.Equal({"apple", "Cherry", "pear"}, Sorted(4, "pear", "apple", "Cherry"))
    End Sub
End Class

Public Class PrivateFontsTests
    <Fact>
    Public Sub FontFilesOfAFolderBecomeFamilies()
        Dim Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        ' Takes DejaVuSans.ttf from the system font folders, so the test needs that font
        ' installed.
        Dim Font As String = Directory.GetFiles("/usr/share/fonts", "DejaVuSans.ttf", SearchOption.AllDirectories)(0)
        File.Copy(Font, Path.Combine(Dir, "DejaVuSans.ttf"))

        Dim PF As New PrivateFonts(Dir)
        PF.Search()
        Assert.Equal(1, PF.Count)
        ' The family name comes from the font itself, not from its file name.
        Assert.Equal({"DejaVu Sans"}, PF.GetAllNamesFonts)
        Assert.Equal(12, PF.CreateFontByFamily("DejaVu Sans", 12, FontStyle.Bold, GraphicsUnit.Point).Size)
        Dim Fallback As New Font(FontFamily.GenericSerif, 9)
        ' An unknown family returns the fallback Font object itself.
        Assert.Same(Fallback, PF.CreateFontByFamily("Unknown", 12, FontStyle.Regular, GraphicsUnit.Point, Fallback))
        ' Index 1 is past the single family and gives Nothing.
        Assert.Null(PF.GetFontFamilyByIndex(1))
    End Sub
End Class

Public Class HelperTests
    Public Sub New()
        ' Use returns the folder whose ClassesRoot subfolder receives the keys, as checked below;
        ' xUnit runs this constructor once per test.
        ScratchRegistry.Use()
    End Sub

    <Fact>
    Public Sub RegisterExtensionWritesTheClassAndItsOpenCommand()
        ' A random extension name keeps the keys of different runs apart.
        Dim Ext As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.True(Helper.RegisterExtension(Ext, "Test." & Ext, "/opt/app/Win32Icons.dll", 1, "/opt/app/ServiceUtility.exe", "-ip", "Image point"))
        Assert.True(Directory.Exists(Path.Combine(ScratchRegistry.Use(), "ClassesRoot", "." & Ext)))

        Assert.Equal("Test." & Ext, Registry.ClassesRoot.OpenSubKey("." & Ext).GetValue(""))
        Dim ClassKey As RegistryKey = Registry.ClassesRoot.OpenSubKey("Test." & Ext)
        Assert.Equal("Image point", ClassKey.GetValue("FriendlyTypeName"))
        Assert.Equal("/opt/app/Win32Icons.dll,1", ClassKey.OpenSubKey("DefaultIcon").GetValue(""))
        ' The open command quotes the program path and the %1 document argument, with the switch
        ' between them.
        Assert.Equal("""/opt/app/ServiceUtility.exe"" -ip ""%1""", ClassKey.OpenSubKey("shell\open\command").GetValue(""))
    End Sub
End Class
