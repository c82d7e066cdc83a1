' Sends a plain-text mail over SMTP asynchronously, using the current user's network credentials,
' and reports the outcome through the shared Callback event. The error-display flag is kept in a
' shared field so that the completion handler, which runs later, can read it. A later call
' overwrites that flag for any mail still pending.
Option Explicit On
Option Strict On

Imports System.Net
Imports System.Net.Mail
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace HelperClasses

    Partial Public NotInheritable Class Helper

        Public Class SendMail

            Public Delegate Sub CallbackEventHandler(ByVal SendSecsess As Boolean)
            Public Shared Event Callback As CallbackEventHandler

            Private Shared _ShowMessageError As Boolean

            ''' <summary>Відправляє E-Mail</summary>
            ''' <param name="From">Від кого</param>
            ''' <param name="To">Кому</param>
            ''' <param name="Subject">Заголовок</param>
            ''' <param name="Text">Текст</param>
            Public Shared Sub SendDebugMail(ByVal From As String, ByVal [To] As String, ByVal Subject As String, ByVal Text As String, _
                                            ByVal ShowMessageError As Boolean, Optional ByVal Server As String = "")

                _ShowMessageError = ShowMessageError

                Try
                    Dim Message As New MailMessage(From, [To], Subject, Text)
                    Message.IsBodyHtml = False

                    Dim MailClient As New SmtpClient
                    MailClient.Credentials = CredentialCache.DefaultNetworkCredentials

                    ' An empty Server falls back to a fixed default host.
                    If Server = "" Then
                        MailClient.Host = "smtp.mail.ru"
                    Else
                        MailClient.Host = Server
                    End If

                    ' Attached before SendAsync starts. Delivery errors arrive here through
                    ' e.Error, not as the SmtpException caught below.
                    AddHandler MailClient.SendCompleted, AddressOf MailSendCanceled

                    MailClient.SendAsync(Message, "send")

                Catch ex As SmtpException
                    If ShowMessageError Then
                        MsgBox("There was a error at attempt to send a mail", MsgBoxStyle.Critical, "Sending message of debuging")
                    End If
                End Try

            End Sub

            Private Shared Sub MailSendCanceled(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

                ' Callback is raised only when ShowMessageError was True; otherwise completion
                ' passes silently.
                If _ShowMessageError Then
                    If Not e.Error Is Nothing Then
                        MsgBox("There was a error at attempt to send a mail", MsgBoxStyle.Critical, "Sending message of debuging")

                        RaiseEvent Callback(False)
                    Else
                        RaiseEvent Callback(True)
                    End If
                End If

            End Sub

        End Class


    End Class


End Namespace
