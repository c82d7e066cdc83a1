Option Strict On
Imports System.Drawing.Text
Imports System.Drawing
Imports System.IO
Namespace HelperClasses
''' <summary>
''' Класс для работы с локальными шрифтами.
''' </summary>
''' <remarks></remarks>
Public Class PrivateFonts
    ''' <summary>
    ''' The collection keeps the loaded fonts for the lifetime of this object.
    ''' </summary>
    Private colPF As New PrivateFontCollection
    Private _Path As String

    Sub New()

    End Sub
    ''' <summary>
    ''' Создание нового объекта с указанием пути поиска шрифтов.
    ''' </summary>
    ''' <param name="Path">Путь для поиска локальных шрифтов.</param>
    ''' <remarks></remarks>
    Sub New(ByVal Path As String)
        Me._Path = Path
    End Sub

    ''' <summary>
    ''' Выполняет поиск локальных шрифтов.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Search()
        Me.Search(Me._Path)
    End Sub
    ''' <summary>
    ''' Выполняет поиск локальных шрифтов.
    ''' </summary>
    ''' <param name="Path">Путь для поиска локальных шрифтов.</param>
    ''' <remarks></remarks>
    Public Sub Search(ByVal Path As String)
        ' Relative paths and missing folders are ignored without any error.
        If Not System.IO.Path.IsPathRooted(Path) OrElse
            Not Directory.Exists(Path) Then Exit Sub

        ' Windows file patterns are case-insensitive, so files ending in ".TTF" are also found
        ' there; Mono matches the case as written, and font files there end in ".ttf".
        Dim AllFonts As String() = Directory.GetFiles(Path, "*.ttf")

        Array.Clear(Me.colPF.Families, 0, Me.colPF.Families.Length)

        For i As Integer = 0 To AllFonts.Length - 1
            Me.colPF.AddFontFile(AllFonts(i))
        Next
    End Sub
    ''' <summary>
    ''' Получает фойловую группировку по имени.
    ''' </summary>
    ''' <param name="Name">Имя группировки.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFontFamilyByName(ByVal Name As String,
                                        Optional ByVal ReturnFontFamilyByFailure As System.Drawing.FontFamily = Nothing) As System.Drawing.FontFamily
        Dim Index As Integer = Me.GetIndexByFamilyName(Name)
        ' An unknown name returns the fallback, which is Nothing unless one is given.
        If Index = -1 Then Return ReturnFontFamilyByFailure

        Return Me.colPF.Families(Index)
    End Function

    ''' <summary>
    ''' Получает фойловую группировку по индексу.
    ''' </summary>
    ''' <param name="Index">Индекс группировки.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFontFamilyByIndex(ByVal Index As Integer,
                                         Optional ByVal ReturnFontFamilyByFailure As System.Drawing.FontFamily = Nothing) As FontFamily
        If Index < 0 OrElse Index > Me.colPF.Families.Length - 1 Then Return ReturnFontFamilyByFailure

        Return Me.colPF.Families(Index)
    End Function

    ''' <summary>
    ''' Получает кол-во доступных фойловых группировок.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Integer
        Get
            ' This counts families, not files. Regular and bold files of the same family count
            ' once.
            Return Me.colPF.Families.Length
        End Get
    End Property

    ''' <summary>
    ''' Получает все группировки шрифтов.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetAllFontsFamilies() As FontFamily()
        Get
            Return Me.colPF.Families
        End Get
    End Property
    ''' <summary>
    ''' Получает все доступные имена группировок шрифтов.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetAllNamesFonts() As String()
        Get
            ' With no families, this gives an empty array.
            Dim temp(Me.colPF.Families.Length - 1) As String

            For i As Integer = 0 To Me.colPF.Families.Length - 1
                temp(i) = Me.colPF.Families(i).Name
            Next

            Return temp
        End Get
    End Property

    ''' <summary>
    ''' Устанавливает или получает путь поиска шрифтов (например: System.IO.Path.GetDirectoryName([локальный шрифт]) или SET).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Path() As String
        Get
            Return Me._Path
        End Get
        Set(ByVal value As String)
            Me._Path = value
        End Set
    End Property

    ''' <summary>
    ''' Создаёт объект System.Drawing.Font.
    ''' </summary>
    ''' <param name="Index">Индекс шрифтовой группировки.</param>
    ''' <param name="Size"></param>
    ''' <param name="FontStyle"></param>
    ''' <param name="GraphicsUnit"></param>
    ''' <param name="ReturnFontByFailure">Указывает результат, если создание объекта не удалось (например неверно указан индекс).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateFontByFamily(ByVal Index As Integer, ByVal Size As Integer, ByVal FontStyle As System.Drawing.FontStyle, ByVal GraphicsUnit As System.Drawing.GraphicsUnit,
                                       Optional ByVal ReturnFontByFailure As System.Drawing.Font = Nothing) As System.Drawing.Font
        If (Index >= 0 AndAlso Index < Me.colPF.Families.Length) Then
            ' The style is first reduced to one the family supports, because the Font constructor
            ' throws for a style the family lacks.
            Return New System.Drawing.Font(Me.colPF.Families(Index), Size,
                                           Me.CheckAndCorrectFontFamilyStyle(Index, FontStyle), GraphicsUnit)
        End If
        Return ReturnFontByFailure
    End Function

    ''' <summary>
    ''' Создаёт объект System.Drawing.Font.
    ''' </summary>
    ''' <param name="Name">Имя шрифтовой группировки.</param>
    ''' <param name="Size"></param>
    ''' <param name="FontStyle"></param>
    ''' <param name="GraphicsUnit"></param>
    ''' <param name="ReturnFontByFailure">Указывает результат, если создание объекта не удалось (например неверно указано имя).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateFontByFamily(ByVal Name As String, ByVal Size As Integer, ByVal FontStyle As System.Drawing.FontStyle, ByVal GraphicsUnit As System.Drawing.GraphicsUnit,
                                       Optional ByVal ReturnFontByFailure As Font = Nothing) As System.Drawing.Font
        ' An unknown name becomes -1, so the fallback font is returned.
        Return Me.CreateFontByFamily(Me.GetIndexByFamilyName(Name), Size, FontStyle, GraphicsUnit, ReturnFontByFailure)
    End Function

    ''' <summary>
    ''' Проверяет доступность указанного стиля шрифта, если стиль не доступен то выбирается доступные.
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="FontFamilyStyle">Указывает стиль для проверки поддержки со стороны шрифта.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckAndCorrectFontFamilyStyle(ByVal Name As String, ByVal FontFamilyStyle As System.Drawing.FontStyle) As System.Drawing.FontStyle
        ' The name must belong to a loaded family. The indexed overload does not check its index.
        Return Me.CheckAndCorrectFontFamilyStyle(Me.GetIndexByFamilyName(Name), FontFamilyStyle)
    End Function
    ''' <summary>
    ''' Проверяет доступность указанного стиля шрифта, если стиль не доступен то выбирается доступные.
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <param name="FontFamilyStyle">Указывает стиль для проверки поддержки со стороны шрифта.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckAndCorrectFontFamilyStyle(ByVal Index As Integer, ByVal FontFamilyStyle As System.Drawing.FontStyle) As System.Drawing.FontStyle
        If Me.colPF.Families(Index).IsStyleAvailable(FontFamilyStyle) Then Return FontFamilyStyle
        Dim temp As System.Drawing.FontStyle
        ' FontStyle flags are Regular 0, Bold 1, Italic 2, Underline 4 and Strikeout 8. Values 0
        ' to 8 are tried in numeric order, so Regular is tried first, then Bold, then Italic, then
        ' Bold and Italic.
        For i As Integer = 0 To 8
            If Me.colPF.Families(Index).IsStyleAvailable(CType(i, System.Drawing.FontStyle)) Then Return CType(i, System.Drawing.FontStyle)
        Next
        ' temp is never assigned, so this returns 0, which is Regular.
        Return temp
    End Function

    Private Function GetIndexByFamilyName(ByVal Name As String) As Integer
        For i As Integer = 0 To Me.colPF.Families.Length - 1
            ' The comparison is exact and case-sensitive, and the first family with that name
            ' wins.
            If Me.colPF.Families(i).Name = Name Then Return i
        Next
        Return -1
    End Function
End Class
End Namespace
