' A user control that edits a transfer speed with a NumericUpDown and a drop-down of seven rate
' units. The speed is kept in bits per second in _Value. The first four units divide it by 1024
' per step. The last three, byte rates, also divide by 8. Unit, Value, MinValue and MaxValue
' changes run ConvertToVisibleValue, which clamps _Value to the range, scales it and writes it
' into the box. A typed number goes through ConvertToBitValue, which multiplies by the same
' factor, clamps and stores it, and then the box is refreshed. LockConvertToBitValue marks the
' refresh's own write to the box, so that write is not taken as a new value.
Imports System.ComponentModel

Namespace Windows.Forms
Public Class TrafficSpeedPicker
    Inherits UserControl

    Private CB As ComboBox
    Private NUM As System.Windows.Forms.NumericUpDown
    Private _MaxValue As Long
    Private _MinValue As Long
    ''' <summary>
    ''' Bits per second regardless of the selected unit.
    ''' </summary>
    Private _Value As Long

    ''' <summary>
    ''' True only while ConvertToVisibleValue sets NUM.Value. The nested NUM_ValueChanged then
    ''' raises its event but keeps _Value unchanged.
    ''' </summary>
    Private LockConvertToBitValue As Boolean

    ''' <summary>
    ''' The seven labels are added in this order, which must match TrafficValueType and the case
    ''' numbers.
    ''' </summary>
    Private bit_Sec As String = "b\Sec"
    Private Kbit_Sec As String = "Kb\Sec"
    Private Mbit_Sec As String = "Mb\Sec"
    Private Gbit_Sec As String = "Gb\Sec"

    Private Byte_Sec As String = "B\Sec"
    Private KB_Sec As String = "KB\Sec"
    Private MB_Sec As String = "MB\Sec"

    Public Event ValueChanged As System.EventHandler

    Public Sub New()
        Me.Width = 155
        Me.Height = 20

        ' Same as MaxValue's DefaultValue; _MinValue starts at 0.
        _MaxValue = 9999999999
        CB = New ComboBox
        With CB
            .Font = New Font("Lucida Sans Typewriter", 8)
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Height = Me.Height
            .Width = 70
            .Top = 0
            .Left = Me.Width - .Width

            .Items.Clear()
            .Items.Add(bit_Sec)
            .Items.Add(Kbit_Sec)
            .Items.Add(Mbit_Sec)
            .Items.Add(Gbit_Sec)
            .Items.Add(Byte_Sec)
            .Items.Add(KB_Sec)
            .Items.Add(MB_Sec)

            .Cursor = Cursors.Arrow
        End With
        ' Index 4 (byte rate) is the initial unit and matches CB_SelectedIndex's DefaultValue. It
        ' is set before the handler exists, because NUM has not been created yet.
        CB.SelectedIndex = 4
        AddHandler CB.SelectedIndexChanged, AddressOf CB_SelectedIndexEvent

        NUM = New System.Windows.Forms.NumericUpDown
        With NUM
            .Left = 0
            .Top = 0

            .Height = Me.Height
            ' 155 - 70 + 1 gives an 86-pixel box that overlaps the combo by one pixel.
            .Width = Me.Width - CB.Width + 1
            ' Lifts the NumericUpDown default maximum of 100 so only _MaxValue bounds the value.
            .Maximum = Long.MaxValue
        End With
        AddHandler NUM.ValueChanged, AddressOf NUM_ValueChanged

        Me.Controls.Add(NUM)
        Me.Controls.Add(CB)
    End Sub
    ''' <summary>
    ''' Resize is raised by the constructor's Width and Height assignments before CB is built, which
    ''' the Nothing check covers.
    ''' </summary>
    Private Sub TrafficSpeedPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If CB IsNot Nothing Then
            CB.Left = Me.Width - CB.Width
            NUM.Width = Me.Width - CB.Width + 1
        End If
    End Sub

#Region "Language"
    ''' <summary>
    ''' The saved index is restored after the items are rebuilt, since clearing the list loses the
    ''' selection.
    ''' </summary>
    Private Sub SetLanguage(ByVal bit_Sec As String, ByVal Kbit_Sec As String, ByVal Mbit_Sec As String, ByVal Gbit_Sec As String, ByVal Byte_Sec As String, ByVal KB_Sec As String, ByVal MB_Sec As String)
        Me.bit_Sec = bit_Sec
        Me.Kbit_Sec = Kbit_Sec
        Me.Mbit_Sec = Mbit_Sec
        Me.Gbit_Sec = Gbit_Sec
        Me.Byte_Sec = Byte_Sec
        Me.KB_Sec = KB_Sec
        Me.MB_Sec = MB_Sec

        Dim SelectPos As Integer
        SelectPos = CB.SelectedIndex

        With CB.Items
            .Clear()
            .Add(Me.bit_Sec)
            .Add(Me.Kbit_Sec)
            .Add(Me.Mbit_Sec)
            .Add(Me.Gbit_Sec)
            .Add(Me.Byte_Sec)
            .Add(Me.KB_Sec)
            .Add(Me.MB_Sec)
        End With
        CB.SelectedIndex = SelectPos
    End Sub

#End Region

#Region "CB SelectedIndex"
    Private Sub CB_SelectedIndexEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        ConvertToVisibleValue()
    End Sub

    <DefaultValue(GetType(TrafficValueType), "Byte_Sec"), Browsable(True)> _
    Public Property CB_SelectedIndex() As TrafficValueType
        Get
            Return CType(CB.SelectedIndex, TrafficValueType)
        End Get
        Set(ByVal value As TrafficValueType)
            ' ConvertToVisibleValue is also called directly here, so the box refreshes even when
            ' the index is unchanged.
            CB.SelectedIndex = value
            ConvertToVisibleValue()
        End Set
    End Property
    ''' <summary>
    ''' Values 0 to 3 are bit rates and 4 to 6 byte rates, matching the conversion cases.
    ''' </summary>
    Public Enum TrafficValueType As Integer
        bit_Sec
        Kbit_Sec
        Mbit_Sec
        Gbit_Sec

        Byte_Sec
        KB_Sec
        MB_Sec
    End Enum
