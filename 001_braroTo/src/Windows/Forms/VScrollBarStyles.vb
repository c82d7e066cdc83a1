' Holds the settings objects for a custom vertical scroll bar: one argument object passed with
' each owner-draw call, and two style classes for the arrow buttons and the thumb. Each style
' class keeps every value in a Friend field, which the scroll bar can read without side effects.
' Each value is also exposed through a property whose setter stores it and raises the
' argument-less ChangeValue event. Listeners learn only that something changed and must re-read
' every value, so setting five properties in a row raises five events. The DefaultValue attributes
' mirror the field initializers, so the designer writes out only changed values.
Option Strict On
Imports System.ComponentModel

Namespace Windows.Forms
''' <summary>
''' Carries one owner-draw call of a VScrollBar part. The host may clear BaseDraw to take over the
''' drawing, and may hand back its own Graphics.
''' </summary>
Public Class VScrollBarOwnerDraw
    ''' <summary>
    ''' The scroll bar fills these Friend fields before the call; only BaseDraw and Graphics have
    ''' setters, so a handler can change nothing else.
    ''' </summary>
    Friend _BaseDraw As Boolean
    Friend _ButtonEvent As VScrollBar.OwnerDrawButtonEventEnum
    Friend _Event As VScrollBar.OwnerDrawEventEnum
    Friend _Graphics As Graphics
    Friend _Rectangle As Rectangle

    Public Property BaseDraw() As Boolean
        Get
            Return _BaseDraw
        End Get
        Set(ByVal Value As Boolean)
            _BaseDraw = Value
        End Set
    End Property

    ''' <summary>
    ''' ButtonEvent and Event have no setters, so a handler can read the values the scroll bar
    ''' passed but cannot change them.
    ''' </summary>
    Public ReadOnly Property ButtonEvent() As VScrollBar.OwnerDrawButtonEventEnum
        Get
            Return _ButtonEvent
        End Get
    End Property

    ''' <summary>
    ''' The brackets are needed because Event is a Visual Basic keyword.
    ''' </summary>
    Public ReadOnly Property [Event]() As VScrollBar.OwnerDrawEventEnum
        Get
            Return _Event
        End Get
    End Property

    ''' <summary>
    ''' A handler can replace the Graphics the scroll bar passed in; after the call the argument
    ''' holds whichever object was set last.
    ''' </summary>
    Public Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
        Set(ByVal Value As Graphics)
            _Graphics = Value
        End Set
    End Property

    ''' <summary>
    ''' Rectangle is a structure, so the property hands out a copy; changing that copy inside a
    ''' handler does not change the stored rectangle.
    ''' </summary>
    Public ReadOnly Property Rectangle() As Rectangle
        Get
            Return _Rectangle
        End Get
    End Property
End Class

''' <summary>
''' Look of the two arrow buttons of a VScrollBar. Every setter raises ChangeValue, which makes the
''' scroll bar pass the values on to its buttons.
''' </summary>
Public Class VScrollBarButtonsStyle
    ''' <summary>
    ''' Every setter raises this event, even when the new value equals the old one, so assigning an
    ''' unchanged value still triggers a refresh.
    ''' </summary>
    Public Event ChangeValue()
    ''' <summary>
    ''' Writing a Friend field directly from inside the assembly changes the value without raising
    ''' ChangeValue, so the buttons keep their old look until some setter runs.
    ''' </summary>
    Friend _ColorBorders As Color = Color.FromArgb(196, 207, 233)
    Friend _DrawBorder As Boolean = True
    Friend _DrawArrows As Boolean = True
    ''' <summary>
    ''' 17 is only the starting height; the setter accepts any integer, including zero or negative
    ''' values, without a check.
    ''' </summary>
    Friend _Height As Integer = 17
    Friend _NormalBackColor As Color = Color.FromArgb(225, 234, 254)
    Friend _PushBackColor As Color = Color.FromArgb(158, 182, 238)
    ''' <summary>
    ''' The buttons' hover colour, 195,211,253, is the same as the thumb's normal colour in
    ''' VScrollBarScrollButtonStyle.
    ''' </summary>
    Friend _MouseEnterBackColor As Color = Color.FromArgb(195, 211, 253)
    ''' <summary>
    ''' All three arrow colours start at the same value, 77,97,133, so by default the arrow colour
    ''' is the same in the normal, pushed and hover states.
    ''' </summary>
    Friend _NormalArrowsColor As Color = Color.FromArgb(77, 97, 133)
    Friend _PushArrowsColor As Color = Color.FromArgb(77, 97, 133)
    Friend _MouseEnterArrowsColor As Color = Color.FromArgb(77, 97, 133)
    ''' <summary>
    ''' The three images start as Nothing; the setter stores the reference it is given.
    ''' </summary>
    Friend _NormalImage As Image
    Friend _PushImage As Image
    Friend _MouseEnterBackgroundImage As Image
    Friend _CutColorInBackgroundImage As Color = Color.Black
    ''' <summary>
    ''' Old and New both default to Transparent, so by default they name the same colour.
    ''' </summary>
    Friend _OldColorInBackgroundImage As Color = Color.Transparent
    Friend _NewColorInBackgroundImage As Color = Color.Transparent
    Friend _UpperButtonRotateBackgroundImage As VScrollBar.RotateEnum = VScrollBar.RotateEnum.NoRotate
    ''' <summary>
    ''' The two buttons default to different rotations: NoRotate for the upper button and GoOnTo_180
    ''' for the lower one.
    ''' </summary>
    Friend _LowerButtonRotateBackgroundImage As VScrollBar.RotateEnum = VScrollBar.RotateEnum.GoOnTo_180

    ''' <summary>
    ''' The type converter turns the string into a Color when the attribute is built. "196,207,233"
    ''' gives the same colour as the field initializer, so the designer does not write out an
    ''' untouched value.
    ''' </summary>
    <DefaultValue(GetType(Color), "196,207,233")> _
    Public Property ColorBorders() As Color
        Get
            Return _ColorBorders
        End Get
        Set(ByVal Value As Color)
            _ColorBorders = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property DrawBorder() As Boolean
        Get
            Return _DrawBorder
        End Get
        Set(ByVal Value As Boolean)
            _DrawBorder = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property DrawArrows() As Boolean
        Get
            Return _DrawArrows
        End Get
        Set(ByVal Value As Boolean)
            _DrawArrows = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(17)> _
    Public Property Height() As Integer
        Get
            Return _Height
        End Get
        Set(ByVal Value As Integer)
            ' Changing Height raises the same event as a colour change, so the listener cannot
            ' tell a size change from a change that only needs a repaint.
            _Height = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "225,234,254")> _
    Public Property NormalBackColor() As Color
        Get
            Return _NormalBackColor
        End Get
        Set(ByVal Value As Color)
            _NormalBackColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "158,182,238")> _
    Public Property PushBackColor() As Color
        Get
            Return _PushBackColor
        End Get
        Set(ByVal Value As Color)
            _PushBackColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "195,211,253")> _
    Public Property MouseEnterBackColor() As Color
        Get
            Return _MouseEnterBackColor
        End Get
        Set(ByVal Value As Color)
            _MouseEnterBackColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "77,97,133")> _
    Public Property NormalArrowsColor() As Color
        Get
            Return _NormalArrowsColor
        End Get
        Set(ByVal Value As Color)
            _NormalArrowsColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "77,97,133")> _
    Public Property PushArrowsColor() As Color
        Get
            Return _PushArrowsColor
        End Get
        Set(ByVal Value As Color)
            _PushArrowsColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "77,97,133")> _
    Public Property MouseEnterArrowsColor() As Color
        Get
            Return _MouseEnterArrowsColor
        End Get
        Set(ByVal Value As Color)
            _MouseEnterArrowsColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    ''' <summary>
    ''' With a default of Nothing, the designer writes an image out only after one has been
    ''' assigned.
    ''' </summary>
    <DefaultValue(GetType(Image), Nothing)> _
    Public Property NormalImage() As Image
        Get
            Return _NormalImage
        End Get
        Set(ByVal Value As Image)
            _NormalImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Image), Nothing)> _
    Public Property PushImage() As Image
        Get
            Return _PushImage
        End Get
        Set(ByVal Value As Image)
            _PushImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Image), Nothing)> _
    Public Property MouseEnterBackgroundImage() As Image
        Get
            Return _MouseEnterBackgroundImage
        End Get
        Set(ByVal Value As Image)
            _MouseEnterBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    ''' <summary>
    ''' Black and Transparent are named colours that the converter resolves by name, so these
    ''' defaults also match the initializers.
    ''' </summary>
    <DefaultValue(GetType(Color), "Black")> _
    Public Property CutColorInBackgroundImage() As Color
        Get
            Return _CutColorInBackgroundImage
        End Get
        Set(ByVal Value As Color)
            _CutColorInBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Transparent")> _
    Public Property OldColorInBackgroundImage() As Color
        Get
            Return _OldColorInBackgroundImage
        End Get
        Set(ByVal Value As Color)
            _OldColorInBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Transparent")> _
    Public Property NewColorInBackgroundImage() As Color
        Get
            Return _NewColorInBackgroundImage
        End Get
        Set(ByVal Value As Color)
            _NewColorInBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    ''' <summary>
    ''' For an enum the default is given by member name, and that name has to match a member of
    ''' RotateEnum and the field initializer.
    ''' </summary>
    <DefaultValue(GetType(VScrollBar.RotateEnum), "NoRotate")> _
    Public Property UpperButtonRotateBackgroundImage() As VScrollBar.RotateEnum
        Get
            Return _UpperButtonRotateBackgroundImage
        End Get
        Set(ByVal Value As VScrollBar.RotateEnum)
            _UpperButtonRotateBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(VScrollBar.RotateEnum), "GoOnTo_180")> _
    Public Property LowerButtonRotateBackgroundImage() As VScrollBar.RotateEnum
        Get
            Return _LowerButtonRotateBackgroundImage
        End Get
        Set(ByVal Value As VScrollBar.RotateEnum)
            _LowerButtonRotateBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property
