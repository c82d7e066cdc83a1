' Imitates the library's installer classes under their own names; the comments below mark only
' where this code behaves otherwise than the library.
Option Explicit On
Option Strict On

Imports System.Collections
Imports System.Collections.Specialized
Imports System.ComponentModel

' Stand-in for System.Configuration.Install (Installer, TransactedInstaller, InstallContext): under
' Mono its Installer.Install and Uninstall run none of the nested installers, so the service
' installers would never run. This runs them as Windows does: nested installers in order, each
' with the parent's context and a saved state of its own; uninstall in reverse order; a failed
' transacted install is rolled back.
Namespace System.Configuration.Install

    Public Class Installer
        Inherits Component

        Private Const NestedStates As String = "_reserved_nestedSavedStates"

        Public Sub New()
            Installers = New InstallerCollection(Me)
        End Sub

        Public Property Context As InstallContext
        Public ReadOnly Property Installers As InstallerCollection
        Public Property Parent As Installer

        ''' <summary>
        ''' Unlike the library class, no BeforeInstall or AfterInstall events, nor their commit,
        ''' rollback or uninstall counterparts, are raised here, and nothing is logged.
        ''' </summary>
        Public Overridable Sub Install(ByVal stateSaver As IDictionary)
            If stateSaver Is Nothing Then Throw New ArgumentException("The saved state dictionary is null.", NameOf(stateSaver))
            Dim States(Installers.Count - 1) As IDictionary
            stateSaver(NestedStates) = States
            For i As Integer = 0 To Installers.Count - 1
                States(i) = New Hashtable()
                Installers(i).Context = Context
                Installers(i).Install(States(i))
            Next
        End Sub

        Public Overridable Sub Commit(ByVal savedState As IDictionary)
            Dim States As IDictionary() = Nested(savedState)
            For i As Integer = 0 To Installers.Count - 1
                Installers(i).Context = Context
                Installers(i).Commit(States(i))
            Next
        End Sub

        Public Overridable Sub Rollback(ByVal savedState As IDictionary)
            Dim States As IDictionary() = Nested(savedState)
            For i As Integer = Installers.Count - 1 To 0 Step -1
                Installers(i).Context = Context
                Installers(i).Rollback(States(i))
            Next
        End Sub

        ''' <summary>Every nested installer is tried; the last failure is thrown at the end.</summary>
        Public Overridable Sub Uninstall(ByVal savedState As IDictionary)
            Dim States As IDictionary() = Nested(savedState)
            Dim Failure As Exception = Nothing
            For i As Integer = Installers.Count - 1 To 0 Step -1
                Try
                    Installers(i).Context = Context
                    Installers(i).Uninstall(States(i))
                Catch ex As Exception
                    Failure = ex
                End Try
            Next
            If Failure IsNot Nothing Then Throw Failure
        End Sub

        ''' <summary>The nested saved states; an uninstall without saved state gives each an empty one.</summary>
        Private Function Nested(ByVal savedState As IDictionary) As IDictionary()
            ' A null saved state gives fresh empty states here, whereas the library's Commit and
            ' Rollback throw ArgumentException on null.
            Dim States As IDictionary() = If(savedState Is Nothing, Nothing, TryCast(savedState(NestedStates), IDictionary()))
            If States Is Nothing OrElse States.Length <> Installers.Count Then
                ReDim States(Installers.Count - 1)
                For i As Integer = 0 To States.Length - 1
                    States(i) = New Hashtable()
                Next
            End If
            Return States
        End Function

    End Class

    Public Class TransactedInstaller
        Inherits Installer

        Public Overrides Sub Install(ByVal savedState As IDictionary)
            If Context Is Nothing Then Context = New InstallContext()
            Try
                MyBase.Install(savedState)
            Catch ex As Exception
                MyBase.Rollback(savedState)
                Throw New InvalidOperationException("The installation failed, and the rollback has been performed.", ex)
            End Try
            MyBase.Commit(savedState)
        End Sub

        Public Overrides Sub Uninstall(ByVal savedState As IDictionary)
            If Context Is Nothing Then Context = New InstallContext()
            MyBase.Uninstall(savedState)
        End Sub

    End Class

    Public Class InstallerCollection
        Inherits CollectionBase

        Private ReadOnly Owner As Installer

        Friend Sub New(ByVal Owner As Installer)
            Me.Owner = Owner
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Installer
            Get
                Return DirectCast(List(index), Installer)
            End Get
        End Property

        Public Function Add(ByVal value As Installer) As Integer
            value.Parent = Owner
            Return List.Add(value)
        End Function

        Public Sub AddRange(ByVal value As Installer())
            For Each One As Installer In value
                Add(One)
            Next
        End Sub

    End Class

    ''' <summary>Parameters come from "/name=value" or "-name=value" arguments; a bare "/name" is "true".</summary>
    Public Class InstallContext

        Public ReadOnly Property Parameters As New StringDictionary()

        Public Sub New()
            Me.New(Nothing, New String() {})
        End Sub

        ''' <summary>
        ''' The log file path is ignored in this stub, whereas the library class writes its
        ''' LogMessage output to that file.
        ''' </summary>
        Public Sub New(ByVal logFilePath As String, ByVal commandLine As String())
            For Each Arg As String In If(commandLine, New String() {})
                Dim Pair As String() = Arg.TrimStart("/"c, "-"c).Split(New Char() {"="c}, 2)
                Parameters(Pair(0)) = If(Pair.Length > 1, Pair(1), "true")
            Next
        End Sub

    End Class

End Namespace
