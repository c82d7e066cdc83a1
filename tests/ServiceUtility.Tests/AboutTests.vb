' Checks that the About dialog, shown modelessly with eleven texts, displays each of them among
' its controls' texts and is disposed once closed.
Imports System.Windows.Forms

<Collection("Windows")>
Public Class AboutTests
    ''' <summary>
    ''' Opened as ServiceUtility opens it, modeless, the About window shows all its texts.
    ''' </summary>
    <Fact>
    Public Sub OpensModelessWithItsTexts()
        Dim Texts As String() = {"Service Utility", "T2", "T3", "T6", "T5", "Ivanov Ivan Ivanovich", "1.2.3.4", "01.02.2007", "Credits" & vbNewLine & "T4", "mail@host.test", "http://site.test"}
        Dim About As New braroTo.Dialogs.About(Texts(0), Texts(1), Texts(2), Texts(3), Texts(4), Texts(5), Texts(6), Texts(7), Texts(8), Texts(9), Texts(10))
        About.Show()
        Application.DoEvents()
        Assert.True(About.Visible)
        Assert.Equal("Service Utility", About.Text)
        ' Joining the texts of the form's top-level controls lets Contains find each expected
        ' text, including the two-line credits, in whichever control shows it; controls nested
        ' inside others are not read.
        Dim Shown As String = String.Join(vbNewLine, About.Controls.Cast(Of Control).Select(Function(c) c.Text))
        For Each T As String In Texts
            Assert.Contains(T, Shown)
        Next
        About.Close()
        Assert.True(About.IsDisposed)
    End Sub
End Class
