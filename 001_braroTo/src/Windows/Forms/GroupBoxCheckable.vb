' Turns a group box into one whose caption carries a check box or a radio button, whose state can
' enable or disable the other child controls. AllowCheckedType creates the chosen caption control,
' drops the other kind and restyles it from the box's font, colors, text and Enabled. It runs from
' the constructor, the CheckedType setter and every resize, font, enabled, back color or text
' change. The caption control's CheckedChanged passes through AutoDisableElements and is raised
' again as this control's CheckedChanged. In radio mode, RadioButtonChecked unchecks checked
' siblings in the parent, and OnPaint draws the frame and a space-padded caption.
Imports System.ComponentModel
Imports System.Security.Permissions

Namespace Windows.Forms
    <DefaultEvent("CheckedChanged")> _
    Public Class GroupBoxCheckable : Inherits System.Windows.Forms.GroupBox
#Region " Реализация своих событий "
        ''' <summary>
        ''' Raised after AutoDisableElements has already updated the children, so handlers see them
        ''' in their new enabled state.
        ''' </summary>
        Public Event CheckedChanged As System.EventHandler
        ''' <summary>
        ''' Raised at the start of OnPaint in place of the base Paint event; handlers attached
        ''' through a GroupBoxCheckable reference bind to this declaration.
        ''' </summary>
        Public Shadows Event Paint As System.Windows.Forms.PaintEventHandler

        ''' <summary>
        ''' These members shadow the base events and are hidden from the property grid and from code
        ''' completion.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event Click As System.EventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event DoubleClick As System.EventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event KeyUp As System.Windows.Forms.KeyEventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event KeyDown As System.Windows.Forms.KeyEventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event KeuPress As System.Windows.Forms.KeyEventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event MouseEnter As System.EventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event MouseLeave As System.EventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event MouseDown As System.Windows.Forms.MouseEventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event MouseUp As System.Windows.Forms.MouseEventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event MouseHover As System.EventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event MouseWheel As System.Windows.Forms.MouseEventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event TabStopChanged As System.EventHandler
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Event MouseMove As System.Windows.Forms.MouseEventHandler

#End Region
        ''' <summary>
        ''' After AllowCheckedType, exactly one of these two fields is set, matching CheckedType,
        ''' and Checked reads whichever one that is.
        ''' </summary>
        Private CheckBox As System.Windows.Forms.CheckBox
        Private RadioButton As System.Windows.Forms.RadioButton
        ''' <summary>
        ''' Setting Width and Height afterwards fires Resize, which runs AllowCheckedType again on
        ''' the control just created.
        ''' </summary>
        Public Sub New()
            AllowCheckedType()
            Me.Width = 200
            Me.Height = 100
        End Sub

#Region "Обработка событий обновления сontrols "
        Private Sub CheckableGroupBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
            AllowCheckedType()
        End Sub
        Private Sub CheckableGroupBox_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
            AllowCheckedType()
        End Sub
        Private Sub CheckableGroupBox_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
            AllowCheckedType()
        End Sub
        Private Sub CheckableGroupBox_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
            AllowCheckedType()
        End Sub
        Private Sub GroupBoxCheckable_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
            AllowCheckedType()
        End Sub

#End Region

        ''' <summary>
        ''' In radio mode, setting True also runs RadioButtonChecked to uncheck other checked
        ''' radio-style siblings. Changing the inner control's state fires CheckedChanged through
        ''' CheckType_CheckedChanged.
        ''' </summary>
        <System.ComponentModel.DefaultValue(False)> _
        Public Property Checked() As Boolean
            Get
                If CheckedType = CheckedTypeEnum.CheckBox Then
                    Return CheckBox.Checked
                Else
                    Return RadioButton.Checked
                End If
            End Get
            Set(ByVal Value As Boolean)
                If CheckedType = CheckedTypeEnum.CheckBox Then
                    CheckBox.Checked = Value
                Else
                    RadioButton.Checked = Value
                    RadioButtonChecked()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Used both for the caption text in OnPaint and as the glyph's ForeColor; the setter only
        ''' repaints, so the glyph picks up the new color on the next AllowCheckedType.
        ''' </summary>
        Private _CaptionColor As Color = SystemColors.ActiveCaption
        <System.ComponentModel.DefaultValue(GetType(Color), "ActiveCaption")> _
        Public Property CaptionColor() As Color
            Get
                Return _CaptionColor
            End Get
            Set(ByVal Value As Color)
                _CaptionColor = Value
                Me.Invalidate()
            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Advanced), [Browsable](False)> _
        Public Overloads Property AllowDrop() As Boolean
            Get

            End Get
            Set(ByVal Value As Boolean)

            End Set
        End Property

        Private Sub CheckType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            AutoDisableElements()
            RaiseEvent CheckedChanged(Me, e)
        End Sub
        ''' <summary>
        ''' While True, RadioButtonChecked does nothing, so the uncheck done in RadioButtonUpdate
        ''' cannot start another sweep of siblings.
        ''' </summary>
        Private IgnoreCheckedChanged As Boolean
        ''' <summary>
        ''' Needs Parent to be set. Siblings are matched by exact type name, so subclasses with
        ''' other names are skipped, and by Name, so a sibling sharing this box's Name is left
        ''' alone. Plain radio buttons are unchecked directly, while the other two kinds clear
        ''' themselves through RadioButtonUpdate.
        ''' </summary>
        Private Sub RadioButtonChecked()
            If CheckedType = CheckedTypeEnum.RadioButton AndAlso IgnoreCheckedChanged = False AndAlso Checked Then
                For Each ctrl As Control In Parent.Controls
                    Select Case ctrl.GetType.Name
                        Case "GroupBoxCheckable"
                            Dim GBC As GroupBoxCheckable = ctrl
                            If GBC.Name <> Name AndAlso GBC.CheckedType = CheckedTypeEnum.RadioButton AndAlso GBC.Checked Then
                                GBC.RadioButtonUpdate()
                            End If
                        Case "RadioButton"
                            Dim RB As RadioButton = ctrl
                            If RB.Name <> Name AndAlso RB.Checked Then
                                RB.Checked = False
                            End If
                        Case "RadioButtonEx"
                            Dim RB As RadioButtonEx = ctrl
                            If RB.Name <> Name AndAlso RB.Checked Then
                                RB.RadioButtonUpdate()
                            End If
                    End Select
                Next
            End If
        End Sub

        Public Enum CheckedTypeEnum
            CheckBox
            RadioButton
        End Enum
        Private _CheckedType As CheckedTypeEnum = CheckedTypeEnum.CheckBox
        <System.ComponentModel.DefaultValue(GetType(CheckedTypeEnum), "CheckBox")> _
        Public Property CheckedType() As CheckedTypeEnum
            Get
                Return _CheckedType
            End Get
            Set(ByVal Value As CheckedTypeEnum)
                _CheckedType = Value
                AllowCheckedType()
            End Set
        End Property

        ''' <summary>
        ''' Can run many times: it creates the control only when its field is Nothing and otherwise
        ''' just restyles it, then disposes the other kind if one exists.
        ''' </summary>
        Private Sub AllowCheckedType() 'Создание или разрушение CheckBox
            If _CheckedType = CheckedTypeEnum.CheckBox Then
                If CheckBox Is Nothing Then
                    CheckBox = New System.Windows.Forms.CheckBox
                    AddHandler CheckBox.CheckedChanged, AddressOf CheckType_CheckedChanged
                    Controls.Add(CheckBox)
                End If
                With CheckBox
                    .Left = 10
                    .Top = 0
                    ' Height follows the measured caption text plus one pixel, or a fixed 13 for
                    ' empty text. The width stays 13, so only the glyph shows and OnPaint draws
                    ' the text.
                    If Text = "" Then
                        .Height = 13
                    Else
                        .Height = Size.Ceiling(TextRenderer.MeasureText(Text, Font, New Size(1000, Height))).Height + 1
                    End If

                    .Font = Font
                    .Width = 13
                    .ForeColor = _CaptionColor
                    .BackColor = BackColor
                    .Enabled = Enabled
                    ' This fixed name marks the caption control so AutoDisableElements does not
                    ' disable it along with the content.
                    .Name = "FF3320D6-BFAB-4c6e-8E6B-364E42C4D93A"
                End With
                If Not RadioButton Is Nothing Then
                    RadioButton.Dispose()
                    RadioButton = Nothing
                End If
            Else
                If RadioButton Is Nothing Then
                    RadioButton = New RadioButton
                    AddHandler RadioButton.CheckedChanged, AddressOf CheckType_CheckedChanged
                    AddHandler RadioButton.MouseUp, AddressOf RadioButton_MouseUp
                    Controls.Add(RadioButton)
                End If
                With RadioButton
                    .Left = 10
                    ' The radio glyph sits one pixel higher and is two pixels taller and five
                    ' wider than the check box version.
                    .Top = -1
                    If Text = "" Then
                        .Height = 15
                    Else
                        .Height = Size.Ceiling(TextRenderer.MeasureText(Text, Font, New Size(1000, Height))).Height + 2
                    End If

                    .Font = Font
                    .Width = 18
                    .ForeColor = _CaptionColor
                    .BackColor = BackColor
                    .Enabled = Enabled
                    .Name = "FF3320D6-BFAB-4c6e-8E6B-364E42C4D93A"
                End With
                If Not CheckBox Is Nothing Then
                    CheckBox.Dispose()
                    CheckBox = Nothing
                End If
            End If
            AutoDisableElements()
        End Sub

        ''' <summary>
        ''' Base OnPaint is not called, so the frame and caption come only from GroupBoxRenderer
        ''' here.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            RaiseEvent Paint(Me, e) 'Вызываем событие 

            Dim SP As String
            ' Padding goes by rounded point size: 8.25 pt rounds to 8 and gets seven leading
            ' spaces, while sizes not listed, such as 15, get no padding.
            Select Case Convert.ToInt32(Font.Size)
                Case 8, 9, 10 : SP = Space(7)
                Case 11, 12, 13, 14 : SP = Space(5)
                Case 16, 17, 18, 19, 20 : SP = Space(3)
                Case 22, 23, 24, 25, 26, 27, 28 : SP = Space(2)
                Case 36, 37, 38, 39, 40, 41, 42, 43, 44, 45, 46, 47, 48 : SP = Space(1)
                Case Else : SP = ""
            End Select

            If Enabled Then
                GroupBoxRenderer.DrawGroupBox(e.Graphics, ClientRectangle, SP & Text, Font, _CaptionColor, System.Windows.Forms.VisualStyles.GroupBoxState.Normal)
            Else
                GroupBoxRenderer.DrawGroupBox(e.Graphics, ClientRectangle, SP & Text, Font, _CaptionColor, System.Windows.Forms.VisualStyles.GroupBoxState.Disabled)
            End If
        End Sub


        ''' <summary>
        ''' Runs the sibling sweep on click, because a RadioButton inside this box is not grouped
        ''' with radio buttons placed in the parent.
        ''' </summary>
        Private Sub RadioButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            RadioButtonChecked()
        End Sub

        ''' <summary>
        ''' Called by sibling boxes to clear this one; in check box mode it does nothing.
        ''' </summary>
        Friend Sub RadioButtonUpdate()
            If CheckedType = CheckedTypeEnum.RadioButton Then
                IgnoreCheckedChanged = True

                RadioButton.Checked = False

                IgnoreCheckedChanged = False
            End If
        End Sub

        ''' <summary>
        ''' When False, AutoDisableElements does nothing, so turning it off leaves the children in
        ''' whatever Enabled state they last had.
        ''' </summary>
        Private _AutoDisableByChecked As Boolean
        <System.ComponentModel.DefaultValue(False)> _
        Public Property AutoDisableByChecked() As Boolean
            Get
                Return _AutoDisableByChecked
            End Get

            Set(ByVal Value As Boolean)
                _AutoDisableByChecked = Value

                AutoDisableElements()
            End Set
        End Property

        ''' <summary>
        ''' Sets every child except the caption control to the current Checked value; runs after
        ''' each check change, each restyle and each change of AutoDisableByChecked.
        ''' </summary>
        Private Sub AutoDisableElements()
            If _AutoDisableByChecked Then
                For Each ctrl As Control In Me.Controls
                    If Not ctrl Is Nothing AndAlso ctrl.Name <> "FF3320D6-BFAB-4c6e-8E6B-364E42C4D93A" Then ctrl.Enabled = Checked
                Next
            End If
        End Sub
    End Class
End Namespace