End Class

''' <summary>
''' Look of the thumb of a VScrollBar. Every setter raises ChangeValue, which makes the scroll bar
''' pass the values on to the thumb.
''' </summary>
Public Class VScrollBarScrollButtonStyle
    ''' <summary>
    ''' Every setter raises this event, as in the button style, so the thumb's listener also has to
    ''' re-read all the fields.
    ''' </summary>
    Public Event ChangeValue()
    Friend _ColorBorders As Color = Color.FromArgb(196, 207, 233)
    Friend _DrawBorder As Boolean = True
    ''' <summary>
    ''' DrawLines and LinesColor exist only on the thumb; the arrow-button style has no counterpart.
    ''' </summary>
    Friend _DrawLines As Boolean = True
    Friend _LinesColor As Color = Color.FromArgb(238, 244, 254)
    Friend _NormalBackColor As Color = Color.FromArgb(195, 211, 253)
    Friend _PushBackColor As Color = Color.FromArgb(158, 182, 238)
    ''' <summary>
    ''' The thumb's hover colour, 211,224,253, is lighter than its normal colour. Its pushed colour
    ''' equals the buttons' pushed colour, 158,182,238.
    ''' </summary>
    Friend _MouseEnterBackColor As Color = Color.FromArgb(211, 224, 253)
    Friend _NormalImage As Image
    Friend _PushImage As Image
    Friend _MouseEnterBackgroundImage As Image
    Friend _CutColorInBackgroundImage As Color = Color.Black
    Friend _OldColorInBackgroundImage As Color = Color.Transparent
    Friend _NewColorInBackgroundImage As Color = Color.Transparent
    ''' <summary>
    ''' The thumb has a single rotation setting instead of one per button.
    ''' </summary>
    Friend _RotateBackgroundImage As VScrollBar.RotateEnum = VScrollBar.RotateEnum.NoRotate

    <DefaultValue(GetType(Color), "196,207,233")> _
    Public Property ColorBorders() As Color
        Get
            Return _ColorBorders
        End Get
        Set(ByVal Value As Color)
            _ColorBorders = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property DrawBorder() As Boolean
        Get
            Return _DrawBorder
        End Get
        Set(ByVal Value As Boolean)
            _DrawBorder = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property DrawLines() As Boolean
        Get
            Return _DrawLines
        End Get
        Set(ByVal Value As Boolean)
            _DrawLines = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "238,244,254")> _
    Public Property LinesColor() As Color
        Get
            Return _LinesColor
        End Get
        Set(ByVal Value As Color)
            _LinesColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    ''' <summary>
    ''' This default, 195,211,253, differs from the button style's NormalBackColor default of
    ''' 225,234,254, although the two properties share a name.
    ''' </summary>
    <DefaultValue(GetType(Color), "195,211,253")> _
    Public Property NormalBackColor() As Color
        Get
            Return _NormalBackColor
        End Get
        Set(ByVal Value As Color)
            _NormalBackColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "158,182,238")> _
    Public Property PushBackColor() As Color
        Get
            Return _PushBackColor
        End Get
        Set(ByVal Value As Color)
            _PushBackColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "211,224,253")> _
    Public Property MouseEnterBackColor() As Color
        Get
            Return _MouseEnterBackColor
        End Get
        Set(ByVal Value As Color)
            _MouseEnterBackColor = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Image), Nothing)> _
    Public Property NormalImage() As Image
        Get
            Return _NormalImage
        End Get
        Set(ByVal Value As Image)
            _NormalImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Image), Nothing)> _
    Public Property PushImage() As Image
        Get
            Return _PushImage
        End Get
        Set(ByVal Value As Image)
            _PushImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Image), Nothing)> _
    Public Property MouseEnterBackgroundImage() As Image
        Get
            Return _MouseEnterBackgroundImage
        End Get
        Set(ByVal Value As Image)
            _MouseEnterBackgroundImage = Value
            ' Images set on the thumb are separate from those set on the buttons; each style
            ' object holds its own references.
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Black")> _
    Public Property CutColorInBackgroundImage() As Color
        Get
            Return _CutColorInBackgroundImage
        End Get
        Set(ByVal Value As Color)
            _CutColorInBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Transparent")> _
    Public Property OldColorInBackgroundImage() As Color
        Get
            Return _OldColorInBackgroundImage
        End Get
        Set(ByVal Value As Color)
            _OldColorInBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(Color), "Transparent")> _
    Public Property NewColorInBackgroundImage() As Color
        Get
            Return _NewColorInBackgroundImage
        End Get
        Set(ByVal Value As Color)
            _NewColorInBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property

    <DefaultValue(GetType(VScrollBar.RotateEnum), "NoRotate")> _
    Public Property RotateBackgroundImage() As VScrollBar.RotateEnum
        Get
            Return _RotateBackgroundImage
        End Get
        Set(ByVal Value As VScrollBar.RotateEnum)
            ' The field is set before the event is raised, so a listener that reads the style
            ' inside its handler already sees the new value.
            _RotateBackgroundImage = Value
            RaiseEvent ChangeValue()
        End Set
    End Property
End Class
End Namespace
