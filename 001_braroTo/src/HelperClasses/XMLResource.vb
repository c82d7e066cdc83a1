Option Strict On
Imports System.Linq
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Namespace HelperClasses
''' <summary>
''' Класс для работы с XML Тáблицами !!
''' </summary>
''' <remarks></remarks>
Public Class XMLResource

    ''' <summary>
    ''' Устанавливает или получает путь папки с XML ресурсами.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Задание пути автоматически производит поиск доступных ресурсов (см.Search).</remarks>
    Public Property PathToDirectory() As String
        Get
            ' Setting this property stores the value and then runs Search. Search keeps the value
            ' only when it passes CheckPath; otherwise the list of tables and the loaded table
            ' stay as they were.
            Return Me._PathToDirectory
        End Get
        Set(ByVal value As String)
            Me._PathToDirectory = value
            Me.Search()
        End Set
    End Property
    Private _PathToDirectory As String

    ''' <summary>
    ''' Устанавливает или получает расширение (формат) таблиц.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Установка расширения автоматически запускает поиск ресурсов (см.Search).</remarks>
    Public Property Extension() As String
        Get
            Return Me._Extension
        End Get
        Set(ByVal value As String)
            ' Search applies this value. If it is blank and the folder passes CheckPath, Search
            ' replaces it with "xml", because the argument and the field are then both blank.
            Me._Extension = value
            Me.Search()
        End Set
    End Property
    Private _Extension As String

    Friend _AutoSave As Boolean

    ''' <summary>
    ''' Устанавливает или получает режим автоматического сохранения.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AutoSave() As Boolean
        Get
            Return Me._AutoSave
        End Get
        Set(ByVal value As Boolean)
            Me._AutoSave = value
        End Set
    End Property

    ''' <summary>
    ''' Устанавливает или получает имя текущей таблицы.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Задание имени ресурса автоматически вызывает процедуру установки/обновления текущего ресурса в это задание имени.</remarks>
    Public Property ActiveResourceName() As String
        Get
            Return Me._ActiveResourceName
        End Get
        Set(ByVal value As String)
            ' SearchName writes the found position straight into _ActiveResourceIndex through
            ' ByRef. An unknown name leaves both the name and the index unchanged and loads
            ' nothing.
            If Not SearchName(value, Me._ActiveResourceIndex) Then Exit Property
            Me._ActiveResourceName = value
            Me.SetActiveResource()
        End Set
    End Property
    Private _ActiveResourceName As String

    ''' <summary>
    ''' Устанавливает или получает индекс текущей таблицы.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Задание индекса таблицы автоматически вызывает процедуру установки/обновления текущего ресурса в это задание индекса.</remarks>
    Public Property ActiveResourceIndex() As Integer
        Get
            Return Me._ActiveResourceIndex
        End Get
        Set(ByVal value As Integer)
            ' An index out of range is ignored without any error.
            If value < 0 Then Exit Property
            If value > Me._AllResourcesName.Length - 1 Then Exit Property

            Me._ActiveResourceIndex = value
            Me._ActiveResourceName = Me._AllResourcesName(value)

            Me.SetActiveResource()
        End Set
    End Property
    ''' <summary>
    ''' -1 means no table is selected yet. Search relies on this value to select the first table
    ''' automatically.
    ''' </summary>
    Private _ActiveResourceIndex As Integer = -1

    ''' <summary>
    ''' Комментарий текущей таблицы.
    ''' </summary>
    ''' <remarks></remarks>
    Private Comment As String

    ''' <summary>
    ''' Loads the file of the active table into _XMLRes. It then finds the root element that all
    ''' other members work on.
    ''' </summary>
    Private Sub SetActiveResource()
        Dim FilePath As String = Me.GetPath()

        ' GetPath returns Nothing when the folder or the name is blank. In that case the current
        ' document is left untouched.
        If Not Me.CheckValue(FilePath) Then Exit Sub

        ' The document is cleared before loading. A failed load therefore leaves it empty, and the
        ' root search below ends with _MainNode = Nothing.
        Me._XMLRes.RemoveAll()

        Dim pXMLReader As StreamReader = Nothing

        Try
            pXMLReader = New StreamReader(FilePath)
            ' With no resolver, Load does not fetch external DTDs or entities named in the file.
            Me._XMLRes.XmlResolver = Nothing
            Me._XMLRes.Load(pXMLReader)
        Catch ex As Exception
        Finally
            ' The reader is closed in Finally so that the file is not left open after a parse
            ' error.
            If Not pXMLReader Is Nothing Then
                pXMLReader.Close()
                pXMLReader = Nothing
            End If
        End Try

        Me.Comment = Nothing

        Dim MainNavigator As XPathNavigator = Me._XMLRes.CreateNavigator
        With MainNavigator
            .MoveToFirstChild()

            ' Only one leading comment is captured. For files made by Create, this is the fixed
            ' first comment; the caller's comment that follows is skipped by the loop below.
            If .NodeType = XPathNodeType.Comment Then

                Me.Comment = .Value
                .MoveToNext()
            End If
            ' Skips any further comments or other non-element nodes until the root element is
            ' reached.
            While True
                If .NodeType = XPathNodeType.Element Then Exit While

                If Not .MoveToNext() Then
                    ' A document without an element clears both fields, so members that check
                    ' _MainNode for Nothing do nothing.
                    Me._MainNodeName = Nothing
                    Me._MainNode = Nothing
                    Exit Sub
                End If
            End While
            Me._MainNodeName = .Name

            Me._MainNode = Me._XMLRes.SelectSingleNode(Me._MainNodeName)
        End With
    End Sub
    ''' <summary>
    ''' Ищет табл-у по имени.
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SearchName(ByVal Name As String, ByRef Index As Integer) As Boolean
        ' The comparison is exact and case-sensitive. The first match wins, and Index is changed
        ' only when a match is found.
        For i As Integer = 0 To Me._AllResourcesName.Length - 1
            If Me._AllResourcesName(i) = Name Then
                Index = i
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Основной объект для работы с ресурсами.
    ''' </summary>
    ''' <remarks></remarks>
    Friend _XMLRes As New XmlDocument

    ''' <summary>
    ''' Главный узел таблицы (в нём хранится всё остальное).
    ''' </summary>
    ''' <remarks></remarks>
    Friend _MainNode As XmlNode

    ''' <summary>
    ''' Получает массив со всеми именами ресурсов.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetAllResourcesName() As String()
        Get
            Return Me._AllResourcesName
        End Get
    End Property
    Private _AllResourcesName As String()

    ''' <summary>
    ''' Получает кол-во доступных таблиц ресурсов.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CountResources() As Integer
        Get
            ' The list is Nothing until the first Search. After a Search over a folder with no
            ' matching files it is an empty array.
            If Me._AllResourcesName Is Nothing Then Return 0
            Return Me._AllResourcesName.Length
        End Get
    End Property

    ''' <summary>
    ''' Устанавливает и возвращает имя главного узла.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MainNodeName() As String
        Get
            Return Me._MainNodeName
        End Get
        Set(ByVal value As String)
            If Not Me.CheckValue(value) Then Exit Property
            Me._MainNodeName = value
            ' The document is rebuilt under the new root name. With AutoSave on, the result is
            ' written to disk at once.
            Me.Rename_MainNode()
            If Me._AutoSave Then Me.Save()
        End Set
    End Property
    ''' <summary>
    ''' Указывает или возвращает имя главного узла.
    ''' </summary>
    ''' <remarks></remarks>
    Private _MainNodeName As String

    ''' <summary>
    ''' Создаёт новую таблицу ресурсов в текущей папке ресурсов (тоесть в PathToDirectory).
    ''' </summary>
    ''' <param name="ResourceName">Имя таблицы ресурсов.</param>
    ''' <param name="MainNodeName">Имя главного узла (и узла по умочанию).</param>
    ''' <param name="Comment">Комментарий к таблице ресурсов.</param>
    ''' <param name="Overwrite">Указывает, перезаписывать таблицу если она уже существует или нет.</param>
    ''' <remarks></remarks>
    Public Sub Create(ByVal ResourceName As String, ByVal MainNodeName As String, ByVal Comment As String, ByVal Overwrite As Boolean)
        Me.Create(ResourceName, MainNodeName, Comment, Overwrite, Me._PathToDirectory, Me._Extension)
    End Sub
    ''' <summary>
    ''' Создаёт новую таблицу ресурсов в указанном пути.
    ''' </summary>
    ''' <param name="ResourceName">Имя таблицы ресурсов.</param>
    ''' <param name="MainNodeName">Имя главного узла (и узла по умочанию).</param>
    ''' <param name="Comment">Комментарий к таблице ресурсов.</param>
    ''' <param name="Overwrite">Указывает, перезаписывать таблицу если она уже существует или нет.</param>
    ''' <param name="Path">Путь папки, где будет создана таблица.</param>
    ''' <remarks></remarks>
    Public Sub Create(ByVal ResourceName As String, ByVal MainNodeName As String, ByVal Comment As String, ByVal Overwrite As Boolean, ByVal Path As String)
        Me.Create(ResourceName, MainNodeName, Comment, Overwrite, Path, Me._Extension)
    End Sub
    ''' <summary>
    ''' Создаёт новую таблицу ресурсов в указанном пути (с указанием расширения файла).
    ''' </summary>
    ''' <param name="ResourceName">Имя таблицы ресурсов.</param>
    ''' <param name="MainNodeName">Имя главного узла (и узла по умочанию).</param>
    ''' <param name="Comment">Комментарий к таблице ресурсов.</param>
    ''' <param name="Overwrite">Указывает, перезаписывать таблицу если она уже существует или нет.</param>
    ''' <param name="Path">Путь папки, где будет создана таблица.</param>
    ''' <param name="Extension">Расширение (формат) таблицы ресурсов.</param>
    ''' <remarks></remarks>
    Public Sub Create(ByVal ResourceName As String, ByVal MainNodeName As String, ByVal Comment As String, ByVal Overwrite As Boolean, ByVal Path As String, ByVal Extension As String)
        ' The "xml" default applies only when both the argument and the instance extension are
        ' blank.
        If Not Me.CheckValue(Extension) AndAlso Not Me.CheckValue(Me._Extension) Then
            Extension = "xml"
        End If
        If Not Me.CheckValue(MainNodeName) Then MainNodeName = "resource"

        ' Example: Path "C:\Res", name "main", extension "xml" gives "C:\Res\main.xml".
        Dim FilePath As String = Path & "\" & ResourceName & "." & Extension

        ' An existing file is kept when Overwrite is False. The folder is still rescanned.
        If Not Overwrite AndAlso File.Exists(FilePath) Then
            Me.Search(Path, Extension)
            Exit Sub
        End If

        ' A parameterless UTF8Encoding writes no byte order mark.
        Dim creator As New XmlTextWriter(FilePath, New UTF8Encoding)

        creator.WriteStartDocument()
        ' This comment is always written first. As a result, SetActiveResource reads it, and not
        ' the caller's comment, into Comment.
        creator.WriteComment("Copyright© Example Software")

        If Me.CheckValue(Comment) Then creator.WriteComment(Comment)

        creator.WriteStartElement(MainNodeName)
        creator.WriteEndElement()

        creator.WriteEndDocument()

        creator.Flush()
        creator.Close()

        ' Search stores Path and Extension as the instance's own. Creating a table in another
        ' folder therefore switches this object to that folder.
        Me.Search(Path, Extension)
    End Sub

    ''' <summary>
    ''' Создаёт новую таблицу ресурсов в текущей папке.
    ''' </summary>
    ''' <param name="ResourceName">Имя таблицы ресурсов.</param>
    ''' <param name="MainNodeName">Имя главного узла (и узла по умочанию).</param>
    ''' <param name="Overwrite">Указывает, перезаписывать таблицу если она уже существует или нет.</param>
    ''' <remarks></remarks>
    Public Sub Create(ByVal ResourceName As String, ByVal MainNodeName As String, ByVal Overwrite As Boolean)
        Me.Create(ResourceName, MainNodeName, Nothing, Overwrite, Me._PathToDirectory, Me._Extension)
    End Sub

    ''' <summary>
    ''' Переименовывает главный узел.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Rename_MainNode()
        If Me._XMLRes Is Nothing Then Exit Sub
        If Not Me.CheckValue(Me._MainNodeName) Then Exit Sub
        If Me._MainNode Is Nothing Then Exit Sub

        If Not Me._MainNodeName = Me._MainNode.Name Then
            Dim ChildCount As Integer
            ' The child list of the old root is read before the document is cleared. The old root
            ' keeps its children after it is detached, so they can still be copied.
            Dim Childs As XmlNodeList = Me._MainNode.ChildNodes

            ChildCount = Childs.Count - 1

            ' This removes the declaration, every comment and the old root. Only a new declaration
            ' and a new root are added back.
            Me._XMLRes.RemoveAll()

            Dim xmlDec As XmlDeclaration = Me._XMLRes.CreateXmlDeclaration("1.0", "utf-8", Nothing)

            ' After RemoveAll, DocumentElement is Nothing. InsertBefore with a Nothing reference
            ' appends, so the declaration becomes the first node.
            Me._XMLRes.InsertBefore(xmlDec, Me._XMLRes.DocumentElement)

            Me._MainNode = Me._XMLRes.CreateElement(Me._MainNodeName)
            Me._XMLRes.AppendChild(Me._MainNode)

            For i As Integer = 0 To ChildCount
                ' ImportNode with True copies each child together with its whole subtree into the
                ' new root.
                Me._MainNode.AppendChild(Me._XMLRes.ImportNode(Childs.Item(i), True))
            Next
        End If
    End Sub

    Default Public ReadOnly Property IsResourceExist(ByVal Name As String) As Boolean
        Get
            If Not Me.CheckValue(Name) Then Return False
            ' Nothing stands in for the ByRef index, which is not needed here.
            Return Me.SearchName(Name, Nothing)
        End Get
    End Property
    Default Public ReadOnly Property IsResourceExist(ByVal Index As Integer) As Boolean
        Get
            If Index < 0 Then Return False
            If Index > Me._AllResourcesName.Length - 1 Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Получает файл документа, чтобы позволить внести нативные изменения в файл ресурсов.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property refNative_MainNode() As XmlNode
        Get
            ' This is the live node. Changes made through it reach the file only through Save.
            Return Me._MainNode
        End Get
    End Property

    ''' <summary>
    ''' Получает главный узел файла.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MainNode() As XMLResourceNode
        Get
            Dim vntemp As New XMLResourceNode

            ' refXMLres is set through the type name, so the value is shared. It holds the last
            ' XMLResource whose MainNode was read.
            XMLResourceNode.refXMLres = Me

            vntemp._Namespace = Me._MainNodeName

            ' The root name is stored in XML-encoded form, matching EncodeString.
            vntemp._Namespace = Me.EncodeString(Me._MainNodeName)

            Return vntemp
        End Get
    End Property

    Private tempInt As Integer
    Private Lock As Byte

    ''' <summary>
    ''' Удаляет все узлы главного узла.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function RemoveAll() As Boolean
        Try
            ' With no table loaded, _MainNode is Nothing. The exception is turned into False, and
            ' nothing is saved here.
            Me._MainNode.RemoveAll()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Кодирует строку.
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncodeString(ByVal Value As String) As String
        If Value Is Nothing Then Return Nothing
        If Value = "" Then
            ' An empty string is encoded as a single space, which is "_x0020_". DecodeString turns
            ' this back into " ", not "".
            Return XmlConvert.EncodeName(" ")
        Else
            Return XmlConvert.EncodeName(Value)
        End If
    End Function

    ''' <summary>
    ''' Декодирует строку.
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DecodeString(ByVal Value As String) As String
        If Value Is Nothing Then Return Nothing
        Return XmlConvert.DecodeName(Value)
    End Function
    Sub New()

    End Sub
    ''' <summary>
    ''' Создание нового объекта, включая указание пути папки с табл.ресурсов.
    ''' </summary>
    ''' <param name="PathToDirectory">Путь папки с табл.ресурсов.</param>
    ''' <remarks></remarks>
    Sub New(ByVal PathToDirectory As String)
        ' This constructor does not validate the path or run Search. The table list stays Nothing
        ' until Search is called.
        Me._PathToDirectory = PathToDirectory

        Me._ActiveResourceIndex = -1
    End Sub

    ''' <summary>
    ''' Создание нового объекта, включая указание пути папки с табл.ресурсов и указание расширения файлов табл.ресурсов.
    ''' </summary>
    ''' <param name="PathToDirectory">Путь папки с табл.ресурсов.</param>
    ''' <param name="Extension">Расширение (формат) табл.ресурсов.</param>
    ''' <remarks></remarks>
    Sub New(ByVal PathToDirectory As String, ByVal Extension As String)
        ' An invalid path or a blank extension is ignored, leaving that field unset.
        If Me.CheckPath(PathToDirectory) Then Me._PathToDirectory = PathToDirectory
        If Me.CheckValue(Extension) Then Me._Extension = Extension
        Me._ActiveResourceIndex = -1
    End Sub

    ''' <summary>
    ''' Производит поиск таблиц ресурсов в текущей папке.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Search()
        Me.Search(Me._PathToDirectory, Me._Extension)
    End Sub
    ''' <summary>
    ''' Производит поиск таблиц ресурсов в указаной папке.
    ''' </summary>
    ''' <param name="PathToDirectory">Путь папки для поиска таблиц ресурсов.</param>
    ''' <remarks></remarks>
    Public Sub Search(ByVal PathToDirectory As String)
        Me.Search(PathToDirectory, Me._Extension)
    End Sub
    ''' <summary>
    ''' Производит поиск указанного расширения (формата) таблиц ресурсов в указаной папке.
    ''' </summary>
    ''' <param name="PathToDirectory">Путь папки для поиска таблиц ресурсов.</param>
    ''' <param name="Extension">Расширение (формат) таблиц.</param>
    ''' <remarks></remarks>
    Public Sub Search(ByVal PathToDirectory As String, ByVal Extension As String)
        ' A rejected path returns before anything changes, so the previous list and the loaded
        ' table remain.
        If Not Me.CheckPath(PathToDirectory) Then Exit Sub
        If Not Me.CheckValue(Extension) AndAlso Not Me.CheckValue(Me._Extension) Then Extension = "xml"

        Me._PathToDirectory = PathToDirectory
        Me._Extension = Extension

        ' On Windows, a pattern with a three-letter extension also matches longer extensions that
        ' start with it.
        Dim AllXmlTables As String() = Directory.GetFiles(Me._PathToDirectory, "*." & Me._Extension)

        ' With zero files, this gives an empty array, not Nothing.
        ReDim Me._AllResourcesName(AllXmlTables.Length - 1)

        For i As Integer = 0 To AllXmlTables.Length - 1
            Me._AllResourcesName(i) = Path.GetFileNameWithoutExtension(AllXmlTables(i))
        Next

        ' A table is selected automatically only when none was selected before. Otherwise the
        ' current name is kept.
        If Me._ActiveResourceIndex = -1 AndAlso Me._AllResourcesName.Length > 0 Then
            Me.ActiveResourceIndex = 0
        End If

        ' The table is reloaded from disk by its name, which discards unsaved changes in _XMLRes.
        Me.SetActiveResource()
    End Sub
    ''' <summary>
    ''' Проверяет путь, причем проверяет оба превращения:
    ''' 1-е-Путь папки,
    ''' 2-е-Путь файла.
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckPath(ByVal Path As String) As Boolean
        ' Returns True when the folder exists or when the string has an extension. A file path
        ' with an extension passes even if the file does not exist.
        If Not Directory.Exists(Path) AndAlso
            Not System.IO.Path.HasExtension(Path) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Проверяет, что значение задано и не состоит из одних пробелов.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CheckValue(ByVal Value As String) As Boolean
        If Value Is Nothing OrElse Len(Trim(Value)) = 0 Then Return False
        Return True
    End Function

    Private Function GetPath() As String
        If Not Me.CheckValue(Me._PathToDirectory) OrElse
            Not Me.CheckValue(Me._ActiveResourceName) Then
            Return Nothing
        End If

        Dim FilePath As String = Me._PathToDirectory & "\" & Me._ActiveResourceName & "." & Me._Extension

        If Not Me.CheckPath(FilePath) Then Return Nothing

        Return FilePath
    End Function

    ''' <summary>
    ''' Сохраняет изменения в текущей таблице ресурсов.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Save()
        If Me._XMLRes Is Nothing Then Exit Sub
        Dim FilePath As String = Me.GetPath()
        If FilePath Is Nothing Then Exit Sub
        ' Overwrites the file of the active table with the whole document.
        Me._XMLRes.Save(FilePath)
    End Sub

    ''' <summary>
    ''' Удаляет таблицу ресурсов.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveResourceAt(ByVal Name As String)
        If Not Me.CheckValue(Name) Then Exit Sub
        Dim ResourceIndex As Integer
        If Not Me.SearchName(Name, ResourceIndex) Then Exit Sub
        Me.RemoveResourceAt(ResourceIndex)
    End Sub
    ''' <summary>
    ''' Удаляет таблицу ресурсов.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveResourceAt(ByVal Index As Integer)
        If Index < 0 Then Exit Sub
        If Index > Me._AllResourcesName.Length - 1 Then Exit Sub

        ' Only the file is deleted. The name list and the loaded document keep the table until the
        ' next Search.
        Dim filepath As String = Me._PathToDirectory & "\" & Me._AllResourcesName(Index) & "." & Me._Extension

        If Not Me.CheckPath(filepath) Then Exit Sub

        If File.Exists(filepath) Then
            Try
                File.Delete(filepath)
            Catch ex As IOException

            End Try
        End If
    End Sub
End Class
End Namespace
