' Runs a modal progress dialog that drives one Windows service toward the target status in State
' and reports the outcome through DialogResult. A timer ticks every 300 ms, advances the progress
' bar by one, and reads the service named in the main form's selected list row. Once the status
' matches the target, the dialog closes with Yes. Otherwise it issues the matching Start, Stop,
' Pause or Continue command again. When the bar nears its maximum, it shows a warning and returns
' No, and the button returns Abort.
Imports System.ServiceProcess

Public Class Progress
    Inherits Form

    Const Lang_G As String = "GLOBAL"
    Const PName As String = "ServiceUtility"

    Private Timer As System.Windows.Forms.Timer
    Private Index As Integer
    Private tempServ As ServiceController
    Private refMain As Main
    ''' <summary>
    ''' The caller sets this target before the command ticks begin. StartPending means start,
    ''' ContinuePending means continue, and Stopped and Paused mean stop and pause. Any other value
    ''' only advances the bar until the timeout.
    ''' </summary>
    Friend State As ServiceProcess.ServiceControllerStatus

    Public Sub New(ByVal inMain As Main)
        MyBase.New()
        InitializeComponent()
        refMain = inMain
        If inMain.Visible Then StartPosition = FormStartPosition.CenterParent Else StartPosition = FormStartPosition.CenterScreen
        Button1.Text = refMain.Res.GetString("84", Lang_G)
        Text = PName
        Icon = My.Resources.ProgressDialog
        Timer = New System.Windows.Forms.Timer
        AddHandler Timer.Tick, AddressOf Timer_Elapsed
        Timer.Interval = 300
        ' Polling begins as soon as the dialog is constructed, so State must already be set by the
        ' eleventh tick.
        Timer.Start()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stopping the timer first prevents a pending tick from running against a closed form.
        Timer.Stop()
        DialogResult = DialogResult.Abort
        Close()
    End Sub

    Private Sub Timer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A new controller is built on every tick so that Status is freshly read. The name comes
        ' from column 3 of the first selected row, so a row must stay selected.
        tempServ = New ServiceController(refMain.ListView1.SelectedItems(0).SubItems(3).Text)
        With ProgressBar1
            Index += 1
            .Value = Index
            ' With a Maximum of 100, for example, the timeout fires on tick 99, about 29.7 seconds
            ' in. Index never exceeds Maximum, because the timer stops here.
            If .Value >= (.Maximum - 1) Then
                Timer.Stop()
                MsgBox(Label1.Text + vbNewLine + refMain.Res.GetString("44", Lang_G), MsgBoxStyle.Exclamation)
                DialogResult = DialogResult.No
                Close()
            ' The first 10 ticks, about 3 seconds, only animate the bar before any command is
            ' sent.
            ElseIf .Value <= 10 Then
                Exit Sub
            Else
                ' Exceptions in each branch are swallowed, for example a command the service
                ' rejects while pending, so the next tick simply checks and retries.
                Select Case State
                    Case ServiceProcess.ServiceControllerStatus.StartPending
                        Try
                            If tempServ.Status = ServiceProcess.ServiceControllerStatus.Running Then
                                .Value = .Maximum
                                DialogResult = DialogResult.Yes
                                Timer.Stop()
                                Close()
                            Else
                                ' Non-empty text is split on whitespace into the service's start
                                ' arguments.
                                If Len(refMain.TextBox9.Text) > 0 Then tempServ.Start(refMain.TextBox9.Text.Split) Else tempServ.Start()
                            End If
                        Catch ex As Exception
                        End Try
                    Case ServiceProcess.ServiceControllerStatus.Stopped
                        Try
                            If tempServ.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                                .Value = .Maximum
                                DialogResult = DialogResult.Yes
                                Timer.Stop()
                                Close()
                            Else
                                tempServ.Stop()
                            End If
                        Catch ex As Exception
                        End Try
                    Case ServiceProcess.ServiceControllerStatus.Paused
                        Try
                            If tempServ.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                                .Value = .Maximum
                                DialogResult = DialogResult.Yes
                                Timer.Stop()
                                Close()
                            Else
                                tempServ.Pause()
                            End If
                        Catch ex As Exception
                        End Try
                    Case ServiceProcess.ServiceControllerStatus.ContinuePending
                        Try
                            If tempServ.Status = ServiceProcess.ServiceControllerStatus.Running Then
                                .Value = .Maximum
                                DialogResult = DialogResult.Yes
                                Timer.Stop()
                                Close()
                            Else
                                tempServ.Continue()
                            End If
                        Catch ex As Exception
                        End Try
                End Select
            End If
        End With
    End Sub
End Class
