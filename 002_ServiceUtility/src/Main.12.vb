' Holds the main form's shared pieces: constants, data classes for services, monitoring and
' archive entries, comparers that sort them, and handlers for the tray icon, menus and tooltips.
' The tray icon's mouse events and the context menu work together through the LastEvent_ fields:
' the move handler asks LastEvent_ToolTip to show, the down and opening handlers cancel it, and
' the popup handlers open or close a Monitoring_SplashWindow in its place. Helper routines cover
' dialogs, date text, sounds, restoring from Config.xml and refreshing every list in one pass.
Imports System.Threading
Imports System.IO
Imports System.Xml
Imports System.ServiceProcess
Imports System.Management
Imports Microsoft.Win32
Imports braroTo.Dialogs
Imports braroTo.HelperClasses

Partial Public Class Main
	Inherits System.Windows.Forms.Form

	'Application Const
	Friend Const PName As String = "ServiceUtility"

	'Application Variables
	Private ToolTip As braroTo.Windows.Forms.ToolTip
	Private WP As WaitProgress
	''' <summary>
	''' Set to 1 by the exit menu item just before the form is closed, to mark that request.
	''' </summary>
	Private CloseMain As Byte
	''' <summary>
	''' Popup opened from the last-event tooltip; it is Nothing when no popup is open, and the close
	''' handler resets it to Nothing.
	''' </summary>
	Private LastEvent_PopupWindow As Monitoring_SplashWindow
	Private LastEvent_ToolTipIsShow As Boolean
	Private LastEvent_ToolTip As braroTo.Windows.Forms.ToolTip
	''' <summary>
	''' True when opening the popup hid a visible Monitoring_SplashWindow, so the close handler
	''' knows to show it again.
	''' </summary>
	Private LastEvent_AutoHideMonitoring_SplashWindow As Boolean

	'Application Type
	Private Class LanguageClass
		Public Boot As String
		Public System As String
		Public Automatic As String
		Public Manual As String
		Public Disabled As String
		Public Running As String
		Public Paused As String
		Public Stopped As String
		Public No As String
		Public KernelDriver As String
		Public FileSystemDriver As String
		Public Adapter As String
		Public RecognizerDriver As String
		Public Win32OwnProcess As String
		Public Win32ShareProcess As String
		Public InteractiveProcess As String
		Public Monitoring_AddingDate As String
		Public Monitoring_DeletingDate As String
		Public Monitoring_StartingCount As String
		Public Monitoring_StopingCount As String
		Public Monitoring_ChangingStartCount As String
		Public Monitoring_LastDate As String
		Public Monitoring_Start As String
		Public Monitoring_Status As String
		Public Deny As String
	End Class
	Friend Enum MetadataTypeEnum
		Type = 0
		AllowDelete
		Description
		CreateDate
	End Enum
	''' <summary>
	''' Ordinals run 0 to 4 in the order listed, from Boot through Desabled.
	''' </summary>
	Friend Enum StartUpModeEnum
		Boot
		System
		Automatic
		Manual
		Desabled
	End Enum
	Friend Enum TypeImagePointFileEnum
		Manual
		Automatic
		DefaultImagePoint
		PrimaryDefaultImagePoint
	End Enum
	Friend Enum DescriptionSystemRestoreDialogEnum
		Cancel = 0
		Ok = 1
		NoCreateSystemRestore = 2
	End Enum
	Friend Class MetadataFileClass
		Public Type As TypeImagePointFileEnum
		Public AllowDelete As Boolean
		Public Description As String
		Public CreateDate As Date
	End Class
	Friend Class ServiceClass
		Public Name As String
		Public DisplayName As String
		Public Description As String
		Public ImagePath As String
		Public Start As StartUpModeEnum
		Public Type As ServiceProcess.ServiceType
		Public Status As ServiceProcess.ServiceControllerStatus
		Public CanPauseAndContinue As Boolean
		Public CanShutdown As Boolean
		Public CanStop As Boolean
	End Class
	Friend Enum KnowTypeEnum
		OtherService = 0
		SystemService = 1
		Device = 2
	End Enum
	''' <summary>
	''' Orders services and monitoring entries by DisplayName with String.Compare, which is
	''' culture-sensitive and case-sensitive.
	''' </summary>
	Friend Class SpecSort
		Implements IComparer(Of ServiceClass)
		Implements IComparer(Of Monitoring_StateClass)

		Public Function Compare1(ByVal x As ServiceClass, ByVal y As ServiceClass) As Integer Implements IComparer(Of ServiceClass).Compare
			Return String.Compare(x.DisplayName, y.DisplayName)
		End Function

		Public Function Compare(ByVal x As Monitoring_StateClass, ByVal y As Monitoring_StateClass) As Integer Implements System.Collections.Generic.IComparer(Of Monitoring_StateClass).Compare
			Return String.Compare(x.DisplayName, y.DisplayName)
		End Function
	End Class
	Friend Class Monitoring_StateClass
		Public Name As String
		Public ShowMessage As Boolean
		Public Status As ServiceProcess.ServiceControllerStatus
		Public Start As StartUpModeEnum
		Public Type As ServiceProcess.ServiceType
		Public DisplayName As String
		Public ImagePath As String
		Public LastDate As Date
		Public IgnoreChanges As Byte
		Public AddingDate As Date
		Public DeletingDate As Date
		Public StartingCount As Long
		Public StopingCount As Long
		Public ChangingStartCount As Long
		Public AllowDelete As Boolean
	End Class
	''' <summary>
	''' Extends a monitoring state with the details of one queued event: the new start mode, an
	''' event code and when the event occurred.
	''' </summary>
	Friend Class Monitoring_QueueClass
		Inherits Monitoring_StateClass
		Public StartNewValue As StartUpModeEnum
		Public TypeEvent As Integer
		Public CurrentEventDate As Date
	End Class
	Private Class MonitoringLogClass
		Public EventDate As String
		Public Message As String
		Public DisplayName As String
		Public Name As String
		Public Status As String
		Public Start As String
		Public Type As String
		Public PathToFile As String
	End Class
	Private Class ArchiveDeleteFileClass
		Public Path As String
		Public CreateDate As Date
	End Class
	Private Class ArchiveDeleteFileSortClass
		Implements IComparer(Of ArchiveDeleteFileClass)

		''' <summary>
		''' Negates Date.Compare so that newer files sort first: if x was created after y,
		''' Date.Compare gives 1 and this returns -1.
		''' </summary>
		Public Function Compare(ByVal x As ArchiveDeleteFileClass, ByVal y As ArchiveDeleteFileClass) As Integer Implements IComparer(Of ArchiveDeleteFileClass).Compare
			Return CType(-1, Integer) * Date.Compare(x.CreateDate, y.CreateDate)
		End Function
	End Class
	Private Class ArchiveSortClass
		Implements System.Collections.IComparer

		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
			' Sorts list items newest first by the date text in sub-item 1; text that CDate cannot
			' parse throws InvalidCastException.
			Return CType(-1, Integer) * Date.Compare(CDate(CType(x, ListViewItem).SubItems(1).Text), CDate(CType(y, ListViewItem).SubItems(1).Text))
		End Function
	End Class

	'Application Variables
	Friend ErrorLog As braroTo.HelperClasses.EventLog

	Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Friend WithEvents ToolStripMenuItem69 As System.Windows.Forms.ToolStripMenuItem

	'Application Events
	Private Sub NotifyIcon1_BalloonTipClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.BalloonTipClosed
		LastEvent_ToolTipIsShow = False
	End Sub
	''' <summary>
	''' A left click toggles the form between shown and hidden; other buttons are left to the
	''' context menu.
	''' </summary>
	Private Sub NotifyIcon1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseUp
		If e.Button = MouseButtons.Left Then
			Main_ChangeVisible(Not Me.Visible)
		End If
	End Sub
	Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
		' Pressing a button cancels any pending last-event tooltip so it does not appear over the
		' menu or the form.
		LastEvent_ToolTip.AbortShow()
	End Sub
	Private Sub NotifyIcon1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseMove
		' The tooltip is shown only while menu item 165 is checked, the context menu is closed and
		' no balloon tip is up.
		If ToolStripMenuItem165.Checked AndAlso Not ContextMenuStrip1.Visible AndAlso Not LastEvent_ToolTipIsShow Then
			LastEvent_ToolTip.ShowToolTip(Me)
		End If
	End Sub
	Private Sub ToolStripMenuItem45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem45.Click
		' Records the exit request in CloseMain before closing the form.
		CloseMain = 1
		Me.Close()
	End Sub
	Private Sub ToolStripMenuItem46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem46.Click
		OpenServiceHelp()
	End Sub
	Private Sub ToolStripMenuItem47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem47.Click
		ShowAbout()
	End Sub
	Private Sub ToolStripMenuItem40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem40.Click, ToolStripMenuItem140.Click
		CreateQuicklyImagePoint()
	End Sub
	Private Sub ToolStripMenuItem138_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem138.Click
		OpenHelp()
	End Sub
	Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
		' Cancels the pending tooltip first; if Res is not loaded, the toggle item keeps its
		' current text.
		LastEvent_ToolTip.AbortShow()
		If Res Is Nothing Then Exit Sub
		If Me.Visible = True Then
			ToolStripMenuItem69.Text = Res.GetString("190", Lang_G)
		Else
			ToolStripMenuItem69.Text = Res.GetString("191", Lang_G)
		End If
	End Sub
	Private Sub LastEvent_ToolTip_ClosePopupWindow(ByVal sender As Object, ByVal e As System.EventArgs)
		' Closes and releases the popup, then clears the field so the show handler will build a
		' new one next time.
		If LastEvent_PopupWindow IsNot Nothing Then
			LastEvent_PopupWindow.Close()
			LastEvent_PopupWindow.Dispose()
			LastEvent_PopupWindow = Nothing
		End If
		If LastEvent_AutoHideMonitoring_SplashWindow = True Then
			Monitoring_SplashWindow.Show()
			LastEvent_AutoHideMonitoring_SplashWindow = False
		End If
	End Sub
	Private Sub LastEvent_ToolTip_ShowPopupWindow(ByVal sender As Object, ByVal e As braroTo.Windows.Forms.ToolTip.ShowPopupWindowClass)
		' Blocks the tooltip's own popup; the form shows its own window or balloon in its place.
		e.AllowShow = False
		' Event code -4 gets a two-second balloon with resource text 312 in place of a splash
		' popup.
		If LastEvent.TypeEvent = -4 Then
			NotifyIcon1.ShowBalloonTip(2000, PName, Res.GetString("312", Lang_G), ToolTipIcon.Info)
		ElseIf LastEvent_PopupWindow Is Nothing OrElse LastEvent_PopupWindow.Visible = False Then
			' Remembers whether the main splash window was visible so it can be hidden now and
			' shown again in the close handler.
			LastEvent_AutoHideMonitoring_SplashWindow = CBool(Monitoring_SplashWindow IsNot Nothing AndAlso Monitoring_SplashWindow.Visible = True)
			LastEvent_PopupWindow = New Monitoring_SplashWindow(Me, True)
			With LastEvent_PopupWindow
				.UpdateValues(LastEvent)
				.Show()
			End With
			If LastEvent_AutoHideMonitoring_SplashWindow = True Then
				Monitoring_SplashWindow.Hide()
			End If
		End If
	End Sub
	Friend Function KnowType(ByVal MSC As Monitoring_StateClass) As KnowTypeEnum
		' Equality tests on ServiceType, so only the four driver values count as devices; the
		' driver check runs first, so a driver is never classed as a system service.
		If MSC.Type = ServiceProcess.ServiceType.KernelDriver OrElse MSC.Type = ServiceProcess.ServiceType.Adapter OrElse MSC.Type = ServiceProcess.ServiceType.FileSystemDriver OrElse MSC.Type = ServiceProcess.ServiceType.RecognizerDriver Then
			Return KnowTypeEnum.Device
		ElseIf IsSystemService(MSC.Name) = True Then
			Return KnowTypeEnum.SystemService
		Else
			Return KnowTypeEnum.OtherService
		End If
	End Function
	''' <summary>
	''' Same classification as the overload above, read from a live ServiceController.
	''' </summary>
	Friend Function KnowType(ByVal SC As ServiceProcess.ServiceController) As KnowTypeEnum
		If SC.ServiceType = ServiceProcess.ServiceType.KernelDriver OrElse SC.ServiceType = ServiceProcess.ServiceType.Adapter OrElse SC.ServiceType = ServiceProcess.ServiceType.FileSystemDriver OrElse SC.ServiceType = ServiceProcess.ServiceType.RecognizerDriver Then
			Return KnowTypeEnum.Device
		ElseIf IsSystemService(SC.ServiceName) = True Then
			Return KnowTypeEnum.SystemService
		Else
			Return KnowTypeEnum.OtherService
		End If
	End Function
	Private Sub ThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
		' Logs the unhandled exception to the error file and the event log before asking the user,
		' so it is recorded even if the process ends.
		ErrorLog.WriteErrorLogFile(e.Exception)
		ErrorLog.WriteEntry(Application.ProductName, e.Exception, EventLogEntryType.Error)
		' Abort from the bug dialog ends the process at once with End; any other result lets the
		' application go on.
		If BugDialog.ShowDialog(e.Exception, "Bug report from " & PName & " v" & Convert.ToString(Application.ProductVersion), PName) = Windows.Forms.DialogResult.Abort Then
			End
		End If
	End Sub
	''' <summary>
	''' DefaultDescription is changed only when the user confirms with OK; any other dialog result
	''' returns the default value 0, which is Cancel.
	''' </summary>
	Friend Function SetDescriptionSystemRestore(ByRef DefaultDescription As String) As DescriptionSystemRestoreDialogEnum
		' With button 4 unchecked no dialog is shown and the default description is accepted as
		' is.
		If ToolStripButton4.Checked = False Then
			Return DescriptionSystemRestoreDialogEnum.Ok
		End If

		With New SystemRestoreDescriptionDialog(Me)
			.TextBox1.Text = DefaultDescription
			Select Case .ShowDialog()
				Case Windows.Forms.DialogResult.OK
					DefaultDescription = .TextBox1.Text
					Return DescriptionSystemRestoreDialogEnum.Ok
				Case Windows.Forms.DialogResult.Cancel
					Return DescriptionSystemRestoreDialogEnum.Cancel
				' Ignore means the user chose to go on without making a restore point.
				Case Windows.Forms.DialogResult.Ignore
					Return DescriptionSystemRestoreDialogEnum.NoCreateSystemRestore
			End Select
		End With
	End Function
	Public Sub ChangeFileDescription()
		With New ChangeFileDescriptionDialog(Me)
			If .ShowDialog() = Windows.Forms.DialogResult.OK Then
				AllRefresh()
				.Dispose()
			End If
		End With
	End Sub
	Friend Shared Function IsMainExe(ByVal Path As String) As Boolean
		' Exit Function here returns False, the default for Boolean, when the file is missing.
		If File.Exists(Path) = False Then Exit Function
		' A file counts as this program's executable when its version resource names the product
		' as PName.
		Return FileVersionInfo.GetVersionInfo(Path).ProductName = PName
	End Function
	Friend Function GetNowDate() As String
		With Now
			' Builds day.month.year hour-minute-second with no zero padding and no colons.
			Return Convert.ToString(.Day) + "." + Convert.ToString(.Month) + "." + Convert.ToString(.Year) + " " + Convert.ToString(.Hour) + "-" + Convert.ToString(.Minute) + "-" + Convert.ToString(.Second)
		End With
	End Function
	Private Sub CreateQuicklyImagePoint()
		' Saves a manual image point under the ImagePoints folder next to the executable.
		CreateImagePoint(Application.StartupPath + "\ImagePoints", TypeImagePointFileEnum.Manual, False, True)
	End Sub
	Private Sub PlaySound(ByVal Path As String)
		' Falls back to the system beep when the path is Nothing, the file is missing or playing
		' throws.
		If Path IsNot Nothing AndAlso File.Exists(Path) = True Then
			With New Media.SoundPlayer(Path)
				Try
					.Play()
					.Dispose()

					Exit Sub
				Catch
				End Try
			End With
		End If

		Media.SystemSounds.Beep.Play()
	End Sub
	Private Sub AllRefresh()
		' Rebuilds every list shown by the form: image points and links, services, monitoring
		' items, the monitoring log and the archive.
		CollectAllImagePointsAndReferenceLinks()
		ConstructItems()
		Monitoring_ConstructItems()
		Monitoring_UpdateLog()
		Archive_CreateList()
	End Sub
	Private Shared Sub CreateXMLres()
		Dim a As Boolean
		' Runs at most twice: the first failure shows a message and retries once, and a second
		' failure rethrows.
		Do
			Try
				XMLres = New XMLResource
				XMLres = New XMLResource(Application.StartupPath)
				XMLres.Search()
				XMLres.AutoSave = False
				' Loads or creates the Config resource with saving on each change turned off, then
				' makes it the active resource.
				XMLres.Create("Config", PName & "_ConfigFile", "This file is necessary for preservation of your options, do not delete it!", False)
				XMLres.ActiveResourceName = "Config"
			Catch ex As Exception
				MsgBox("Wrong format, or file Config.xml is damaged!", MsgBoxStyle.Exclamation)
				If a = False Then
					a = True
					Continue Do
				End If

				Throw
			End Try
			Exit Do
		Loop
	End Sub
	Private Sub SetLanguage(ByVal sender As Object, ByVal e As System.EventArgs)
		' The clicked menu item's text is taken as the language name.
		Languages(CType(sender, ToolStripMenuItem).Text)
	End Sub
	Private Sub ShowToolTip(ByVal refControl As Control)
		With refControl
			' Measures the wrapped text in the control's width minus 18 pixels; for a control 100
			' wide and 20 high, text measuring 90 by 15 exceeds 82, so the tooltip shows.
			Dim a As Size = TextRenderer.MeasureText(.Text, .Font, New Size(.Width - 18, .Height), TextFormatFlags.WordBreak)
			If a.Width > refControl.Size.Width - 18 OrElse a.Height > refControl.Height Then
				ToolTip.ShowToolTip(.Text, refControl)
			End If
		End With
	End Sub
	Private Sub Invoker_SetPtProgressClose()
		' Safe to call repeatedly: WP is set to Nothing after closing, so a second call does
		' nothing. Closing ends its ShowDialog; disposed inside it, Mono's modal loop never ends.
		If WP IsNot Nothing Then
			WP.Close()
			WP = Nothing
		End If
	End Sub
	Private Sub TabPage3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage3.Resize
		' Keeps the tab control 5 pixels and the list 6 pixels shorter than the page, and keeps a
		' 3-pixel right margin for the list.
		TabControl1.Height = TabPage3.Height - 5
		ListView1.Height = TabPage3.Height - 6
		ListView1.Width = TabPage3.Width - ListView1.Left - 3
	End Sub
	Private Sub IncludeDate(ByVal InDate As Date, ByRef Str As String)
		' When menu item 38 is checked, appends a blank line and resource text 136 with the date,
		' set between chevron marks.
		If ToolStripMenuItem38.Checked = True Then
			Str += (Constants.vbCrLf & Constants.vbCrLf & "<< " & Res.GetString("136", CObj(InDate.ToString), Lang_G) & " >>")
		End If
	End Sub
	Private Sub CreateService()
		' Shows the license popup with False before the add-service dialog opens.
		ShowLicensePopupDialog(False)
		With New AddNewServiceDialog(Me)
			.ShowDialog()
			.Dispose()
		End With
	End Sub
End Class
