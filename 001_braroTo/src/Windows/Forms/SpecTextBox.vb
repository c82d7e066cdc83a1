' Text box that carries its own context menu of edit commands, labelled from the public Lang
' fields and given icons from project resources. The menu is rebuilt from those fields in the
' constructor and by InitCM, so changing a field alone does not relabel it. Each time the menu
' opens, item enablement is recomputed from the current selection, read-only state, undo buffer
' and clipboard, and then OpeningContextMenu is raised with the same cancel arguments.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
Imports System.Windows.Forms.ToolStripItemCollection
Namespace Windows.Forms
Public Class SpecTextBox
  Inherits TextBox
#Region " Deklarationen "
  ''' <summary>
  ''' Assigned as this control's ContextMenuStrip; MenuItems hands out its item collection.
  ''' </summary>
  Public CM As New ContextMenuStrip

  Public LangCancel As String = "Cancel"
  Public LangCopy As String = "Copy"
  Public LangCut As String = "Cut"
  Public LangPaste As String = "Paste"
  Public LangDelete As String = "Delete"
  Public LangSelectAll As String = "SelectAll"
#End Region

#Region " Events "
  Public Event OpeningContextMenu(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
#End Region

#Region " New "
  Sub New()
    MyBase.New()
    AddHandler CM.Opening, AddressOf CM_Opening
    SetDefItems()
    Size = New Drawing.Size(100, 20)
    Me.ContextMenuStrip = CM
  End Sub
#End Region

#Region " Properties "
  Public ReadOnly Property MenuItems() As ToolStripItemCollection
    Get
      Return CM.Items
    End Get
  End Property

#End Region


#Region " Methods "
  Sub InitCM(ByVal Cancel As String, ByVal Copy As String, ByVal Cut As String, ByVal Paste As String, ByVal Delete As String, ByVal SelectAll As String)
    LangCancel = Cancel
    LangCopy = Copy
    LangCut = Cut
    LangPaste = Paste
    LangDelete = Delete
    LangSelectAll = SelectAll
    SetDefItems()
  End Sub

  Private Sub SetDefItems()
    With Me.CM.Items
      ' Clearing first means a rebuild drops any items added through MenuItems and restores the
      ' fixed layout that CM_Opening indexes: 0 undo, 2 cut, 3 copy, 4 paste, 5 delete, 7 select
      ' all, with separators at 1 and 6.
      .Clear()
      .Add(LangCancel, My.Resources.Cancel.ToBitmap, AddressOf CM_Undo)
      .Add("-")
      .Add(LangCut, My.Resources.Cut.ToBitmap, AddressOf CM_Cut)
      .Add(LangCopy, My.Resources.Copy.ToBitmap, AddressOf CM_Copy)
      .Add(LangPaste, My.Resources.Paste.ToBitmap, AddressOf CM_Paste)
      .Add(LangDelete, My.Resources.Delete.ToBitmap, AddressOf CM_Delete)
      .Add("-")
      .Add(LangSelectAll, My.Resources.SelectAll.ToBitmap, AddressOf CM_SelectAll)
    End With
  End Sub

  Private Sub CM_Undo(ByVal sender As Object, ByVal e As System.EventArgs)
    Undo()
  End Sub

  Private Sub CM_Cut(ByVal sender As Object, ByVal e As System.EventArgs)
    Cut()
  End Sub

  Private Sub CM_Copy(ByVal sender As Object, ByVal e As System.EventArgs)
    Copy()
  End Sub

  Private Sub CM_Paste(ByVal sender As Object, ByVal e As System.EventArgs)
    Paste()
  End Sub

  Private Sub CM_Delete(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Replacing the selection with an empty string removes the selected text; with nothing
    ' selected the text stays unchanged.
    SelectedText = ""
  End Sub

  Private Sub CM_SelectAll(ByVal sender As Object, ByVal e As System.EventArgs)
    SelectAll()
  End Sub

  Private Sub CM_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    Me.Select()
    With CM.Items
      .Item(0).Enabled = CanUndo
      .Item(2).Enabled = (Len(SelectedText) > 0 AndAlso Not [ReadOnly])
      .Item(3).Enabled = Len(SelectedText) > 0
      .Item(4).Enabled = (Clipboard.ContainsText AndAlso Not [ReadOnly])
      .Item(5).Enabled = (Len(SelectedText) > 0 AndAlso Not [ReadOnly])
      ' Disabled when everything is already selected, e.g. text "abc" with SelectionLength 3; an
      ' empty box gives 0 = 0 and is disabled too.
      .Item(7).Enabled = SelectionLength <> Len(Text)
    End With
    RaiseEvent OpeningContextMenu(Me, e)
  End Sub

#End Region
End Class
End Namespace
