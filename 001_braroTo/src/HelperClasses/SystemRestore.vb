' Creates a system restore point on a background thread with the Win32 SRSetRestorePoint call in
' its two-step form. A BeginSystemChange request returns a sequence number in StateStatus. An
' EndSystemChange request carrying that number completes the point. The name and type reach the
' thread through shared fields, and the outcome is reported through the shared ReturnState event.
Option Explicit On
Option Strict On

Imports System.Threading
Imports System.Runtime.InteropServices

Namespace HelperClasses

    Partial Public NotInheritable Class Helper

        Public Class SystemRestore

            Public Enum TypeOfEvent
                BeginSystemChange = 100
                EndSystemChange = 101
                BeginNestedSystemChange = 102
                EndNestedSystemChange = 103
            End Enum

            ''' <summary>
            ''' Sequential layout, 4-byte packing and a fixed 256-character description set how this
            ''' structure is marshalled to the declared native call.
            ''' </summary>
            <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto, Pack:=4)> Public Structure RestorePointInfo
                Public EventType As TypeOfEvent
                Public RestorePtType As RestorePtType
                Public SequenceNumber As Long
                <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public Description As String
            End Structure

            Public Structure StateStatus
                Public Status As Integer
                Public SequenceNumber As Long
            End Structure

            Public Enum RestorePtType
                ApplicationInstall = 0
                ApplicationUninstall = 1
                Checkpoint = 7
                DeviceDriverInstall = 10
                ModifySettings = 12
                CancelledOperation = 13
            End Enum

            Public Delegate Sub ReturnStateEventHandler(ByVal Success As Boolean)
            Public Shared Event ReturnState As ReturnStateEventHandler

            Private Shared RestoreThread As Thread
            Private Shared _PointName As String
            Private Shared _RestoreType As RestorePtType

            Public Shared Sub SetRestorePoint(ByVal PointName As String, ByVal RestoreType As RestorePtType)

                _PointName = PointName
                _RestoreType = RestoreType

                RestoreThread = New Thread(AddressOf RestPtThread)
                RestoreThread.Start()

            End Sub

            Private Shared Sub RestPtThread()

                Dim RestorePointInfo1 As New RestorePointInfo
                Dim StateStatus1 As New StateStatus

                With RestorePointInfo1
                    .EventType = TypeOfEvent.BeginSystemChange
                    .RestorePtType = _RestoreType
                    .SequenceNumber = 0 'Обнуляем,windows сама определит номер
                    .Description = _PointName
                End With

                If (Win32.Declarations.SRSetRestorePoint(RestorePointInfo1, StateStatus1) = True) Then

                    RestorePointInfo1.EventType = TypeOfEvent.EndSystemChange
                    ' The End request carries the Begin request's sequence number, so it closes
                    ' that same point.
                    RestorePointInfo1.SequenceNumber = StateStatus1.SequenceNumber

                    ' ReturnState is raised on the worker thread with the End call's result.
                    RaiseEvent ReturnState(Win32.Declarations.SRSetRestorePoint(RestorePointInfo1, StateStatus1))
                Else
                    ' A failed Begin request reports False, and no End request is sent.
                    RaiseEvent ReturnState(False)
                End If

            End Sub

        End Class


    End Class


End Namespace
