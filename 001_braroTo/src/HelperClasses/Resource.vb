Imports System.IO
Imports System.Text.RegularExpressions
Namespace HelperClasses
''' <summary>
''' Простая табличная система ресурсов.
''' </summary>
''' <remarks></remarks>
Public Class Resource
    ''' <summary>
    ''' Получает массив языков, присутствующих в указанной папке.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetAllLanguageNames() As String()
        Get
            Return _AllLanguagesNames
        End Get
    End Property
    ''' <summary>
    ''' Получает всписок доступных языков.
    ''' </summary>
    ''' <remarks></remarks>
    Private _AllLanguagesNames() As String

    Private _SaveNamespaceString As String
    Private _AllCountLanguage As Integer
    Private SR As StreamReader

    ''' <summary>
    ''' Устанавливает выбранный язык для работы с ресурсами.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedNameLanguage() As String
        Get
            If Me._AllLanguagesNames Is Nothing OrElse Me._AllLanguagesNames.Length = 0 Then Return Nothing
            ' _NowLink is set by LinkResourceFile, and Search sets it to the first language.
            Return Me._AllLanguagesNames(Me._NowLink)
        End Get
        Set(ByVal value As String)
            If Not Me._AllLanguagesNames Is Nothing AndAlso Me._AllLanguagesNames.Length > 0 Then
                For i As Integer = 0 To Me._AllLanguagesNames.Length - 1
                    ' An unknown name leaves the current language unchanged.
                    If value = Me._AllLanguagesNames(i) Then Me.LinkResourceFile = Me._AllLanguagesNames(i)
                Next
            End If
        End Set
    End Property
    Private _NowLink As Integer

    ''' <summary>
    ''' Устанавливает выбранный язык для работы с ресурсами.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedIndexLanguage() As Integer
        Get
            If Me._AllLanguagesNames Is Nothing OrElse Me._AllLanguagesNames.Length = 0 Then Return 0
            Return Me._NowLink
        End Get
        Set(ByVal value As Integer)
            If Not Me._AllLanguagesNames Is Nothing AndAlso Me._AllLanguagesNames.Length > 0 Then
                ' The value is not range-checked. It must be between 0 and the language count
                ' minus one.
                Me.LinkResourceFile = Me._AllLanguagesNames(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Получает строку по номеру строки из файла.
    ''' </summary>
    ''' <param name="NumberLine"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal NumberLine As Integer) As String
        ' Search sets -1 when the folder held no matching file.
        If Me._AllCountLanguage = -1 Then Return "" 'не найден ниодин файл ресурсов

        Dim Value As String
        Try
            Me.SR.BaseStream.Seek(0, SeekOrigin.Begin)
            ' Line numbers start at 1: NumberLine 3 skips two lines and returns the third. Past
            ' the end of the file, ReadLine returns Nothing.
            For i As Integer = 1 To NumberLine - 1
                Me.SR.ReadLine()
            Next
            Value = Me.SR.ReadLine()
        Catch
            Value = "<Not found>"
        End Try

        Return Value
    End Function
    ''' <summary>
    ''' Получает строку по её имени.
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal Name As String) As String
        ' A Nothing section means the section of the previous named lookup is used again.
        Return Me.GetNamedResource(Name, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' Получает строку по её имени (с указанием области).
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Namespace"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal Name As String, ByVal [Namespace] As String) As String
        Return Me.GetNamedResource(Name, [Namespace], Nothing)
    End Function
    ''' <summary>
    ''' Получает строку по её имени и указывает аргумент, путём замены или подстановки их в текст находимой строки ресурсов (см.Справку).
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Argument"></param>
    ''' <param name="Namespace"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal Name As String, ByVal Argument As Object, Optional ByVal [Namespace] As String = Nothing) As String
        Return Me.GetNamedResource(Name, [Namespace], New Object() {Argument})
    End Function
    ''' <summary>
    ''' Получает строку по её имени и указывает аргумент, путём замены или подстановки их в текст находимой строки ресурсов (см.Справку).
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Argument1"></param>
    ''' <param name="Argument2"></param>
    ''' <param name="Namespace"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal Name As String, ByVal Argument1 As Object, ByVal Argument2 As Object, Optional ByVal [Namespace] As String = Nothing) As String
        Return Me.GetNamedResource(Name, [Namespace], New Object() {Argument1, Argument2})
    End Function
    ''' <summary>
    ''' Получает строку по её имени и указывает аргумент, путём замены или подстановки их в текст находимой строки ресурсов (см.Справку).
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Argument1"></param>
    ''' <param name="Argument2"></param>
    ''' <param name="Argument3"></param>
    ''' <param name="Namespace"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal Name As String, ByVal Argument1 As Object, ByVal Argument2 As Object, ByVal Argument3 As Object, Optional ByVal [Namespace] As String = Nothing) As String
        Return Me.GetNamedResource(Name, [Namespace], New Object() {Argument1, Argument2, Argument3})
    End Function
    ''' <summary>
    ''' Получает строку по её имени и указывает аргумент, путём замены или подстановки их в текст находимой строки ресурсов (см.Справку).
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Arguments"></param>
    ''' <param name="Namespace"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetString(ByVal Name As String, ByVal Arguments() As Object, Optional ByVal [Namespace] As String = Nothing) As String
        Return Me.GetNamedResource(Name, [Namespace], Arguments)
    End Function

    ''' <summary>
    ''' Получает и устанавливает путь папки с ресурсами.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DirPath() As String
        Get
            Return Me._DirPath
        End Get
        Set(ByVal value As String)
            Me._DirPath = value
        End Set
    End Property
    Private _DirPath As String
    ''' <summary>
    ''' Получает и устанавливает текущий язык из папки путей.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LinkResourceFile() As String
        Get
            Return Me._AllLanguagesNames(Me._NowLink)
        End Get
        Set(ByVal value As String)
            For i As Integer = 0 To Me._AllLanguagesNames.Length - 1
                If value = Me._AllLanguagesNames(i) Then
                    Me._NowLink = i

                    ' The previous file is closed first, so only one language file is held open.
                    If Me.SR IsNot Nothing Then
                        Me.SR.Close()
                    End If

                    ' Files without a byte order mark are read in the system ANSI code page. The
                    ' buffer is always 50000 here; BufferSize is not used.
                    Me.SR = New StreamReader(Me._AllLinksPaths(Me._NowLink), System.Text.Encoding.Default, True, 50000)

                    Exit For
                End If
            Next
        End Set
    End Property

    Private _AllLinksPaths() As String
    ''' <summary>
    ''' Задает и возращает расширение (формат) файла ресурсов. (пример: *.lang).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ExtensionFile() As String
        Get
            Return _ExtensionFile
        End Get
        Set(ByVal value As String)
            ' Path.GetExtension includes the dot, so the value must include it too, for example
            ' ".lang". A value shorter than three characters after Trim selects every file: ".ln"
            ' filters, ".a" does not.
            Me._ExtensionFile = value
        End Set
    End Property
    Private _ExtensionFile As String
    ''' <summary>
    ''' Получает кол-во доступных языков.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetCountLanguage() As Integer
        Get
            ' Returns 0 when Search found no files (-1 + 1).
            Return Me._AllCountLanguage + 1
        End Get
    End Property
    ''' <summary>
    ''' Ищет языки ресурсов в папке.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Search() As Integer
        ' Both arrays start with one empty slot. The first match fills that slot, and each later
        ' match grows both arrays by one.
        ReDim Me._AllLanguagesNames(0)
        ReDim Me._AllLinksPaths(0)

        Dim byteIsExistLanguages As Byte
        Dim byteIsAllType As Byte

        If Me._ExtensionFile Is Nothing OrElse Len(Trim(Me._ExtensionFile)) < 3 Then
            byteIsAllType = 1
        End If

        ' Only the top level of _DirPath is listed. The folder must exist, or GetFiles throws.
        Dim AllFilesPaths() As String = Directory.GetFiles(Me._DirPath)
        For i As Integer = 0 To AllFilesPaths.Length - 1
            If byteIsAllType = CByte(1) OrElse Path.GetExtension(AllFilesPaths(i)) = Me._ExtensionFile Then
                If Len(Me._AllLanguagesNames(0)) > 0 Then
                    ReDim Preserve Me._AllLanguagesNames(Me._AllLanguagesNames.Length)
                    ReDim Preserve Me._AllLinksPaths(Me._AllLinksPaths.Length)
                End If
                Me._AllLanguagesNames(Me._AllLanguagesNames.Length - 1) = Path.GetFileNameWithoutExtension(AllFilesPaths(i))
                Me._AllLinksPaths(Me._AllLinksPaths.Length - 1) = AllFilesPaths(i)

                byteIsExistLanguages = 1
            End If

        Next

        If byteIsExistLanguages = 0 Then
            Me._AllCountLanguage = -1
        Else
            Me._AllCountLanguage = Me._AllLanguagesNames.Length
            ' Selecting the first language opens its reader, which GetString needs.
            Me.LinkResourceFile = Me._AllLanguagesNames(0)
        End If

        Return Me._AllCountLanguage
    End Function

    Private saveLastName As String
    Private saveLastNamespace As String
    Private saveLastValue As String

    ''' <summary>
    ''' Получает переводную строку.
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Namespace"></param>
    ''' <param name="Arguments"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetNamedResource(ByVal Name As String, Optional ByVal [Namespace] As String = "", Optional ByVal Arguments() As Object = Nothing) As String
        Dim SuccessTake As Byte 'результат считывания строки ресурса.
        Dim byteNOTUseNamespaces As Byte

        If Me._AllCountLanguage = -1 Then Return "" 'не найден ниодин файл ресурсов

        Dim TempString As String = ""

        ' A cache hit needs the same name and either a Nothing section or the same section.
        ' Arguments are still applied afterwards, because only the raw text is cached.
        If Not Me.saveLastValue Is Nothing Then
            If saveLastName = Name Then
                If [Namespace] Is Nothing OrElse saveLastNamespace = [Namespace] Then
                    TempString = Me.saveLastValue
                    SuccessTake = CByte(1)
                    'если считывания не требуется (строка была закеширована выше)
                    'работа будет продолжена в глобальной обработке.
                    GoTo RepeatOperation
                End If
            End If
        End If

        ' The keys are updated before the lookup. A failed lookup therefore caches its "<Not
        ' found>" or "<Error>" under this name.
        Me.saveLastName = Name
        Me.saveLastNamespace = [Namespace]

        Try
            If [Namespace] Is Nothing Then [Namespace] = Me._SaveNamespaceString

            ' An empty section means no section filter. Matching starts at the first line, and a
            ' key under any header can match.
            If [Namespace] = "" Then
                byteNOTUseNamespaces = CByte(1)
            End If

            ' Buffered data must be discarded before Seek, or ReadLine would continue from the
            ' reader's old buffer.
            Me.SR.DiscardBufferedData()
            Me.SR.BaseStream.Seek(0, SeekOrigin.Begin)

            Dim Line As String
            SuccessTake = CByte(0) 'объявляется отрицательно - переменная определяет
            ' результат поиска строки ресурсов.
            While Me.SR.Peek <> -1
                Line = Me.SR.ReadLine()

                If Not [Namespace] = "" Then
                    'если выражения тогда сбрасывать ByteNOTUseNamespaces = CByte(0) не следует,
                    'поскольку это повлечёт ошибку, когда мы выходим
                    'из области в глобальную, а затем снова входим в область.
                    If byteNOTUseNamespaces = CByte(1) Then
                        ' Once inside the requested section, the next "[word]" header ends it.
                        ' Err.Raise leaves the loop through the Catch, so a key missing from its
                        ' section gives "<Error>", not "<Not found>".
                        If Regex.Match(Line, "[[]\w+[]]").Success Then
                            Err.Raise(0)
                        End If
                    End If

                    'проверяем найдено ли указанное пространство имён или мы идём в глобальную область
                    If Regex.Match(Line, "[[]" & [Namespace] & "[]]").Success Then
                        byteNOTUseNamespaces = CByte(1)
                    End If
                End If

                ' The key must begin the line and be followed by optional spaces and "=". "Open ="
                ' matches Name "Open", but "OpenFile =" does not.
                If byteNOTUseNamespaces = CByte(1) AndAlso Regex.Match(Line, "^" & Name & "[ ]*\=[ ]*").Success Then
                    ' Example: "Title = Hello" gives "Hello".
                    TempString = Regex.Replace(Line, "^.+[ ]*\=[ ]*", "")
                    SuccessTake = CByte(1)
                    Exit While
                End If
            End While
            If SuccessTake = CByte(0) Then
                TempString = "<Not found>"
            End If
        Catch EX As Exception
            TempString = "<Error>" 'Возникла ошибка, переменная возможно не найдена,
            ' закончился файл или что-то еще.
        End Try

