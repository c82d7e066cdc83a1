Imports System.Threading
Imports braroTo.HelperClasses

Public Class SystemRestoreTests
    Public Sub New()
        ScratchRegistry.Use()
    End Sub

    ''' <summary>
    ''' A restore point takes a Begin call and an End call carrying the sequence number that Begin
    ''' handed back; ReturnState reports the End call.
    ''' </summary>
    <Fact>
    Public Sub SetRestorePointRaisesReturnStateWithSuccess()
        Dim Done As New ManualResetEvent(False)
        Dim Result As Boolean
        Dim Handler As New Helper.SystemRestore.ReturnStateEventHandler(Sub(Success)
                                                                            Result = Success
                                                                            Done.Set()
                                                                        End Sub)
        AddHandler Helper.SystemRestore.ReturnState, Handler
        Try
            Helper.SetRestorePoint("Before installing Demo", Helper.SystemRestore.RestorePtType.ApplicationInstall)
            Assert.True(Done.WaitOne(10000), "ReturnState was not raised")
            Assert.True(Result)
        Finally
            RemoveHandler Helper.SystemRestore.ReturnState, Handler
        End Try
    End Sub
End Class
