' Installs and removes Windows services on background threads, using the
' System.Configuration.Install installers. Add and Remove copy their arguments into shared fields
' and start a thread. The thread runs a process installer and a service installer inside a
' TransactedInstaller. It then raises AddOperationResult or RemoveOperationResult and finally
' calls Dispose to clear those fields. A second call made before the first thread reads the fields
' replaces their values.
Option Explicit On
Option Strict On

Imports System.Threading
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.Collections

Namespace HelperClasses


    Partial Public NotInheritable Class Helper

        Public Class Service

            Public Delegate Sub AddOperationResultEventHandler(ByVal Sucsess As Boolean, ByVal ex As Exception)
            Public Shared Event AddOperationResult As AddOperationResultEventHandler

            Public Delegate Sub RemoveOperationResultEventHandler(ByVal Sucsess As Boolean, ByVal ex As Exception)
            Public Shared Event RemoveOperationResult As RemoveOperationResultEventHandler

            ''' <summary>
            ''' Dispose drops these references, but it does not stop or join the threads.
            ''' </summary>
            Private Shared Thread_Add As Thread
            Private Shared Thread_Remove As Thread

            Private Shared Add_Name As String
            Private Shared Add_DN As String
            Private Shared Add_ST As ServiceStartMode
            Private Shared Add_PSW As String
            Private Shared Add_User As String
            Private Shared Add_Account As ServiceAccount
            Private Shared Add_PathToFile As String
            Private Shared Add_Depended As String()
            Private Shared Add_Description As String

            Private Shared Remove_Name As String
            Private Shared Remove_DN As String

            'Создает службу
            Public Shared Sub Add(ByVal PathToExeFile As String, ByVal DisplayName As String, ByVal Name As String, ByVal Description As String, _
                                  ByVal StartType As ServiceStartMode, ByVal Depended As String(), _
                                  ByVal Password As String, ByVal User As String, ByVal Account As ServiceAccount)

                ' Parameters reach ThreadAdd only through these shared fields, so they are set
                ' before Start.
                Add_Name = Name
                Add_DN = DisplayName
                Add_ST = StartType
                Add_PSW = Password
                Add_User = User
                Add_Account = Account
                Add_PathToFile = PathToExeFile
                Add_Depended = Depended
                Add_Description = Description

                ' Start returns at once; the result arrives only through AddOperationResult.
                Thread_Add = New Thread(AddressOf ThreadAdd)
                Thread_Add.Start()

            End Sub

            ''' <summary>
            ''' Events are raised on this worker thread, so handlers that touch forms must marshal
            ''' to the UI thread.
            ''' </summary>
            Private Shared Sub ThreadAdd()

                Try

                    Dim processInstaller As New ServiceProcessInstaller
                    With processInstaller
                        .Password = Add_PSW
                        .Username = Add_User
                        .Account = Add_Account
                    End With

                    Dim serviceInstaller As New ServiceInstaller
                    With serviceInstaller
                        .DisplayName = Add_DN
                        .ServiceName = Add_Name
                        .StartType = Add_ST
                        .Description = Add_Description

                        If Not Add_Depended Is Nothing AndAlso Add_Depended.Length > 0 Then
                            .ServicesDependedOn = Add_Depended
                        End If

                    End With

                    Dim Installer As New Installer
                    Installer.Installers.AddRange(New Installer() {processInstaller, serviceInstaller})

                    ' The assemblypath parameter gives the ServiceInstaller the executable the
                    ' service runs.
                    Dim commandline(0) As String
                    commandline(0) = "/assemblypath=" + Add_PathToFile
                    Dim sd As New InstallContext("", commandline)
                    Dim ti As New TransactedInstaller
                    ti.Installers.Add(Installer)
                    ti.Context = sd
                    ' TransactedInstaller rolls back what it installed if a step throws; the
                    ' failure then reaches the Catch and is reported as False.
                    ti.Install(New Hashtable)

                    RaiseEvent AddOperationResult(True, Nothing)

                Catch ex As Exception
                    RaiseEvent AddOperationResult(False, ex)
                Finally
                    ' Runs after the event handlers return, so the handlers still see the shared
                    ' fields.
                    Dispose()
                End Try

            End Sub

            Public Shared Sub Remove(ByVal DisplayName As String, ByVal Name As String)

                Remove_Name = Name
                Remove_DN = DisplayName

                Thread_Remove = New Thread(AddressOf ThreadRemove)
                Thread_Remove.Start()

            End Sub

            Private Shared Sub ThreadRemove()

                Try

                    ' Uninstall needs only the service name; the account fields are cleared, and
                    ' no InstallContext is set.
                    Dim processInstaller As New ServiceProcessInstaller
                    With processInstaller
                        .Password = Nothing
                        .Username = Nothing
                    End With

                    Dim serviceInstaller As New ServiceInstaller
                    With serviceInstaller
                        .DisplayName = Remove_DN
                        .ServiceName = Remove_Name
                    End With

                    Dim Installer As New Installer
                    Installer.Installers.AddRange(New Installer() {processInstaller, serviceInstaller})

                    Dim ti As New TransactedInstaller
                    ti.Installers.Add(Installer)
                    ti.Uninstall(Nothing)

                    RaiseEvent RemoveOperationResult(True, Nothing)

                Catch ex As Exception
                    RaiseEvent RemoveOperationResult(False, ex)
                Finally
                    Dispose()
                End Try

            End Sub

            ''' <summary>
            ''' Resets the shared fields to Nothing or fixed defaults. A worker that reads them
            ''' after this call gets those defaults instead of the caller's values.
            ''' </summary>
            Public Shared Sub Dispose()

                If Not Thread_Add Is Nothing Then : Thread_Add = Nothing : End If
                If Not Thread_Remove Is Nothing Then : Thread_Remove = Nothing : End If

                Add_Name = Nothing
                Add_DN = Nothing
                Add_ST = ServiceStartMode.Boot
                Add_PSW = Nothing
                Add_User = Nothing
                Add_Account = ServiceAccount.LocalService
                Add_PathToFile = Nothing

                Remove_Name = Nothing
                Remove_DN = Nothing

                Add_Depended = Nothing

            End Sub

        End Class


    End Class


End Namespace
