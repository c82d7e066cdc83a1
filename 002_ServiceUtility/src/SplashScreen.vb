' Draws Application.ProductVersion onto the form's background image when the form is built,
' centred in an 84×10 box. A light grey copy sits one pixel up and left of a black copy, giving a
' shadow.
Option Explicit On
Imports System.Windows.Forms
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class SplashScreen

    Public Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione
        ' dopo la chiamata a InitializeComponent().
        Dim g As Graphics = Graphics.FromImage(Me.BackgroundImage)
        Dim fmtCenterCenter As StringFormat

        g.SmoothingMode = SmoothingMode.AntiAlias
        fmtCenterCenter = New StringFormat
        fmtCenterCenter.Alignment = StringAlignment.Center
        fmtCenterCenter.LineAlignment = StringAlignment.Center

        g.DrawString( _
        Application.ProductVersion, _
        Me.Font, _
        New SolidBrush(Color.FromArgb(180, 180, 180)), _
        New RectangleF(8, 6, 84, 10), _
        fmtCenterCenter)


        ' Drawn second, so the black text covers the grey copy except at its offset edge.
        g.DrawString( _
        Application.ProductVersion, _
        Me.Font, _
        New SolidBrush(Color.Black), _
        New RectangleF(9, 7, 84, 10), _
        fmtCenterCenter)

    End Sub

End Class