#End Region

#Region "CB Width"
    <DefaultValue(70), Browsable(True)> _
    Public Property CB_Width() As Integer
        Get
            Return CB.Width
        End Get
        Set(ByVal Newx As Integer)
            ' Only the combo's width changes; positions are recomputed on the next Resize.
            CB.Width = Newx
        End Set
    End Property
#End Region

#Region "Value"
    <DefaultValue(0), Browsable(True)> _
    Public Property Value() As Long
        Get
            Return _Value
        End Get
        Set(ByVal NewValue As Long)
            ' Kept as given; clamping applies only when the number is displayed or read back.
            _Value = NewValue
            ConvertToVisibleValue()
        End Set
    End Property
#End Region

#Region "MaxValue"
    <DefaultValue(9999999999), Browsable(True)> _
    Public Property MaxValue() As Long
        Get
            Return _MaxValue
        End Get
        Set(ByVal NewMax As Long)
            _MaxValue = NewMax
            ConvertToVisibleValue()
        End Set
    End Property
#End Region

#Region "MinValue"
    <DefaultValue(0), Browsable(True)> _
    Public Property MinValue() As Long
        Get
            Return _MinValue
        End Get
        Set(ByVal NewMax As Long)
            ' Both conversions test the minimum first, so a MinValue above MaxValue wins.
            _MinValue = NewMax
            ConvertToVisibleValue()
        End Set
    End Property
#End Region

#Region "ValueConvert"

    ''' <summary>
    ''' Example: _Value 8000 shows 1000 under B\Sec (8000 \ 8) and 0 under KB\Sec (8000 \ 8192),
    ''' because integer division truncates.
    ''' </summary>
    Private Sub ConvertToVisibleValue()
        Dim tmpValue As Long = _Value

        If tmpValue < _MinValue Then
            tmpValue = _MinValue
        ElseIf tmpValue > _MaxValue Then
            tmpValue = _MaxValue
        End If

        Select Case CB.SelectedIndex
            Case 0
            Case 1 : tmpValue \= 1024
            Case 2 : tmpValue \= 1024 * 1024
            Case 3 : tmpValue \= 1024 * 1024 * 1024
            Case 4 : tmpValue \= 8
            Case 5 : tmpValue \= 1024 * 8
            ' 1024 * 1024 * 8 = 8,388,608 still fits in Integer, unlike the 1024^4 factor in the
            ' size picker.
            Case 6 : tmpValue \= (1024 * 1024) * 8
        End Select

        ' Without the lock, the nested NUM_ValueChanged would store the truncated display back
        ' into _Value.
        LockConvertToBitValue = True
        NUM.Value = tmpValue
        LockConvertToBitValue = False

        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Converting back first and then redisplaying makes the box show the clamped value. Each user
    ''' edit raises ValueChanged from both steps.
    ''' </summary>
    Private Sub NUM_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ConvertToBitValue()
        ConvertToVisibleValue()
    End Sub
    Private Sub ConvertToBitValue()
        Dim V As Long = Convert.ToInt64(NUM.Value)

        ' Example: typing 2 with KB\Sec selected stores 2 * 8192 = 16384 bits per second, then
        ' clamps it to MinValue..MaxValue.
        If LockConvertToBitValue = False Then
            Select Case CB.SelectedIndex
                Case 0
                Case 1 : V *= 1024
                Case 2 : V *= 1024 * 1024
                Case 3 : V *= 1024 * 1024 * 1024
                Case 4 : V *= 8
                Case 5 : V *= 1024 * 8
                Case 6 : V *= (1024 * 1024) * 8
            End Select
            If V < _MinValue Then
                V = _MinValue
            ElseIf V > _MaxValue Then
                V = _MaxValue
            End If

            _Value = V
        End If

        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub
#End Region

End Class
End Namespace
