Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

' Stand-in for System.Management (WMI), which Mono does not implement. It knows the two objects
' the licence's machine id reads, answered from this machine: Win32_Processor.DeviceID="CPU0"
' (ProcessorId, from CPUID leaf 1 as Windows builds it) and Win32_LogicalDisk.DeviceID="C:"
' (VolumeSerialNumber of the file system at "/", where Mono maps C:). Any other object or property
' is "Not found", as WMI says.
Namespace System.Management

    Public Class ManagementException
        Inherits SystemException

        Friend Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>A WMI object path, Class.Key="Value".</summary>
    Public Class ManagementPath
        Public Sub New(ByVal path As String)
            Me.Path = path
        End Sub

        Public Property Path As String
    End Class

    Public Class ManagementObject
        Public Property Path As ManagementPath

        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return New PropertyDataCollection(If(Path Is Nothing, "", Path.Path))
            End Get
        End Property
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly ObjectPath As String

        Friend Sub New(ByVal ObjectPath As String)
            Me.ObjectPath = ObjectPath.Replace(" ", "")
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                Dim Edx, Eax As UInteger
                Dim Serial As UInteger
                Select Case (ObjectPath & "." & propertyName).ToLowerInvariant()
                    Case "win32_processor.deviceid=""cpu0"".processorid"
                        If ProcessorSignature(Edx, Eax) Then Return New PropertyData(Edx.ToString("X8") & Eax.ToString("X8"))
                        Return New PropertyData(Nothing)
                    Case "win32_logicaldisk.deviceid=""c:"".volumeserialnumber"
                        If GetVolumeInformation("/", Nothing, 0, Serial, Nothing, Nothing, Nothing, 0) Then Return New PropertyData(Serial.ToString("X8"))
                        Return New PropertyData(Nothing)
                End Select
                Throw New ManagementException("Not found ")
            End Get
        End Property

        <DllImport("winstubs")>
        Private Shared Function ProcessorSignature(ByRef Edx As UInteger, ByRef Eax As UInteger) As Boolean
        End Function

        <DllImport("winstubs")>
        Private Shared Function GetVolumeInformation(ByVal Root As String, ByVal Name As IntPtr, ByVal NameSize As Integer, ByRef Serial As UInteger,
                                                     ByVal MaxComponent As IntPtr, ByVal Flags As IntPtr, ByVal FileSystem As IntPtr, ByVal FileSystemSize As Integer) As Boolean
        End Function
    End Class

    Public Class PropertyData
        Friend Sub New(ByVal Value As Object)
            Me.Value = Value
        End Sub

        Public ReadOnly Property Value As Object
    End Class

End Namespace
