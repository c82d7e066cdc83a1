' Holds the text, colors, image, tag and index of one entry drawn by a ListView, and the setters
' of visible data call Invalidate on that list so it repaints. Selection is not stored per item.
' One shared index serves every instance, and an item reports itself selected when its own index
' matches that shared index. New items get black text on white unless colors are passed in.
Imports System.Windows
Imports System.Windows.Forms
Imports System.Drawing
Namespace Windows.Forms
Public Class ListViewExItem
  ''' <summary>
  ''' List repainted by the setters; only the Friend constructor assigns it.
  ''' </summary>
  Dim refLV As ListView
  Dim _Tag As Object
  Friend _Text As String
  Friend _BackColor As Color
  Friend _ForeColor As Color
  Friend _Color As Color
  Friend _Image As Image
  Friend _Index As Integer
  ''' <summary>
  ''' Shared by all instances in all lists, so only one index value counts as selected at a time,
  ''' and setting Selected on any item overwrites it.
  ''' </summary>
  Friend Shared _SelectedIndex As Integer


  Friend Sub New(ByVal LV As ListView)
    refLV = LV
    _BackColor = Color.White
    _ForeColor = Color.Black
  End Sub

  Public Sub New(ByVal Text As String, ByVal Color As Color)
    _Text = Text
    _Color = Color
    _BackColor = Color.White
    _ForeColor = Color.Black
  End Sub

  Public Sub New(ByVal Text As String, ByVal Color As Color, ByVal BackColor As Color, ByVal ForeColor As Color)
    _Text = Text
    _Color = Color
    _BackColor = BackColor
    _ForeColor = ForeColor
  End Sub


  Public Sub New(ByVal Text As String, ByVal Image As Image)
    _Text = Text
    _Image = Image
    _BackColor = Color.White
    _ForeColor = Color.Black
  End Sub

  Public Sub New(ByVal Text As String, ByVal Image As Image, ByVal BackColor As Color, ByVal ForeColor As Color)
    _Text = Text
    _Image = Image
    _BackColor = BackColor
    _ForeColor = ForeColor
  End Sub


  Public Property Text() As String
    Get
      Return _Text
    End Get
    Set(ByVal Value As String)
      _Text = Value
      refLV.Invalidate()
    End Set
  End Property

  Public Property Color() As Color
    Get
      Return _Color
    End Get
    Set(ByVal Value As Color)
      _Color = Value
      refLV.Invalidate()
    End Set
  End Property


  Public Property BackColor() As Color
    Get
      Return _BackColor
    End Get
    Set(ByVal Value As Color)
      _BackColor = Value
      refLV.Invalidate()
    End Set
  End Property

  Public Property ForeColor() As Color
    Get
      Return _ForeColor
    End Get
    Set(ByVal Value As Color)
      _ForeColor = Value
      refLV.Invalidate()
    End Set
  End Property

  Public Property Tag() As Object
    Get
      Return _Tag
    End Get
    Set(ByVal Value As Object)
      _Tag = Value
    End Set
  End Property

  Public Property Image() As Image
    Get
      Return _Image
    End Get
    Set(ByVal Value As Image)
      _Image = Value
      refLV.Invalidate()
    End Set
  End Property

  Public Property Selected() As Boolean
    Get
      ' With a shared index of 3, every item whose Index is 3 returns True, so two items given the
      ' same Index would both report selected.
      Return _SelectedIndex = _Index
    End Get
    Set(ByVal Value As Boolean)
      _SelectedIndex = _Index
      refLV.Invalidate()
    End Set
  End Property

  Public Property Index() As Integer
    Get
      Return _Index
    End Get
    Set(ByVal Value As Integer)
      ' Stored only; the list is not invalidated, and the selection comparison uses the new value
      ' from the next read on.
      _Index = Value
    End Set
  End Property
End Class
End Namespace
