' Wraps a ComboBox's own Items list so that callers add, read and remove typed ComboBoxExItem
' entries. Each entry carries text, a Value that the Add overloads set to a Color or an Image,
' back and fore colors, and a Tag. Every call is forwarded to the wrapped combo's Items, so the
' combo stays the only store. Items made by the collection's Add overloads get the combo
' reference, and their property setters then invalidate it so it repaints. Items built with the
' public constructors carry no combo and do not repaint it when they change.
Imports System.Windows.Forms, System.Drawing.Drawing2D, System.ComponentModel

Namespace Windows.Forms

    Public Class ComboBoxExCollection
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Scratch slot shared by the Add overloads and the indexer; it holds only the last item
        ''' created or read and carries no other meaning.
        ''' </summary>
        Dim CI As ComboBoxExItem
        ''' <summary>
        ''' The combo whose Items list backs this collection, set once by the constructor.
        ''' </summary>
        Dim refCBC As ComboBox

        Sub New(ByVal CBC As ComboBox)
            refCBC = CBC
        End Sub

        'IEnumerable
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return refCBC.Items.GetEnumerator
        End Function

        'ComboBoxExCollection
        Public Function Add(ByVal Text As String, ByVal Color As Color) As ComboBoxExItem
            ' The Friend constructor stores the combo and sets both colors to Transparent, so this
            ' overload only adds Value and Text.
            CI = New ComboBoxExItem(refCBC)
            CI._Value = Color
            CI._Text = Text
            refCBC.Items.Add(CI)
            Return CI
        End Function

        Public Function Add(ByVal Text As String) As ComboBoxExItem
            CI = New ComboBoxExItem(refCBC)
            CI._BackColor = Color.Transparent
            CI._ForeColor = Color.Transparent
            CI._Text = Text
            refCBC.Items.Add(CI)
            Return CI
        End Function

        Public Function Add(ByVal Text As String, ByVal BackColor As Color, ByVal ForeColor As Color) As ComboBoxExItem
            CI = New ComboBoxExItem(refCBC)
            CI._BackColor = BackColor
            CI._ForeColor = ForeColor
            CI._Text = Text
            refCBC.Items.Add(CI)
            Return CI
        End Function

        Public Function Add(ByVal Text As String, ByVal Image As Image) As ComboBoxExItem
            CI = New ComboBoxExItem(refCBC)
            CI._Value = Image
            CI._Text = Text
            refCBC.Items.Add(CI)
            Return CI
        End Function

        Public Function Add(ByVal Text As String, ByVal ImageFilePath As String) As ComboBoxExItem
            CI = New ComboBoxExItem(refCBC)
            ' A missing file does not throw here: the item gets a blank 32 by 32 bitmap, so it
            ' still holds an Image value.
            If System.IO.File.Exists(ImageFilePath) = True Then
                CI._Value = Image.FromFile(ImageFilePath)
            Else
                CI._Value = New Bitmap(32, 32)
            End If
            CI._Text = Text
            refCBC.Items.Add(CI)
            Return CI
        End Function

        ''' <summary>
        ''' A caller-built item is added as is, with no combo reference set here, so later property
        ''' changes on it do not repaint the combo.
        ''' </summary>
        Public Function Add(ByVal Item As ComboBoxExItem) As ComboBoxExItem
            refCBC.Items.Add(Item)
            Return Item
        End Function

        Public Sub AddRange(ByVal Items() As ComboBoxExItem)
            refCBC.Items.AddRange(Items)
        End Sub

        Public Default ReadOnly Property Item(ByVal Index As Integer) As ComboBoxExItem
            Get
                ' -1 is the ComboBox value for no selection, so passing SelectedIndex straight in
                ' returns Nothing instead of throwing; other out-of-range indexes still reach
                ' Items.Item.
                If Index = -1 Then Return Nothing
                ' The assignment converts the stored Object to ComboBoxExItem, so an entry of
                ' another type put into the combo's Items directly fails here with an
                ' InvalidCastException.
                CI = refCBC.Items.Item(Index)
                Return CI
            End Get
        End Property

        ReadOnly Property Count() As Integer

            Get
                Return refCBC.Items.Count
            End Get
        End Property

        Sub RemoveAt(ByVal Index As Integer)
            refCBC.Items.RemoveAt(Index)
        End Sub

        Sub Insert(ByVal Index As Integer, ByVal Item As ComboBoxExItem)
            refCBC.Items.Insert(Index, Item)
        End Sub

        ReadOnly Property IsReadOnly() As Boolean
            Get
                Return False
            End Get
        End Property

        Sub CopyTo(ByVal Item() As ComboBoxExItem, ByVal Index As Integer)
            refCBC.Items.CopyTo(Item, Index)
        End Sub

        Function Contains(ByVal Item As ComboBoxExItem) As Boolean
            Return refCBC.Items.Contains(Item)
        End Function

        Sub Clear()
            refCBC.Items.Clear()
        End Sub

    End Class

    Public Class ComboBoxExItem
        Private refCBC As ComboBox
        Private _Tag As System.Object
        Friend _Text As String
        Friend _Value As Object
        Friend _BackColor As Color
        Friend _ForeColor As Color

        ''' <summary>
        ''' Only this constructor stores the combo, which the property setters need in order to
        ''' invalidate it.
        ''' </summary>
        Friend Sub New(ByVal CBC As ComboBox)
            refCBC = CBC
            _BackColor = Color.Transparent
            _ForeColor = Color.Transparent
        End Sub

        Public Sub New(ByVal Text As String, ByVal Color As Color)
            _Text = Text
            _Value = Color
            _BackColor = Drawing.Color.Transparent
            _ForeColor = Drawing.Color.Transparent
        End Sub

        Public Sub New(ByVal Text As String, ByVal Color As Color, ByVal BackColor As Color, ByVal ForeColor As Color)
            _Text = Text
            _Value = Color
            _BackColor = BackColor
            _ForeColor = ForeColor
        End Sub

        Public Sub New(ByVal Text As String, ByVal Image As Image)
            _Text = Text
            _Value = Image
            _BackColor = Drawing.Color.Transparent
            _ForeColor = Drawing.Color.Transparent
        End Sub

        Public Sub New(ByVal Text As String, ByVal Image As Image, ByVal BackColor As Color, ByVal ForeColor As Color)
            _Text = Text
            _Value = Image
            _BackColor = BackColor
            _ForeColor = ForeColor
        End Sub

        Public Property Text() As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                _Text = value
                ' Invalidate makes the owning combo repaint so the change shows at once; unbound
                ' items skip it.
                If refCBC IsNot Nothing Then refCBC.Invalidate()
            End Set
        End Property

        Public Property Value() As Object
            Get
                Return _Value
            End Get

            Set(ByVal Value As Object)
                _Value = Value
                If refCBC IsNot Nothing Then refCBC.Invalidate()
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return _BackColor
            End Get
            Set(ByVal Value As Color)
                _BackColor = Value
                If refCBC IsNot Nothing Then refCBC.Invalidate()
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return _ForeColor
            End Get
            Set(ByVal Value As Color)
                _ForeColor = Value
                If refCBC IsNot Nothing Then refCBC.Invalidate()
            End Set
        End Property

        Public Property Tag() As System.Object
            Get
                Return _Tag
            End Get
            Set(ByVal Value As System.Object)
                ' Tag is not drawn, so unlike the other setters it does not invalidate the combo.
                _Tag = Value
            End Set
        End Property
    End Class

End Namespace
