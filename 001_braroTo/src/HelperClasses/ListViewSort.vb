' Compares ListView items by one column as an IComparer. A constructor looks at the first item's
' cell, or a substring of it, to pick a kind: date, size with unit, whole number or string. The
' one-argument form picks checked state instead. Direction and the last column are shared, so each
' new instance toggles the order, and a change of column restarts ascending. Compare reads both
' cells the same way and returns a sign, reversed when Direction is True.
Option Explicit On
Option Strict On

Imports System.Collections
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Namespace HelperClasses

    Public Class ListViewSort
        Inherits Object
        Implements IComparer

        ''' <summary>
        ''' Shared between instances; True means descending, because Compare swaps its operands.
        ''' </summary>
        Private Shared Direction As Boolean
        ''' <summary>
        ''' Starts at 0, so the very first sort of column 0 keeps the toggled True and begins
        ''' descending.
        ''' </summary>
        Private Shared SaveLastIndexColumn As Integer

        ''' <summary>
        ''' Chosen from the first item only; Compare then parses every row as this kind.
        ''' </summary>
        Private TypeValue As TypeValueEnum
        ''' <summary>
        ''' Scratch values overwritten on each Compare call; sizes are held in bytes.
        ''' </summary>
        Private Value1 As Single
        Private Value2 As Single
        Private _CollumnIndex As Integer

        Private tempValue1 As String
        Private tempValue2 As String

        Private DS As String


        ''' <remarks>Тип.</remarks>
        Private Enum TypeValueEnum As Byte
            [Date]  '0
            ByteSize  '1
            Digit  '2
            [String]  '3
            ItemCheckable  '4
        End Enum


        ''' <summary>Сортировка по выбранному колонку</summary>
        ''' <param name="CollumnIndex">Номер сортируемой колонки</param>
        Public Sub New(ByVal CollumnIndex As Integer, _
                       ByVal refLV As ListView, _
                       ByVal refByte As String, _
                       ByVal refKbyte As String, _
                       ByVal refMbyte As String, _
                       ByVal refGbyte As String)

            ' With fewer than two items there is nothing to order, so no field is set and
            ' Direction is not toggled.
            If (refLV.Items.Count < 2) Then : Exit Sub : End If
            ' -1 tells Compare to use the whole cell text instead of a substring.
            _StartIndexInSearchString = -1

            ' Toggle first, then reset below if the column changed. Example, sorting column 2
            ' twice: the first call flips to True, but 2 differs from the saved column, so
            ' Direction becomes False (ascending). The second call flips to True and the column
            ' matches, so that sort is descending.
            Direction = Not Direction
            Kbyte = refKbyte
            Mbyte = refMbyte
            Gbyte = refGbyte
            [Byte] = refByte

            _CollumnIndex = CollumnIndex

            Try
                ' Date.Parse under the current culture; any failure falls through to the size and
                ' number tests.
                Dim s As Date = Date.Parse(refLV.Items(0).SubItems(_CollumnIndex).Text)
                TypeValue = TypeValueEnum.Date

            Catch ex As Exception
                Dim sep As String = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                ' Size pattern: digits and decimal separators, one space, then one of the four
                ' unit strings passed in, e.g. 1,5 MB where the separator is a comma.
                If Regex.IsMatch(refLV.Items(0).SubItems(_CollumnIndex).Text, _
                                 "^(\d|\" + sep + ")+\ (" + [Byte] + "|" + Kbyte + "|" + Mbyte + "|" + Gbyte + ")$") Then
                    TypeValue = TypeValueEnum.ByteSize
                Else
                    TypeValue = TypeValueEnum.Digit
                    Dim s As String = refLV.Items(0).SubItems(_CollumnIndex).Text
                    ' Any non-digit, including a sign or separator, makes it a string column, so
                    ' only whole numbers sort numerically.
                    For i = 0 To Len(s) - 1
                        If Not Char.IsDigit(s.Chars(i)) Then
                            TypeValue = TypeValueEnum.String
                            Exit For
                        End If
                    Next
                End If
            End Try

            If (SaveLastIndexColumn <> CollumnIndex) Then
                Direction = False
            End If

            SaveLastIndexColumn = CollumnIndex
            DS = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        End Sub

        ''' <summary>Сортировка по выбранному колонке c возможностью установки индексов в строке</summary>
        ''' <param name="Index">Номер сортируемой колонки</param>
        ''' <param name="StartIndexInSearchString">Индекс со которого нужно проверять вхождения строки</param>
        ''' <param name="SearghStringLength">Длинна проверяемой строки</param>
        Public Sub New(ByVal Index As Integer, _
                       ByVal StartIndexInSearchString As Integer, _
                       ByVal SearghStringLength As Integer, _
                       ByVal refLV As ListView, _
                       ByVal refByte As String, _
                       ByVal refKbyte As String, _
                       ByVal refMbyte As String, _
                       ByVal refGbyte As String)

            If (refLV.Items.Count = 0) Then : Exit Sub : End If

            ' Same detection as the first constructor, but on Substring(StartIndexInSearchString,
            ' SearghStringLength). Every cell must be long enough for that range, or Substring
            ' throws, here and in Compare.
            _StartIndexInSearchString = StartIndexInSearchString
            _SearchStringLength = SearghStringLength

            Direction = Not Direction

            Kbyte = refKbyte
            Mbyte = refMbyte
            Gbyte = refGbyte
            [Byte] = refByte

            _CollumnIndex = Index

            Try
                Dim s As Date = Date.Parse(refLV.Items(0).SubItems(_CollumnIndex).Text.Substring(_StartIndexInSearchString, _SearchStringLength))
                TypeValue = TypeValueEnum.Date

            Catch ex As Exception
                Dim sep As String = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                If Regex.IsMatch(refLV.Items(0).SubItems(_CollumnIndex).Text.Substring(_StartIndexInSearchString, _SearchStringLength), _
                                 "^(\d|\" + sep + ")+\ (" + [Byte] + "|" + Kbyte + "|" + Mbyte + "|" + Gbyte + ")$") Then
                    TypeValue = TypeValueEnum.ByteSize
                Else
                    Dim s As String = refLV.Items(0).SubItems(_CollumnIndex).Text.Substring(_StartIndexInSearchString, _SearchStringLength)
                    TypeValue = TypeValueEnum.Digit
                    For i = 0 To Len(s) - 1
                        If Not Char.IsDigit(s.Chars(i)) Then
                            TypeValue = TypeValueEnum.String
                            Exit For
                        End If
                    Next
                End If
            End Try

            If (SaveLastIndexColumn <> Index) Then
                Direction = False
            End If

            SaveLastIndexColumn = Index
            DS = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        End Sub


        ''' <summary>Сортировка по выбранному колонке - чекбоксы</summary>
        Public Sub New(ByVal refLV As ListView)

            ' Only toggles Direction, with no column tracking, so checkbox sorts and column sorts
            ' share one Direction.
            If (refLV.Items.Count = 0) Then : Exit Sub : End If

            Direction = Not Direction
            TypeValue = TypeValueEnum.ItemCheckable
            DS = Application.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        End Sub


        Private splChar As Char() = {CChar(" ")}
        Private retValues As String()

        Private _StartIndexInSearchString As Integer
        Private _SearchStringLength As Integer

        Private [Byte] As String
        Private Gbyte As String
        Private Kbyte As String
        Private Mbyte As String

        Public Function Compare(ByVal FistItem As Object, ByVal SecondItem As Object) As Integer Implements IComparer.Compare

            ' Checkbox mode returns 1 when the first item (Direction True) or the second item
            ' (False) is checked, and 0 otherwise; it never returns a negative value.
            If TypeValue = TypeValueEnum.ItemCheckable Then

                If Direction Then
                    If CType(FistItem, ListViewItem).Checked Then : Return 1 : End If
                Else
                    If CType(SecondItem, ListViewItem).Checked Then : Return 1 : End If
                End If
            Else

                ' Column 0 is the item's own Text; other columns come from SubItems. Both apply
                ' the constructor's substring rule.
                If Me._CollumnIndex = 0 Then
                    If _StartIndexInSearchString = -1 Then
                        tempValue1 = CType(FistItem, ListViewItem).Text
                        tempValue2 = CType(SecondItem, ListViewItem).Text
                    Else
                        tempValue1 = CType(FistItem, ListViewItem).Text.Substring(_StartIndexInSearchString, _SearchStringLength)
                        tempValue2 = CType(SecondItem, ListViewItem).Text.Substring(_StartIndexInSearchString, _SearchStringLength)
                    End If
                Else
                    If _StartIndexInSearchString = -1 Then
                        tempValue1 = CType(FistItem, ListViewItem).SubItems(_CollumnIndex).Text
                        tempValue2 = CType(SecondItem, ListViewItem).SubItems(_CollumnIndex).Text
                    Else
                        tempValue1 = CType(FistItem, ListViewItem).SubItems(_CollumnIndex).Text.Substring(_StartIndexInSearchString, _SearchStringLength)
                        tempValue2 = CType(SecondItem, ListViewItem).SubItems(_CollumnIndex).Text.Substring(_StartIndexInSearchString, _SearchStringLength)
                    End If
                End If

                Select Case TypeValue
                    Case TypeValueEnum.Date
                        If Direction Then
                            ' Swapped operands give descending order; each kind below follows the
                            ' same pattern.
                            Return Date.Compare(Date.Parse(tempValue2), Date.Parse(tempValue1))
                        Else
                            Return Date.Compare(Date.Parse(tempValue1), Date.Parse(tempValue2))
                        End If

                    Case TypeValueEnum.ByteSize

                        ' Splits "number unit" at the space and scales by powers of 1024. Example:
                        ' with Mbyte "MB" and a comma separator, "1,5 MB" becomes 1.5 × 1048576 =
                        ' 1572864. The Byte unit, or a value with no unit, stays unscaled.
                        retValues = tempValue1.Split(splChar)
                        Value1 = Convert.ToSingle(CType(retValues.GetValue(0), String))
                        If retValues.Length = 2 Then
                            Select Case CType(retValues.GetValue(1), String)
                                Case Kbyte
                                    Value1 *= 1024
                                Case Mbyte
                                    Value1 *= 1048576
                                Case Gbyte
                                    Value1 *= 1073741824
                            End Select
                        End If

                        retValues = tempValue2.Split(splChar)
                        Value2 = Convert.ToSingle(CType(retValues.GetValue(0), String))
                        If retValues.Length = 2 Then
                            Select Case CType(retValues.GetValue(1), String)
                                Case Kbyte
                                    Value2 *= 1024
                                Case Mbyte
                                    Value2 *= 1048576
                                Case Gbyte
                                    Value2 *= 1073741824
                            End Select
                        End If

                        If Direction Then
                            ' The sign of the difference gives -1, 0 or 1. The values are Single,
                            ' so sizes that differ only beyond its precision compare equal.
                            Return Math.Sign(Value2 - Value1)
                        Else
                            Return Math.Sign(Value1 - Value2)
                        End If

                    Case TypeValueEnum.Digit
                        If Direction Then
                            ' Parsed as Single under the current culture on every call.
                            Return Math.Sign(Convert.ToSingle(tempValue2) - Convert.ToSingle(tempValue1))
                        Else
                            Return Math.Sign(Convert.ToSingle(tempValue1) - Convert.ToSingle(tempValue2))
                        End If

                    Case TypeValueEnum.String
                        If Direction Then
                            ' Uses String.Compare's default culture-sensitive, case-sensitive
                            ' comparison.
                            Return String.Compare(tempValue2, tempValue1)
                        Else
                            Return String.Compare(tempValue1, tempValue2)
                        End If

                End Select

            End If

        End Function

    End Class


End Namespace
