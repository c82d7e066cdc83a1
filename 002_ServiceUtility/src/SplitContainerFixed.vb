Option Explicit On

'cette classe permet de corriger l'erreur liée au redimensionnement de la fenetre. 
'Pour réparer cette erreur il suffit de re-déclarer la variable de comportement et 
'de changer son modificateur.
'il faut egalement creer une autre variable pour stocker la valeur de la variable 
'de comportement.


'cette erreur intervient uniquement après l'affichage de deux composant de splitContainer1
'(c à d que la taille du splitContainer1 a été modifié en cours d'execution)

''' <summary>
''' Keeps the divider at a stored position when the container is resized.
''' </summary>
Public Class SplitContainerFixed
    Inherits SplitContainer
    Private SplitterPosition As Integer
    Private IsShown As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Overloads hides the base property, so code holding a SplitContainer reference reaches the
    ''' base one instead. Before the first paint and without focus, the value is only stored and
    ''' applied on the next Resize.
    ''' </summary>
    Public Overloads Property SplitterDistance() As Integer
        Get
            Return SplitterPosition
        End Get
        Set(ByVal Value As Integer)
            SplitterPosition = Value
            If Me.ContainsFocus OrElse IsShown Then
                MyBase.SplitterDistance = SplitterPosition
            End If
        End Set
    End Property

    Private Sub SplitContainerFixed_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        IsShown = True
    End Sub

    Private Sub SplitContainerFX_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The stored distance is reapplied on every resize.
        MyBase.SplitterDistance = SplitterPosition
    End Sub

    Private Sub SplitContainerFX_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Me.SplitterMoved
        ' Divider moves made before display are not recorded.
        If Me.ContainsFocus OrElse IsShown Then
            SplitterPosition = MyBase.SplitterDistance
        End If
    End Sub

End Class
