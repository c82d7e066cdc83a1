Option Strict On
Imports System.ComponentModel
Imports System.Xml
Namespace HelperClasses
''' <summary>
''' Значения главного узла активной таблицы: секция - элемент, имя - дочерний элемент с текстом значения.
''' </summary>
Public Class XMLResourceNode

    ''' <summary>
    ''' The XMLResource whose MainNode was read last (set by XMLResource.MainNode).
    ''' </summary>
    Friend Shared refXMLres As XMLResource

    ''' <summary>
    ''' The encoded name of the main node.
    ''' </summary>
    Friend _Namespace As String

    Private Function GetNode(ByVal Section As String, ByVal Name As String, ByVal Create As Boolean) As XmlNode
        If refXMLres Is Nothing OrElse _Namespace Is Nothing Then Return Nothing
        Dim Doc As XmlDocument = refXMLres._XMLRes
        Dim Root As XmlNode = Doc.SelectSingleNode(_Namespace)
        If Root Is Nothing Then Return Nothing
        Dim Path As String() = {refXMLres.EncodeString(Section), refXMLres.EncodeString(Name)}
        Dim Node As XmlNode = Root
        For Each Part As String In Path
            Dim Child As XmlNode = Node.SelectSingleNode(Part)
            If Child Is Nothing Then
                If Not Create Then Return Nothing
                Child = Node.AppendChild(Doc.CreateElement(Part))
            End If
            Node = Child
        Next
        Return Node
    End Function

    ''' <summary>
    ''' Возвращает значение, приведённое к типу значения по умолчанию; DefaultValue, если значения нет или оно не читается.
    ''' </summary>
    Public Function GetValue(ByVal Section As String, ByVal Name As String, ByVal DefaultValue As Object) As Object
        Dim Node As XmlNode = GetNode(Section, Name, False)
        If Node Is Nothing Then Return DefaultValue
        If DefaultValue Is Nothing Then Return Node.InnerText
        Try
            Return TypeDescriptor.GetConverter(DefaultValue.GetType()).ConvertFromInvariantString(Node.InnerText)
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function

    ''' <summary>
    ''' Записывает значение; при AutoSave таблица сразу сохраняется.
    ''' </summary>
    Public Sub SetValue(ByVal Section As String, ByVal Name As String, ByVal Value As Object)
        Dim Node As XmlNode = GetNode(Section, Name, True)
        If Node Is Nothing Then Exit Sub
        If Value Is Nothing Then
            Node.InnerText = ""
        Else
            Node.InnerText = TypeDescriptor.GetConverter(Value.GetType()).ConvertToInvariantString(Value)
        End If
        If refXMLres._AutoSave Then refXMLres.Save()
    End Sub
End Class
End Namespace