RepeatOperation:

        ' The cache holds the text before argument substitution and line-break processing.
        Me.saveLastValue = TempString

        If Not TempString Is Nothing AndAlso SuccessTake = CByte(1) Then
            If Not Arguments Is Nothing Then
                Dim TempValue As String
                For Each Element As Object In Arguments
                    TempValue = CType(Element, String)
                    If Not TempValue Is Nothing Then
                        ' "%(.*)" runs from the first % to the end of the line, so each argument
                        ' fills only the first remaining %. Example: "Copied % of % files" with 3
                        ' and 10 gives "Copied 3 of 10 files". A Nothing argument leaves its % for
                        ' the next argument.
                        TempString = Regex.Replace(TempString, "%(.*)", TempValue & "$1")
                    End If
                Next
            End If

            If Len(TempString.Trim) > 0 Then
                ' " _" becomes a line break: "One _Two" gives "One", a line break, then "Two".
                TempString = Regex.Replace(TempString, "\ _", vbCrLf)
            End If

            If Len(TempString.Trim) > 0 Then
                ' Removes a value that starts with "//", or the text from " //" to the end of a
                ' line. Example: "Save // toolbar" gives "Save".
                TempString = Regex.Replace(TempString, "^//(.*)|\ //(.*)", "")
            End If
        End If

        ' The section is remembered so that the next call with a Nothing section reuses it.
        Me._SaveNamespaceString = [Namespace]

        Return TempString
    End Function
    ''' <summary>
    ''' Закрывает связь с потоком (выполняется автоматически при уничтожении класса).
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Close()
        ' The reader is Nothing until Search has found a file.
        If Me.SR Is Nothing Then Exit Sub
        Me.SR.Close()
    End Sub

    Private _BufferSize As Integer = 1000
    ''' <summary>
    ''' Устанавливает и получает размер буфера таблицы, по умолчанию: 1000.
    ''' <para>До указания буфера обязательно укажи корректную папку с ресурсами, а затем и выбери язык с помощью одного из методов чтения языков из папки ресурсов (например через: SelectedNameLanguage).</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BufferSize() As Integer
        Get
            Return Me._BufferSize
        End Get
        Set(ByVal value As Integer)
            Me._BufferSize = value

            ' This needs Search and a selected language first, because the path comes from
            ' _AllLinksPaths.
            Me.SR = New StreamReader(Me._AllLinksPaths(Me._NowLink), System.Text.Encoding.Default, True, Me._BufferSize)
        End Set
    End Property

    ''' <summary>
    ''' Проверяет, доступен ли указанный язык в папке ресурсов.
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsExistLanguageName(ByVal Name As String) As Boolean
        ' The comparison is exact and case-sensitive. Search must have run before this is called.
        For i As Integer = 0 To Me._AllLanguagesNames.Length - 1
            If Me._AllLanguagesNames(i) = Name Then
                Return True
            End If
        Next
        Return False
    End Function

End Class
End Namespace
