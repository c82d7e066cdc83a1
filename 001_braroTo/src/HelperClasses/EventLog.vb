' Writes messages to the Windows event log and appends exception reports or plain text to a log
' file. All public overloads forward to _WriteEntry, _WriteErrorLogFile or
' WriteErrorLogFileString. Overloads without a path use the default path from the constructor or
' the PathErrorLogFile property. Overloads without a source reuse the last source passed in, so
' one call with a source must come first.
Imports System.Diagnostics
Imports System.IO
Imports System.Text.RegularExpressions

Namespace HelperClasses
Public Class EventLog
    Sub New()
    End Sub
    ''' <summary>
    ''' Stores the default log file path that the path-less overloads use.
    ''' </summary>
    Sub New(ByVal PathErrorLogFile As String)
        _PathErrorLogFile = PathErrorLogFile
    End Sub
    Public Function WriteEntry(ByVal Source As String, ByVal Message As String, ByVal Type As System.Diagnostics.EventLogEntryType) As Boolean
        Return _WriteEntry(Source, Message, Type, _PathErrorLogFile)
    End Function
    ''' <summary>
    ''' Exception overloads write the result of ToString, so type, message and stack trace all reach
    ''' the event log.
    ''' </summary>
    Public Function WriteEntry(ByVal Source As String, ByVal Message As Exception, ByVal Type As System.Diagnostics.EventLogEntryType) As Boolean
        Return _WriteEntry(Source, Message.ToString(), Type, _PathErrorLogFile)
    End Function
    Public Function WriteEntry(ByVal Source As String, ByVal Message As Exception, ByVal Type As System.Diagnostics.EventLogEntryType, ByVal PathErrorLogFile As String) As Boolean
        Return _WriteEntry(Source, Message.ToString(), Type, PathErrorLogFile)
    End Function

    ''' <summary>
    ''' Source-less overloads pass Nothing, which makes _WriteEntry fall back to LastSourceName.
    ''' </summary>
    Public Function WriteEntry(ByVal Message As String, ByVal Type As System.Diagnostics.EventLogEntryType) As Boolean
        Return _WriteEntry(Nothing, Message, Type, _PathErrorLogFile)
    End Function
    Public Function WriteEntry(ByVal Message As Exception, ByVal Type As System.Diagnostics.EventLogEntryType) As Boolean
        Return _WriteEntry(Nothing, Message.ToString(), Type, _PathErrorLogFile)
    End Function
    Public Function WriteEntry(ByVal Message As Exception, ByVal Type As System.Diagnostics.EventLogEntryType, ByVal PathErrorLogFile As String) As Boolean
        Return _WriteEntry(Nothing, Message.ToString(), Type, PathErrorLogFile)
    End Function

    Private EL As System.Diagnostics.EventLog
    ''' <summary>
    ''' The source name from the most recent call that supplied one, shared by all later source-less
    ''' calls on this instance.
    ''' </summary>
    Private LastSourceName As String
    Private Function _WriteEntry(ByVal Source As String, ByVal Message As String, ByVal Type As System.Diagnostics.EventLogEntryType, ByVal PathErrorLogFile As String) As Boolean
        ' Returns False without writing when no source has ever been given.
        If Source Is Nothing AndAlso LastSourceName Is Nothing Then Return False
        If Source Is Nothing Then Source = LastSourceName
        LastSourceName = Source
        EL = New System.Diagnostics.EventLog()
        System.Diagnostics.EventLog.WriteEntry(Source, Message, Type)
        EL.Close()
        Return True
    End Function
    Private SW As StreamWriter
    ''' <summary>
    ''' Appends a timestamped block with message, source, exception stack trace and the current call
    ''' stack, indented with tabs to match the header lines.
    ''' </summary>
    Private Function _WriteErrorLogFile(ByVal Message As Exception, ByVal Path As String) As Boolean
        ' A relative, empty or missing path returns False before any file is opened.
        If CheckCorrectPath(Path) = False Then Return False
        Dim Error_Is_False As Boolean
        Try
            Dim TempString As String
            Dim TempStr As String
            ' The True argument opens the file for appending, and the file is created if it does
            ' not exist.
            SW = New StreamWriter(Path, True, System.Text.Encoding.Default)
            TempStr = Regex.Replace(Message.StackTrace, "^   ", "")
            TempStr = Regex.Replace(TempStr, "\n", vbCrLf & vbTab & vbTab & Space(3))
            TempString = "[ " & Now.ToString & " ]" + vbCrLf + vbTab + "> Message: " & Message.Message & vbCrLf & vbTab & "> Source: " & Message.Source & vbCrLf & vbTab & "> StackTrace: " & TempStr & vbCrLf & vbTab

            TempStr = Regex.Replace(Environment.StackTrace, "^   ", "")
            TempStr = Regex.Replace(TempStr, "\n", vbCrLf & vbTab & vbTab & Space(7))
            TempString &= "> MainStackTrace: " & TempStr
            SW.WriteLine(TempString)
        Catch ex As System.IO.IOException
            Error_Is_False = True
        Finally
            If SW IsNot Nothing Then SW.Close()
        End Try
        Return Not Error_Is_False
    End Function
    Public Function WriteErrorLogFile(ByVal Message As Exception, ByVal Path As String) As Boolean
        Return _WriteErrorLogFile(Message, Path)
    End Function
    Public Function WriteErrorLogFile(ByVal Message As Exception) As Boolean
        Return _WriteErrorLogFile(Message, _PathErrorLogFile)
    End Function

    ''' <summary>
    ''' Adds the same timestamp and message header used for exceptions, then writes through
    ''' WriteErrorLogFileString.
    ''' </summary>
    Public Function WriteErrorLogFile(ByVal Message As String, ByVal Path As String) As Boolean
        Message = "[ " & Now.ToString & " ]" + vbCrLf + vbTab + "> Message: " & Message
        Return WriteErrorLogFileString(Message, Path)
    End Function
    Public Function WriteErrorLogFile(ByVal Message As String) As Boolean
        Message = "[ " & Now.ToString & " ]" + vbCrLf + vbTab + "> Message: " & Message
        Return WriteErrorLogFileString(Message, _PathErrorLogFile)
    End Function
    ''' <summary>
    ''' Appends the text exactly as given, with no header, and shares the path check and error
    ''' handling of the exception writer.
    ''' </summary>
    Public Function WriteErrorLogFileString(ByVal Message As String, ByVal Path As String) As Boolean
        If CheckCorrectPath(Path) = False Then Return False
        Dim Error_Is_False As Boolean
        Try
            SW = New StreamWriter(Path, True, System.Text.Encoding.Default)
            SW.WriteLine(Message)
        Catch ex As System.IO.IOException
            Error_Is_False = True
        Finally
            If SW IsNot Nothing Then SW.Close()
        End Try
        Return Not Error_Is_False
    End Function
    Public Function WriteErrorLogFileString(ByVal Message As String) As Boolean
        Return WriteErrorLogFileString(Message, _PathErrorLogFile)
    End Function

    ''' <summary>
    ''' Accepts only non-empty rooted paths: a path with a drive letter and a file name passes, but
    ''' a bare file name or a relative folder path fails.
    ''' </summary>
    Private Function CheckCorrectPath(ByVal Path As String) As Boolean
        If Path Is Nothing OrElse Path = "" OrElse IO.Path.IsPathRooted(Path) = False Then
            Return False
        Else
            Return True
        End If
    End Function

    Private _PathErrorLogFile As String
    Public Property PathErrorLogFile() As String
        Get
            Return _PathErrorLogFile
        End Get
        Set(ByVal value As String)
            _PathErrorLogFile = Value
        End Set
    End Property
End Class
End Namespace
