' Waits a configured delay after start, then launches ServiceUtility.exe from the same folder with
' the "-start" argument. Main reads the delay from the "Config" XML resource and hands control to
' a worker thread that counts seconds against the shared DelayTime and PathToFile fields. Log must
' be created before CreateXMLres, whose error path writes to it, and CreateXMLres must run before
' the delay lookup.
Imports System.IO
Imports System.Windows.Forms
Imports braroTo
Public Class main
    Private Const PName As String = "ServiceUtility"
    Private Shared Thread As Threading.Thread
    Private Shared XMLres As braroTo.HelperClasses.XMLResource

    Private Shared Log As HelperClasses.EventLog
    Private Shared DelayTime, Seconds As Integer
    Private Shared PathToFile As String

    Shared Sub Main()
        AddHandler Application.ThreadException, AddressOf ThreadException

        ' We will maintain the log of errors in a file
        Log = New HelperClasses.EventLog(Application.StartupPath & "\Error.log")

        CreateXMLres()   ' Create the object XMLResource
        Dim DelaysArray() As Integer = {30, 60, 180, 300}
        ' DelayIndex picks an entry of DelaysArray, so the default index 1 gives a 60 second
        ' delay.
        DelayTime = DelaysArray(Convert.ToInt32(XMLres.MainNode.GetValue("StartUp", "DelayIndex", 1)))
        PathToFile = Path.Combine(Application.StartupPath, "ServiceUtility.exe")

        Thread = New Threading.Thread(AddressOf Main_Thread)
        ' increase priority performance thread
        Thread.Priority = System.Threading.ThreadPriority.Highest
        Thread.Name = "ServiceUtility - StartUpServer"
        Thread.Start()
    End Sub


    Private Shared Sub Main_Thread()
        Do Until False
            ' Each pass sleeps 1000 ms, so the launch happens about DelayTime seconds after start.
            Seconds += 1
            If Seconds >= DelayTime Then
                If Not File.Exists(PathToFile) Then
                    MsgBox("The file for start on the specified way is not found" & vbNewLine & PathToFile, _
                           MsgBoxStyle.Exclamation)
                    ' Aborting ends this worker thread, so the message appears once and nothing is
                    ' started.
                    Thread.Abort()
                    Exit Sub
                End If
                Process.Start(PathToFile, "-start")
                ' The thread stops itself after one launch, so the program is started only once.
                Thread.Abort()
            End If
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

#Region "Create XML res"
    Private Shared Sub CreateXMLres()
        Dim Checked As Boolean
        ' The first failure is reported, logged and retried after setting Checked; a second
        ' failure rethrows.
        Do
            Try
                ' load or create a config file and initialise the object XMLResource
                XMLres = New braroTo.HelperClasses.XMLResource()
                XMLres = New braroTo.HelperClasses.XMLResource(Application.StartupPath)
                XMLres.AutoSave = False

                ' we create a resource to save options
                XMLres.Create("Config", "ServiceUtility_ConfigFile", "This file is necessary for preservation" & _
                              " of your options, do not delete it!", False)
                ' Later MainNode.GetValue calls read from this resource.
                XMLres.ActiveResourceName = "Config"
                Exit Do
            Catch ex As Exception
                MsgBox("Mistake of a format or file Config.xml it is damaged. All options will be" & _
                       " established by default values.", MsgBoxStyle.Exclamation)
                Log.WriteEntry(Application.ProductName, ex, EventLogEntryType.Error)
                If Not Checked Then
                    Checked = True
                Else
                    Throw
                End If
            End Try
        Loop
    End Sub
#End Region

    Private Shared Sub ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Log.WriteErrorLogFile(e.Exception)
        Log.WriteEntry(Application.ProductName, e.Exception, EventLogEntryType.Error)
        Dim SWN As String = "Bug report from ServiceUtilityStartUpServer v" & Convert.ToString(Application.ProductVersion)
        Dim dr As DialogResult = Dialogs.BugDialog.ShowDialog(e.Exception, SWN, PName)
        ' Choosing Abort ends the whole process; any other answer lets the program continue.
        If dr = DialogResult.Abort Then End
    End Sub
End Class
