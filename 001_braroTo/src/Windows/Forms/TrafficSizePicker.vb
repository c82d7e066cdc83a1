' A user control that edits a byte count with a NumericUpDown paired with a unit drop-down (B, KB,
' MB, GB, TB). The count is kept in bytes in _Value. The number box shows _Value clamped to
' MinValue..MaxValue, then integer-divided by 1024 raised to the selected unit index. Changing the
' unit, Value, MinValue or MaxValue runs ConvertToVisibleValue to refresh the box. A typed number
' goes through ConvertToByteValue to scale it back to bytes and clamp it, and the box is then
' refreshed. LockConvertToByte stops the box's own refresh from being read back as user input.
Imports System.ComponentModel

Namespace Windows.Forms
Public Class TrafficSizePicker
    Inherits UserControl

    Private CB As ComboBox
    Private NUM As System.Windows.Forms.NumericUpDown
    Private _MaxValue As Long
    Private _MinValue As Long
    ''' <summary>
    ''' Always in bytes, whatever unit is shown.
    ''' </summary>
    Private _Value As Long

    ''' <summary>
    ''' True only while ConvertToVisibleValue writes NUM.Value. During that write, the nested
    ''' NUM_ValueChanged must not overwrite _Value with the rounded-down display.
    ''' </summary>
    Private LockConvertToByte As Boolean

    ''' <summary>
    ''' Item order must match TrafficTypeValue and the index cases in both conversions.
    ''' </summary>
    Private [Byte] As String = "B"
    Private KB As String = "KB"
    Private MB As String = "MB"
    Private GB As String = "GB"
    Private TB As String = "TB"

    Public Event ValueChanged As System.EventHandler

    Public Sub New()
        Me.Width = 130
        Me.Height = 20

        ' Matches the DefaultValue on MaxValue; _MinValue keeps its default of 0.
        _MaxValue = 9999999999
        CB = New ComboBox
        With CB
            .Font = New Font("Lucida Sans Typewriter", 8)
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Height = Me.Height
            .Width = 45
            .Top = 0
            .Left = Me.Width - .Width

            .Items.Clear()
            .Items.Add([Byte])
            .Items.Add(KB)
            .Items.Add(MB)
            .Items.Add(GB)
            .Items.Add(TB)

            .Cursor = Cursors.Arrow
        End With
        ' This is set before the handler is attached, because ConvertToVisibleValue uses NUM,
        ' which does not exist yet.
        CB.SelectedIndex = 0
        AddHandler CB.SelectedIndexChanged, AddressOf CB_SelectedIndexEvent

        NUM = New System.Windows.Forms.NumericUpDown
        With NUM
            .Left = 0
            .Top = 0

            .Height = Me.Height
            ' The extra 1 overlaps the combo by one pixel: 130 - 45 + 1 = 86, so the box spans 0
            ' to 85 and the combo starts at 85.
            .Width = Me.Width - CB.Width + 1
            ' This raises NumericUpDown's default maximum of 100, leaving _MaxValue to limit the
            ' value.
            .Maximum = Long.MaxValue
        End With
        AddHandler NUM.ValueChanged, AddressOf NUM_ValueChanged

        Me.Controls.Add(NUM)
        Me.Controls.Add(CB)
    End Sub
    ''' <summary>
    ''' Setting Width and Height in the constructor raises Resize before CB exists, which is why the
    ''' Nothing check is needed.
    ''' </summary>
    Private Sub TrafficSpeedPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If CB IsNot Nothing Then
            CB.Left = Me.Width - CB.Width
            NUM.Width = Me.Width - CB.Width + 1
        End If
    End Sub

