' Defines the argument objects handed to handlers of Properties events: one for renaming a row's
' label and one for a row's button press. Fields are Friend so code in this assembly can fill them
' directly. Handlers read them through properties and answer back through Cancel,
' CancelUsingDialogValue and the writable dialog properties.
Namespace Windows.Forms
Public Class PropertiesLabelEditEvent

    Friend _LabelOldName As String
    Friend _LabelNewName As String
    Friend _Index As Integer
    Friend _Cancel As Boolean

    Public ReadOnly Property LabelOldName() As String
        Get
            Return _LabelOldName
        End Get
    End Property

    Public ReadOnly Property LabelNewName() As String
        Get
            Return _LabelNewName
        End Get
    End Property

    Public ReadOnly Property Index() As Integer
        Get
            Return _Index
        End Get
    End Property

    ''' <summary>
    ''' Write-only, so a handler can request cancellation but not read it back. The answer stays in
    ''' the Friend _Cancel field for assembly code to read.
    ''' </summary>
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal value As Boolean)
            _Cancel = value
        End Set
    End Property

End Class

Public Class PropertiesButtonEvent

    Friend _Index As Integer
    Friend _RefPropertiesItem As PropertiesItem
    Friend _RefColorDialog As System.Windows.Forms.ColorDialog
    Friend _RefFontDialog As System.Windows.Forms.FontDialog
    Friend _RefImageDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Identifies which path raised the event, set by the raising code and exposed read-only below.
    ''' </summary>
    Friend _ReceivedFromEvent As Properties.ReceivedFromEventEnum
    Friend _CancelUsingDialogValue As Boolean

    Public ReadOnly Property Index() As Integer
        Get
            Return _Index
        End Get
    End Property

    Public ReadOnly Property SelectedItem() As PropertiesItem
        Get
            Return _RefPropertiesItem
        End Get
    End Property

    ''' <summary>
    ''' Writable, unlike Index and SelectedItem, so a handler can replace the dialog object the
    ''' event carries. The same holds for FontDialog and ImageDialog.
    ''' </summary>
    Public Property ColorDialog() As System.Windows.Forms.ColorDialog
        Get
            Return _RefColorDialog
        End Get
        Set(ByVal value As System.Windows.Forms.ColorDialog)
            _RefColorDialog = value
        End Set
    End Property

    Public Property FontDialog() As System.Windows.Forms.FontDialog
        Get
            Return _RefFontDialog
        End Get
        Set(ByVal value As System.Windows.Forms.FontDialog)
            _RefFontDialog = value
        End Set
    End Property

    Public Property ImageDialog() As System.Windows.Forms.OpenFileDialog
        Get
            Return _RefImageDialog
        End Get
        Set(ByVal value As System.Windows.Forms.OpenFileDialog)
            _RefImageDialog = value
        End Set
    End Property

    Public ReadOnly Property ReceivedFromEvent() As Properties.ReceivedFromEventEnum
        Get
            Return _ReceivedFromEvent
        End Get
    End Property

    ''' <summary>
    ''' Flag for the handler to set. The event object only stores it, and it starts False.
    ''' </summary>
    Public Property CancelUsingDialogValue() As Boolean
        Get
            Return _CancelUsingDialogValue
        End Get
        Set(ByVal value As Boolean)
            _CancelUsingDialogValue = value
        End Set
    End Property

End Class
End Namespace
