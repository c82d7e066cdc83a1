' Declares plain enumerations with no behavior of their own, covering owner-drawn scroll-bar parts
' and events, button custom events and draw styles, property-editor kinds, the source of a
' property value and image-button states.
Namespace Windows.Forms
    Public Enum VScrollBarOwnerDrawButtonEvent
        Upper
        Lower
        Thumb
        Background
    End Enum

    Public Enum VScrollBarOwnerDrawEvent
        Paint
        MouseDown
        MouseUp
        MouseEnter
        MouseLeave
    End Enum

#Region "ButtonS"
    ''' <summary>
    ''' ButtonCustomEvent and ButtonDrawStyle use Byte as their underlying type, so each value
    ''' occupies one byte when stored or converted.
    ''' </summary>
    Public Enum ButtonCustomEvent As Byte
        ChangeStyle
        Paint
        [Event]
        ChangeBackColor
        ChangeTriggerValue
        ChangeDefaultValue
        ChangeForeColor
    End Enum
    Public Enum ButtonDrawStyle As Byte
        Rectangle
        Circle
        BackColor
        TextColor
        Custom
    End Enum
#Region "OwerDrawnButton"
    Public Enum PropertiesType
        ColorSelect
        ComboBox
        ComboBoxList
        FileDialog
        Image
        NumericUpDown
        TextBox
        Font
    End Enum
    Public Enum PropertiesReceivedFromEvent
        Other
        DefaultSetValue
        InitializeValue
        MouseDown
        MouseUp
        ChangeValue
        DblClickForChengeValue
        DialogClose
        DialogShow
    End Enum
#End Region
    Public Enum ImageButtonStateEvent
        Normal
        Push
    End Enum
#End Region
End Namespace
