' Builds the whole About window in code, with fixed pixel bounds on a 380 by 400 client area
' rather than a designer layout. The constructor stacks the heading, the text block, the credits
' box, the two links and the OK button from top to bottom. The two link handlers then pass the
' link texts to the shell.
Imports System.Windows.Forms
Imports System.Drawing

Namespace Dialogs
''' <summary>
''' Modeless About window: the title, the programme's texts with the author, version and build
''' date, the credits, and the mail address and web site as links.
''' </summary>
Public Class About
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to the link labels as soon as the
    ''' constructor assigns them.
    ''' </summary>
    Private WithEvents MailLink As LinkLabel
    Private WithEvents SiteLink As LinkLabel

    Public Sub New(ByVal Title As String, ByVal Text2 As String, ByVal Text3 As String, ByVal Text4 As String, ByVal Text5 As String, _
                   ByVal Author As String, ByVal Version As String, ByVal BuildDate As String, ByVal Credits As String, _
                   ByVal Mail As String, ByVal Site As String)
        Text = Title
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(380, 400)
        Font = New Font("Arial", 8.25!)

        Dim Head As New Label
        Head.Font = New Font("Arial", 12.0!, FontStyle.Bold)
        Head.Text = Title
        Head.SetBounds(10, 10, 360, 24)
        Dim Info As New Label
        ' Text2 to Text5 take one line each, a blank line follows, then the author, the version
        ' and the build date.
        Info.Text = Text2 & vbNewLine & Text3 & vbNewLine & Text4 & vbNewLine & Text5 & vbNewLine & vbNewLine & _
                    Author & vbNewLine & Version & vbNewLine & BuildDate
        Info.SetBounds(10, 40, 360, 130)
        Dim CreditsBox As New TextBox
        CreditsBox.Multiline = True
        CreditsBox.ReadOnly = True
        CreditsBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        CreditsBox.Text = Credits
        CreditsBox.SetBounds(10, 175, 360, 140)
        MailLink = New LinkLabel
        MailLink.Text = Mail
        MailLink.SetBounds(10, 322, 360, 16)
        SiteLink = New LinkLabel
        SiteLink.Text = Site
        SiteLink.SetBounds(10, 342, 360, 16)
        Dim CloseButton As New System.Windows.Forms.Button
        CloseButton.Text = "OK"
        CloseButton.SetBounds(295, 368, 75, 23)
        AddHandler CloseButton.Click, Sub(s As Object, e As EventArgs) Close()
        ' Setting CancelButton makes Esc close the window through the same button that runs Close.
        CancelButton = CloseButton
        Controls.AddRange(New Control() {Head, Info, CreditsBox, MailLink, SiteLink, CloseButton})
    End Sub

    Private Sub MailLink_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles MailLink.LinkClicked
        ' The mailto prefix makes the shell open the default mail program with the address filled
        ' in.
        Process.Start("mailto:" & MailLink.Text)
    End Sub

    Private Sub SiteLink_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles SiteLink.LinkClicked
        ' The site text goes to the shell as it stands, so it has to be a complete address the
        ' shell can open.
        Process.Start(SiteLink.Text)
    End Sub
End Class
End Namespace
