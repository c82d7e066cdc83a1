' Holds the data for one row of a Properties list: its label, editor kind, current and default
' value, numeric bounds, choice list, file name and tag. Each typed constructor picks the editor
' kind from the value's type and passes it to PropertiesNewItem. For example, Boolean gives
' ComboBox, Integer with a string array gives ComboBoxList, String gives TextBox, and Integer with
' bounds gives NumericUpDown. The owner reference and row index are not set here.
' PropertiesItemsCollection's indexer writes them, and EnsureVisible and Selected depend on them.
Namespace Windows.Forms
Public Class PropertiesItem

#Region "Declarations"

    Private _Text As String
    Private _Type As Properties.TypeEnum
    Private _MaxValue As Integer
    Private _MinValue As Integer
    Private _Value As Object
    Private _DefaultValue As Object
    Private _Tag As Object
    Private _ListItems() As String
    Private _FileName As String

    ''' <summary>
    ''' Back-reference and row position, written by PropertiesItemsCollection.Item each time the
    ''' item is read through it. An item built with New and never read back through that indexer
    ''' keeps Nothing and 0 here.
    ''' </summary>
    Friend refProperties As Properties
    Friend _Index As Integer

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Leaves every field at its default, for callers that fill the item through its properties one
    ''' by one, as PropertiesItemsCollection.PropertiesAdd does.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal Text As String, ByVal Value As Boolean, Optional ByVal DefaultValue As Boolean = False)
        PropertiesNewItem(Text, Properties.TypeEnum.ComboBox, Value, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub New(ByVal Text As String, ByVal SelectedIndex As Integer, ByVal ListItems As String(), Optional ByVal DefaultValue As Integer = 0)
        PropertiesNewItem(Text, Properties.TypeEnum.ComboBoxList, SelectedIndex, ListItems, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub New(ByVal Text As String, ByVal Value As String, Optional ByVal DefaultValue As String = Nothing)
        PropertiesNewItem(Text, Properties.TypeEnum.TextBox, Value, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub New(ByVal Text As String, ByVal Value As Integer, ByVal Minimum As Integer, ByVal Maximum As Integer, Optional ByVal DefaultValue As Integer = 0)
        PropertiesNewItem(Text, Properties.TypeEnum.NumericUpDown, Value, Nothing, Minimum, Maximum, DefaultValue)
    End Sub

    Public Sub New(ByVal Text As String, ByVal Image As Image, Optional ByVal DefaultValue As Image = Nothing)
        PropertiesNewItem(Text, Properties.TypeEnum.Image, Image, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    ''' <summary>
    ''' Unlike the other typed overloads, the default colour is required here.
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal Color As System.Drawing.Color, ByVal DefaultValue As System.Drawing.Color)
        PropertiesNewItem(Text, Properties.TypeEnum.ColorSelect, Color, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub New(ByVal Text As String, ByVal Font As System.Drawing.Font, Optional ByVal DefaultValue As Font = Nothing)
        PropertiesNewItem(Text, Properties.TypeEnum.Font, Font, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    ''' <summary>
    ''' General form for any TypeEnum. Minimum and Maximum fall back to 0 and ListItems to Nothing
    ''' when the chosen kind does not use them.
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal Value As Object, ByVal TypeValue As Properties.TypeEnum, Optional ByVal ListItems As String() = Nothing, Optional ByVal Minimum As Integer = 0, Optional ByVal Maximum As Integer = 0, Optional ByVal DefaultValue As Object = Nothing)
        PropertiesNewItem(Text, TypeValue, Value, ListItems, Minimum, Maximum, DefaultValue)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Delegates to the owning Properties object with this row's index, so the item must first have
    ''' been read through the collection indexer to have refProperties set.
    ''' </summary>
    Public Sub EnsureVisible()
        refProperties.EnsureVisible(_Index)
    End Sub

    ''' <summary>
    ''' Shared body of every constructor. MinValue and MaxValue declared Optional with Nothing
    ''' become 0 as Integers, which is what the non-numeric overloads end up storing. _FileName and
    ''' _Tag are left untouched.
    ''' </summary>
    Private Sub PropertiesNewItem(ByVal Text As String, ByVal Type As Properties.TypeEnum, ByVal Value As Object, Optional ByVal ListItems As String() = Nothing, Optional ByVal MinValue As Integer = Nothing, Optional ByVal MaxValue As Integer = Nothing, Optional ByVal DefaultValue As Object = Nothing)
        _Text = Text
        _Type = Type
        _ListItems = ListItems
        _Value = Value
        _MaxValue = MaxValue
        _MinValue = MinValue
        _DefaultValue = DefaultValue
    End Sub

#End Region

#Region "Properties"

    Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property

    Property Type() As Properties.TypeEnum
        Get
            Return _Type
        End Get
        Set(ByVal Value As Properties.TypeEnum)
            _Type = Value
        End Set
    End Property

    Property MaxValue() As Integer
        Get
            Return _MaxValue
        End Get
        Set(ByVal Value As Integer)
            _MaxValue = Value
        End Set
    End Property

    Property MinValue() As Integer
        Get
            Return _MinValue
        End Get
        Set(ByVal Value As Integer)
            _MinValue = Value
        End Set
    End Property

    Property Value() As Object
        Get
            Return _Value
        End Get
        Set(ByVal Value As Object)
            _Value = Value
        End Set
    End Property

    Property ListItems() As String()
        Get
            Return _ListItems
        End Get
        Set(ByVal Value As String())
            _ListItems = Value
        End Set
    End Property

    Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property

    Property DefaultValue() As Object
        Get
            Return _DefaultValue
        End Get
        Set(ByVal Value As Object)
            _DefaultValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The position last stamped by the collection indexer. It does not follow later inserts or
    ''' removals until the item is fetched through the indexer again.
    ''' </summary>
    Public ReadOnly Property Index() As Integer
        Get
            Return _Index
        End Get
    End Property

    ''' <summary>
    ''' True when the owner's cursor row equals this item's index. Otherwise the getter falls
    ''' through and returns False, the Boolean default. Assigning False does nothing, so the
    ''' selection moves only by selecting some row.
    ''' </summary>
    Property Selected() As Boolean
        Get
            If refProperties._CursorIndex = _Index Then Return True
        End Get
        Set(ByVal value As Boolean)
            If value Then
                refProperties.SelectItem(_Index)
            End If
        End Set
    End Property

    Property Tag As Object
        Get
            Return _Tag
        End Get
        Set(ByVal value As Object)
            _Tag = value
        End Set
    End Property

#End Region

End Class
End Namespace
