' Declares the enums Helper shares: the beep kinds that Beep passes to MessageBeep, and the
' connection states that INetState returns.
Option Explicit On
Option Strict On

Namespace HelperClasses


    Partial Public NotInheritable Class Helper

        Public Enum MessageBeepEnum
            Critical = 16
            Click = 0
            Exclamation = 48
        End Enum


        Public Enum INetStateEnum
            [Error] = 0
            InterfaceDisconnect = 1
            InternetDisconnect = 2
            InternetConnect = 3
        End Enum

    End Class


End Namespace
