' Shows a modal bug-report window for an exception and lets the user expand either a details panel
' with the full diagnostic text or a mail panel that sends that text. ShowDialog must be called
' first: it builds the report, lays out the controls below the message and stores the collapsed
' height in CalcHeight. The Details and Send mail buttons then switch DropDownState and grow or
' shrink the form. Each height change raises Resize, which relabels both buttons from that state.
' Button5 starts an asynchronous send, and SendMailCallback resets the progress controls when it
' finishes.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports braroTo.Windows.Forms
Imports System.Reflection
Imports braroTo.HelperClasses

Namespace Dialogs
Friend Class BugDialogPopup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Collapsed form height set by ShowDialog; both expanded heights are offsets from it.
    ''' </summary>
    Private CalcHeight As Integer
    ''' <summary>
    ''' 0 means collapsed, 1 means details are open and 2 means the mail panel is open; the click
    ''' handlers set it and Resize reads it.
    ''' </summary>
    Private DropDownState As Integer

    ''' <summary>
    ''' Draws the system error icon at a fixed position on every repaint instead of using a picture
    ''' control.
    ''' </summary>
    Private Sub BugDialogPopup_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.DrawIcon(System.Drawing.SystemIcons.Error, 15, 15)
    End Sub

    ''' <summary>
    ''' Runs after each height change made by the click handlers, so the button captions follow
    ''' DropDownState: the button whose panel is open gets character 9650 and the other gets 9660.
    ''' </summary>
    Private Sub BugDialogPopup_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If DropDownState = 0 Then
            Button1.Text = Space(1) + System.Convert.ToChar(9660) + Space(5) + "Details"
            Button4.Text = System.Convert.ToChar(9660) + Space(3) + "Send mail"
        ElseIf DropDownState = 1 Then
            Button1.Text = Space(1) + System.Convert.ToChar(9650) + Space(5) + "Details"
            Button4.Text = System.Convert.ToChar(9660) + Space(3) + "Send mail"
        Else
            Button4.Text = System.Convert.ToChar(9650) + Space(3) + "Send mail"
            Button1.Text = Space(1) + System.Convert.ToChar(9660) + Space(5) + "Details"
        End If
    End Sub

    Private tempError As Exception
    ''' <summary>
    ''' Toggles the details panel; with CalcHeight 169 the form grows to 336 and collapses back to
    ''' 169, while the mail controls are hidden so only TextBox1 shows in the extra space.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If DropDownState <> 1 Then
            DropDownState = 1
            Me.Height = CalcHeight + 167
            TextBox1.Visible = True
            Button5.Visible = False
            Label3.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            Label6.Visible = False
            Label7.Visible = False
            WaitProgress1.Visible = False
        Else
            DropDownState = 0
            Me.Height = CalcHeight
        End If
    End Sub

    ''' <summary>
    ''' Shadows the base ShowDialog, so only this overload fills the report text and layout before
    ''' the form is shown modally.
    ''' </summary>
    Friend Shadows Function ShowDialog(ByVal Message As Exception, ByVal eMailSubject As String, ByVal Title As String) As DialogResult
        tempError = Message
        ' These heights and tops are starting values only; the layout below overwrites them once
        ' the message height is known.
        Me.Height = 152
        If Title IsNot Nothing AndAlso Title <> "" Then
            Me.Text = Title & " - "
        End If
        Me.Text &= "Bug report"

        Label3.Top = 130
        Label5.Top = 130
        Label4.Top = 150
        Label6.Top = 150
        Button5.Top = 170

        Label5.Text = eMailSubject
        Dim strErrorText As String = "> OS_Version: " & Environment.OSVersion.ToString & vbCrLf & vbCrLf
        ' Without the Multiline option, ^ matches only at the string start, so just the first
        ' frame loses its three-space indent; each later newline gets a tab and spaces so frames
        ' line up under the header.
        Dim TempStr As String = Regex.Replace(Message.StackTrace, "^   ", "")
        TempStr = Regex.Replace(TempStr, "\n", vbCrLf & vbTab & Space(4))
        strErrorText += "> Source: " & Message.Source & vbCrLf & vbCrLf & "> StackTrace: " & TempStr & vbCrLf & vbCrLf
        TempStr = Regex.Replace(Environment.StackTrace, "^   ", "")
        TempStr = Regex.Replace(TempStr, "\n", vbCrLf & vbTab & Space(12))
        strErrorText += "> MainStackTrace: " & TempStr & vbCrLf & vbCrLf & StrDup(25, "=") & "  Loaded Assemblyes   " & StrDup(25, "=")
        ' Appends one block per assembly in the current AppDomain with its name, assembly version,
        ' file version read from its Location, and code base.
        For Each ass As [Assembly] In AppDomain.CurrentDomain.GetAssemblies
            strErrorText &= vbCrLf & StrDup(100, "-") & _
                       vbCrLf & "Name: " & ass.GetName().Name & _
                         vbCrLf & "Assembly Version: " & ass.GetName().Version.ToString & _
                       vbCrLf & "Win32 Version: " & FileVersionInfo.GetVersionInfo(ass.Location).FileVersion & _
                         vbCrLf & "CodeBase: " & ass.CodeBase
        Next
        TextBox1.Text = strErrorText
        ' Sizes the message label to the wrapped text height at the label's width plus 22 pixels
        ' of padding, so long messages push the buttons down.
        Label2.Height = Me.CreateGraphics.MeasureString(Message.Message, Label2.Font, Label2.Width).Height + 22
        Label2.Text = Message.Message

        Button1.Top = Label2.Top + Label2.Height + 8
        Button2.Top = Label2.Top + Label2.Height + 8
        Button3.Top = Label2.Top + Label2.Height + 8
        Button4.Top = Label2.Top + Label2.Height + 8

        ' Example: if Label2 ends at 100, the buttons sit at 108, the form and CalcHeight become
        ' 169, TextBox1 starts at 141 and Label3 at 148.
        Me.Height = Button4.Top + 61
        CalcHeight = Me.Height
        TextBox1.Top = Button4.Top + 33

        Label3.Top = Button4.Top + 40
        Label5.Top = Label3.Top
        Label4.Top = Label3.Top + Label3.Height + 2
        Label6.Top = Label4.Top
        Button5.Top = Label6.Top + 20
        Label7.Top = Button5.Top + 2
        WaitProgress1.Top = Label7.Top

        Label1.Text = "An unhandled exception has occurred in your application. If you click Continue, the application will ignore this error and attempt to continue. If you click Quit, the application will be shut down immediately."
        Label6.Text = "bugreports@mail.example"
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Toggles the mail panel; it adds 79 pixels to CalcHeight and hides TextBox1, which shares the
    ''' same area.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If DropDownState <> 2 Then
            DropDownState = 2
            Me.Height = CalcHeight + 79
            TextBox1.Visible = False
            Button5.Visible = True
            Label3.Visible = True
            Label4.Visible = True
            Label5.Visible = True
            Label6.Visible = True
            ' The progress controls reappear only while a send started by Button5 is still
            ' pending.
            If SendMailIsActive Then
                Label7.Visible = True
                WaitProgress1.Visible = True
            End If
        Else
            DropDownState = 0
            Me.Height = CalcHeight
        End If
    End Sub

    ''' <summary>
    ''' True from a Send click until SendMailCallback runs; it also keeps Button5 disabled during
    ''' that time.
    ''' </summary>
    Dim SendMailIsActive As Boolean
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        SendMailIsActive = True
        Button5.Enabled = False
        Label7.Visible = True
        WaitProgress1.Visible = True
        WaitProgress1.Start()
        Dim appName As String = "Bug report(" & Label6.Text & ")"
        Dim TextBoxText As String = "> Message: " & Label2.Text & vbCrLf & vbCrLf & TextBox1.Text
        ' Strips or replaces characters in the body before it goes to SendDebugMail, and turns
        ' each CRLF into a vertical tab.
        TextBoxText = Regex.Replace(TextBoxText, "&", "")
        TextBoxText = Regex.Replace(TextBoxText, "&", "")
        TextBoxText = Regex.Replace(TextBoxText, "=", "+")
        TextBoxText = Regex.Replace(TextBoxText, ";", "")
        TextBoxText = Regex.Replace(TextBoxText, vbCrLf, ControlChars.VerticalTab)
        HelperClasses.Helper.SendMail.SendDebugMail(Label6.Text, Label6.Text, appName, TextBoxText, True, "")
        ' Removing before adding keeps exactly one subscription, even after repeated sends.
        RemoveHandler HelperClasses.Helper.SendMail.Callback, AddressOf SendMailCallback
        AddHandler HelperClasses.Helper.SendMail.Callback, AddressOf SendMailCallback
    End Sub

    ''' <summary>
    ''' Shows a confirmation only on success; in both cases it clears the pending state and
    ''' re-enables sending.
    ''' </summary>
    Private Sub SendMailCallback(ByVal SendSecsess As Boolean)
        If SendSecsess Then
            MsgBox("The report about error is successfully sent." & vbCrLf & "Thank for cooperation!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
        End If

        SendMailIsActive = False
        Label7.Visible = False
        WaitProgress1.Visible = False
        WaitProgress1.Stop()

        Button5.Enabled = True
    End Sub

End Class
End Namespace
