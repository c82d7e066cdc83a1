' Carries drawing state between the progress bar and a CustomDrawStyle handler. The control fills
' it before raising the event and reads back AutoClear, DrawProgressDigit, DrawText and Value
' afterward. One instance is reused for every raise, so values persist between paints.
Namespace Windows.Forms
Public Class ProgressBarCustomDrawStyleEvent

    Private _AutoClear As Boolean
    Private _DrawProgressDigit As Boolean
    Private _DrawText As Boolean
    Private _G As Drawing.Graphics
    Private _Value As Integer
    Private _ProgressDigitColor As Drawing.Color
    ''' <summary>
    ''' Set by the control from the same assembly; handlers see them only through read-only
    ''' properties.
    ''' </summary>
    Friend _Rect As Drawing.Rectangle
    Friend _Offset As Double

    Public Property AutoClear() As Boolean
        Get
            Return _AutoClear
        End Get
        Set(ByVal Value As Boolean)
            _AutoClear = Value
        End Set
    End Property

    Public Property Graphics() As Drawing.Graphics
        Get
            Return _G
        End Get
        Set(ByVal Value As Drawing.Graphics)
            _G = Value
        End Set
    End Property

    ''' <summary>
    ''' The fill area the default style would paint: one pixel in, with the fill width less one.
    ''' </summary>
    Public ReadOnly Property RectangleForDrawing() As Drawing.Rectangle
        Get
            Return _Rect
        End Get
    End Property

    Public Property DrawProgressDigit() As Boolean
        Get
            Return _DrawProgressDigit
        End Get
        Set(ByVal Value As Boolean)
            _DrawProgressDigit = Value
        End Set
    End Property

    Public Property DrawText() As Boolean
        Get
            Return _DrawText
        End Get
        Set(ByVal Value As Boolean)
            _DrawText = Value
        End Set
    End Property

    ''' <summary>
    ''' A value set here replaces the control's stored Value after the handler returns.
    ''' </summary>
    Public Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal Value As Integer)
            _Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The control sets this but never reads it back, so changing it does not recolor the built-in
    ''' percentage text.
    ''' </summary>
    Public Property ProgressDigitColor() As Drawing.Color
        Get
            Return _ProgressDigitColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _ProgressDigitColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The fill width in pixels minus 2.
    ''' </summary>
    Public ReadOnly Property Offset() As Double
        Get
            Return _Offset
        End Get
    End Property

End Class
End Namespace
