' Declares rotation, draw-style and border-style enumerations and BaseControlBorderStyle, a
' settings object for a control's border. Each property setter except LinerGradientDraw's stores
' its value and raises Change. Width also raises ChangeWidth, so an owning control in the same
' assembly that handles these events can redraw or re-layout. The constructor sets the starting
' colors, flags, width and style, and relays Change from the nested gradient settings object.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports braroTo.ColorsConvert
Imports braroTo.Soft

Namespace Windows.Forms

#Region "ENUMs"
    Public Enum Rotate
        NoRotate
        GoOnTo_90
        GoOnTo_180
        GoOnTo_270
    End Enum
    ''' <summary>
    ''' Same values as Rotate, plus GoOnTo_Castom as value 4.
    ''' </summary>
    Public Enum CustomRotate
        NoRotate
        GoOnTo_90
        GoOnTo_180
        GoOnTo_270
        GoOnTo_Castom
    End Enum
    Public Enum DrawStyle ' DrawMode
        Normal
        OwnerDraw
    End Enum
#End Region

End Namespace
Namespace Windows.Forms
#Region "Enums"

    ''' <summary>
    ''' Byte-backed and numbered by position, so Flat is 10 and Custom is 14; the DefaultValue on
    ''' Style refers to Flat by name.
    ''' </summary>
    Public Enum BorderStyle As Byte
        A
        B
        C
        D
        E
        F
        G
        H
        I
        J
        Flat
        L
        M
        N
        Custom
    End Enum

    Public Enum BorderStyleStandart
        None
        FixedSingle
        Fixed3D
    End Enum
#End Region

    Public Class BaseControlBorderStyle
        ''' <summary>
        ''' These are Friend events, so only code in the same assembly can handle them. Change fires
        ''' from the setters and when the gradient object raises its own Change; ChangeWidth fires
        ''' only when Width is set.
        ''' </summary>
        Friend Event Change As EventHandler
        Friend Event ChangeWidth As EventHandler

#Region "Private"
        Private _Color As Color
        Private _ByFocusColor As Color
        Private _UnderCursorColor As Color
        Private _DisabledColor As Color
        Private _Enabled As Boolean
        Private _ColorBorderEnabled As Boolean
        Private _ForceShowBorderByFocus As Boolean
        Private _NotChangeByClick As Boolean
        Private _ForceShowBorderUnderCursor As Boolean
        Private _Width As Integer
        Private _Texture As Image
#End Region
        Public Sub New()
#Region "Set Default Options"
            _Color = System.Drawing.Color.Black
            _ByFocusColor = System.Drawing.Color.DodgerBlue
            _UnderCursorColor = System.Drawing.Color.Magenta
            _Enabled = True
            _ColorBorderEnabled = True
            _Width = 1
            _DisabledColor = System.Drawing.Color.Gray
            _Style = BorderStyle.Flat
#End Region
            ' Field initializers run before the constructor body, so _BorderLinerGradient already
            ' exists here, and its Change is relayed as this object's Change.
            AddHandler _BorderLinerGradient.Change, AddressOf ChangeInLinerGradientDraw
        End Sub
#Region "Raise Events"
        Private Sub ChangeInLinerGradientDraw(sender As Object, e As EventArgs)
            RaiseChange()
        End Sub
#End Region
#Region "Pubic Properties"
        Private _BorderLinerGradient As New BaseControlLinerGradient
        ''' <summary>
        ''' DesignerSerializationVisibility.Content makes the designer serialize the nested object's
        ''' properties rather than the reference itself; AllConverter is the type converter used for
        ''' it.
        ''' </summary>
        <TypeConverter(GetType(AllConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Property LinerGradientDraw As BaseControlLinerGradient
            Get
                Return _BorderLinerGradient
            End Get
            Set(ByVal value As BaseControlLinerGradient)
                _BorderLinerGradient = value
            End Set
        End Property
        Private _Style As BorderStyle
        ''' <summary>
        ''' DefaultValue only tells the designer which value to leave unserialized and show as not
        ''' changed; the starting value is set in the constructor, and the two must be kept equal.
        ''' </summary>
        <DefaultValue(GetType(BorderStyle), "Flat")>
        Public Overloads Property Style As BorderStyle
            Get
                Return _Style
            End Get
            Set(ByVal value As BorderStyle)
                _Style = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(GetType(Color), "Gray")>
        Public Overloads Property DisabledColor As Color
            Get
                Return _DisabledColor
            End Get
            Set(ByVal value As Color)
                _DisabledColor = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(GetType(Image), "")>
        Public Overloads Property Texture As Image
            Get
                Return _Texture
            End Get
            Set(ByVal value As Image)
                _Texture = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(False)>
        Public Overloads Property NotChangeByClick As Boolean
            Get
                Return _NotChangeByClick
            End Get
            Set(ByVal value As Boolean)
                _NotChangeByClick = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(GetType(Color), "Black")>
        Public Overloads Property Color As Color
            Get
                Return _Color
            End Get
            Set(ByVal value As Color)
                _Color = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(GetType(Color), "DodgerBlue")>
        Public Overloads Property ByFocusColor As Color
            Get
                Return _ByFocusColor
            End Get
            Set(ByVal value As Color)
                _ByFocusColor = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(GetType(Color), "Magenta")>
        Public Overloads Property UnderCursorColor As Color
            Get
                Return _UnderCursorColor
            End Get
            Set(ByVal value As Color)
                _UnderCursorColor = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(True)>
        Public Overloads Property ColorBorderEnabled As Boolean
            Get
                Return _ColorBorderEnabled
            End Get
            Set(ByVal value As Boolean)
                _ColorBorderEnabled = value
                RaiseChange()
            End Set
        End Property

        <DefaultValue(False)>
        Public Overloads Property ForceShowBorderByFocus As Boolean
            Get
                Return _ForceShowBorderByFocus
            End Get
            Set(ByVal value As Boolean)
                _ForceShowBorderByFocus = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(False)>
        Public Overloads Property ForceShowBorderUnderCursor As Boolean
            Get
                Return _ForceShowBorderUnderCursor
            End Get
            Set(ByVal value As Boolean)
                _ForceShowBorderUnderCursor = value
                RaiseChange()
            End Set
        End Property
        <DefaultValue(1)>
        Public Overloads Property Width As Integer
            Get
                Return _Width
            End Get
            Set(ByVal value As Integer)
                ' Change is raised before ChangeWidth, so a ChangeWidth handler runs after Change
                ' handlers have already seen the new width. The value is stored as given, with no
                ' range check on zero or negative widths.
                _Width = value
                RaiseChange()
                RaiseEvent ChangeWidth(Me, Nothing)
            End Set
        End Property
        <DefaultValue(True)>
        Public Overloads Property Enabled() As Boolean
            Get
                Return _Enabled
            End Get
            Set(ByVal value As Boolean)
                _Enabled = value
                RaiseChange()
            End Set
        End Property

#End Region
#Region "Peivate and Protected functions"

        ''' <summary>
        ''' A new EventArgs is created on each call; RaiseEvent does nothing when no handler is
        ''' attached.
        ''' </summary>
        Private Sub RaiseChange()
            RaiseEvent Change(Me, New EventArgs())
        End Sub
#End Region
    End Class

End Namespace