#Region "Language"
    ''' <summary>
    ''' The labels are replaced and the items rebuilt. The saved index is then reapplied because
    ''' clearing the list drops the selection.
    ''' </summary>
    Private Sub SetLanguage(ByVal [Byte] As String, ByVal KB As String, ByVal MB As String, ByVal GB As String, ByVal TB As String)
        Me.[Byte] = [Byte]
        Me.KB = KB
        Me.MB = MB
        Me.GB = GB
        Me.TB = TB

        Dim SelectPos As Integer
        SelectPos = CB.SelectedIndex

        With CB.Items
            .Clear()
            .Add(Me.[Byte])
            .Add(Me.KB)
            .Add(Me.MB)
            .Add(Me.GB)
            .Add(Me.TB)
        End With
        CB.SelectedIndex = SelectPos
    End Sub

#End Region

#Region "CB SelectedIndex"
    Private Sub CB_SelectedIndexEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        ConvertToVisibleValue()
    End Sub

    ''' <summary>
    ''' The setter calls ConvertToVisibleValue itself, so the display refreshes even when the index
    ''' does not change.
    ''' </summary>
    <DefaultValue(GetType(ValueType), "[Byte]"), Browsable(True)> _
    Public Property CB_SelectedIndex() As TrafficTypeValue
        Get
            Return CType(CB.SelectedIndex, TrafficTypeValue)
        End Get
        Set(ByVal value As TrafficTypeValue)
            CB.SelectedIndex = value
            ConvertToVisibleValue()
        End Set
    End Property
    Public Enum TrafficTypeValue As Integer
        [Byte]
        [KB]
        [MB]
        [GB]
        [TB]
    End Enum
#End Region

#Region "CB Width"
    ''' <summary>
    ''' Changing the width does not move the combo or resize the box until the next Resize.
    ''' </summary>
    <DefaultValue(45), Browsable(True)> _
    Public Property CB_Width() As Integer
        Get
            Return CB.Width
        End Get
        Set(ByVal Newx As Integer)
            CB.Width = Newx
        End Set
    End Property
#End Region

#Region "Value"

    ''' <summary>
    ''' Stored unclamped; only the number shown in the box is clamped.
    ''' </summary>
    <DefaultValue(0), Browsable(True)> _
     Public Property Value() As Long
        Get
            Return _Value
        End Get
        Set(ByVal NewValue As Long)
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
    ''' <summary>
    ''' If MinValue exceeds MaxValue, the conversions test the minimum first, so MinValue wins.
    ''' </summary>
    <DefaultValue(0), Browsable(True)> _
      Public Property MinValue() As Long
        Get
            Return _MinValue
        End Get
        Set(ByVal NewMax As Long)
            _MinValue = NewMax
            ConvertToVisibleValue()
        End Set
    End Property
#End Region

#Region "ValueConvert"

    ''' <summary>
    ''' Truncation example: with _Value at 5,000,000 and MB selected, the box shows 5,000,000 \
    ''' 1,048,576 = 4. A selection of -1 matches no case and shows raw bytes.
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
            ' 1024L makes the product a Long. 1024^4 would overflow Integer, while the GB case
            ' (1,073,741,824) still fits.
            Case 4 : tmpValue \= 1024L * 1024 * 1024 * 1024
        End Select

        LockConvertToByte = True
        NUM.Value = tmpValue
        LockConvertToByte = False

        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' The value is first converted back to bytes, then redisplayed, so the box snaps to the
    ''' clamped and truncated value. A typed number therefore raises ValueChanged at least twice.
    ''' </summary>
    Private Sub NUM_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ConvertToByteValue()
        ConvertToVisibleValue()
    End Sub
    Private Sub ConvertToByteValue()
        Dim V As Long = Convert.ToInt64(NUM.Value)

        ' When locked, _Value is left alone and only the event is raised. Example: typing 3 with
        ' KB selected stores 3 * 1024 = 3072.
        If LockConvertToByte = False Then
            Select Case CB.SelectedIndex
                Case 0
                Case 1 : V *= 1024
                Case 2 : V *= 1024 * 1024
                Case 3 : V *= 1024 * 1024 * 1024
                Case 4 : V *= 1024L * 1024 * 1024 * 1024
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
