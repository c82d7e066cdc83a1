' Static helpers for Windows Forms drawing and for Windows system calls. Alignment helpers turn a
' ContentAlignment into StringFormat or TextFormatFlags settings. Other helpers clip a background
' image for a control, play beeps, trim memory, read network state through the Win32 declarations
' and register a file extension in the registry. SetRestorePoint only forwards to the nested
' SystemRestore class, which does its work on its own thread.
Option Explicit On
Option Strict On

Imports Microsoft.Win32
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Namespace HelperClasses

    Partial Public NotInheritable Class Helper
        Private Sub New()
        End Sub


        ''' <summary>
        ''' Derives both alignments from the hex digits of the enum value. The nine ContentAlignment
        ''' members are 1, 2 or 4 shifted by 0, 4 or 8 bits. So the leading hex digit picks the
        ''' column and the digit count picks the row. The passed StringFormat is changed in place
        ''' and returned; Nothing gets a new one.
        ''' </summary>
        Public Shared Function AnaliseContentAligment(ByVal Alignment As ContentAlignment, ByVal StringFormat As StringFormat) As StringFormat
            Dim st As String = Hex(CInt(Alignment))
            Dim sf As StringFormat

            If StringFormat Is Nothing Then
                sf = New StringFormat
            Else
                sf = StringFormat
            End If

            ' Leading digit divided by two: 1 gives Near, 2 gives Center, 4 gives Far. Example:
            ' MiddleRight is 0x40, which gives "40", and 4 \ 2 = 2, Far.
            sf.Alignment = CType(CInt(Left(st, 1)) \ 2, StringAlignment)
            ' Digit count minus one: the top row has one digit (Near), the middle row two
            ' (Center), the bottom row three (Far). For "40", 2 - 1 = 1, Center.
            sf.LineAlignment = CType((Len(st) - 1), StringAlignment)

            Return sf

        End Function

        Public Shared Function AnaliseContentAligment(ByVal Alignment As ContentAlignment) As StringFormat
            Return AnaliseContentAligment(Alignment, Nothing)
        End Function

        Public Shared Sub CalculateBackgroundTexture(ByVal refControl As Control, ByVal BackgroundImage As Image)
            ' Cuts out the part of the image at the control's Left, Top, Width and Height, so its
            ' background lines up with the same image drawn on its parent. That rectangle must lie
            ' inside the image. The cut is taken from a new Bitmap, so the passed image is not
            ' altered.
            Dim b As New Bitmap(BackgroundImage)
            refControl.BackgroundImage = CType(b.Clone(New Rectangle(refControl.Left, refControl.Top, refControl.Width, _
                                                                     refControl.Height), b.PixelFormat), Image)
        End Sub

#Region "Функции для звука ошибок"

        ''' <summary>Проигрование звука для отвечною тина</summary>
        Public Shared Function Beep(ByVal SoundType As Helper.MessageBeepEnum) As Integer
            Return Win32.Declarations.MessageBeep(CInt(SoundType))
        End Function

#End Region

        Public Shared Sub FreeMemory()
            ' Collects, waits for finalizers, then collects again, so objects released by those
            ' finalizers are reclaimed too. Passing -1 for both sizes then asks Windows to trim
            ' the process working set.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
            Win32.Declarations.SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
        End Sub

        ''' <summary>
        ''' Maps the value that the declared IsNetworkAlive call writes into background: 0, 1 and 3
        ''' become the three states. A False result gives Error. Any other value leaves the Select
        ''' with no Return, so the enum default 0, Error, comes back.
        ''' </summary>
        Public Shared Function INetState() As INetStateEnum
            Dim background As Integer
            If Win32.Declarations.IsNetworkAlive(background) = True Then
                Select Case background
                    Case 0 : Return INetStateEnum.InterfaceDisconnect
                    Case 1 : Return INetStateEnum.InternetDisconnect
                    Case 3 : Return INetStateEnum.InternetConnect
                End Select
            Else
                Return INetStateEnum.Error
            End If
        End Function

        ''' <summary>Создание точки востановления</summary>
        ''' <param name="PointName">Имя точки востановления</param>
        ''' <param name="RestoreType">Тип изменения в системе</param>
        Public Shared Sub SetRestorePoint(ByVal PointName As String, ByVal RestoreType As SystemRestore.RestorePtType)
            ' Returns at once; the restore point is made on a worker thread, and its outcome
            ' arrives through SystemRestore.ReturnState.
            SystemRestore.SetRestorePoint(PointName, RestoreType)
        End Sub

#Region "Extension function"

        ''' <summary>Регистрация расширения</summary>
        ''' <param name="ExtensionName">Расширение файла</param>
        ''' <param name="ClassName">Имя класса</param>
        ''' <param name="PathToIcon">Файл с иконкой</param>
        ''' <param name="IconIndex">Индекс иконки</param>
        ''' <param name="PathToFile">Файл ассоциированный с расширением</param>
        ''' <param name="Command">дополнительные параметры</param>
        ''' <param name="Description">Описание расширения</param>
        ''' <returns>True - в случае успеха</returns>
        Public Shared Function RegisterExtension(ByVal ExtensionName As String, ByVal ClassName As String, ByVal PathToIcon As String, _
                                                 ByVal IconIndex As Integer, _
                                                 ByVal PathToFile As String, ByVal Command As String, ByVal Description As String) As Boolean

            Dim Extension_key, Class_key As RegistryKey

            ' Writes under HKEY_CLASSES_ROOT: .ext names ClassName, and ClassName holds the
            ' description, DefaultIcon and shell\open\command. The first key that cannot be
            ' created returns False, and values already written stay.
            Extension_key = Registry.ClassesRoot.CreateSubKey("." & ExtensionName)

            Class_key = Registry.ClassesRoot.CreateSubKey(ClassName)


            If Command Is Nothing Then : Command = "" : End If
            Command = " " + Command
            If Not Extension_key Is Nothing Then
                Extension_key.SetValue("", ClassName)
                Extension_key.Close()
            Else
                Return False
            End If

            If Not Class_key Is Nothing Then
                Class_key.SetValue("", Description)
                Class_key.SetValue("FriendlyTypeName", Description)

                Dim key As RegistryKey = Class_key.CreateSubKey("DefaultIcon")
                If Not key Is Nothing Then
                    key.SetValue("", PathToIcon + "," + Convert.ToString(IconIndex))
                Else
                    Return False
                End If

                key = Class_key.CreateSubKey("shell")
                If Not key Is Nothing Then
                    key = key.CreateSubKey("open")
                Else
                    Return False
                End If
                If Not key Is Nothing Then
                    key = key.CreateSubKey("command")
                Else
                    Return False
                End If

                If Not key Is Nothing Then
                    ' The leading space added to Command separates it from the quoted path.
                    ' Example: app.exe with Command /p gives "app.exe" /p "%1". With Command
                    ' Nothing, " " trims to empty, giving "app.exe" "%1".
                    key.SetValue("", Chr(34) & PathToFile & Chr(34) + Command.TrimEnd() + " " + Chr(34) + "%1" + Chr(34))
                    key.Close()
                Else
                    Return False
                End If
                Class_key.Close()
            Else
                Return False
            End If

            Return True

        End Function

#End Region

        ''' <summary>
        ''' Left and Top have no bits in TextFormatFlags, so TopLeft is Default and BottomLeft is
        ''' only Bottom. A value outside the nine members returns vl, still 0, which is Default.
        ''' </summary>
        Public Shared Function ConvertAligmentToTextFormat(ByVal Alignment As ContentAlignment) As TextFormatFlags
            Dim vl As TextFormatFlags

            Select Case Alignment
                Case ContentAlignment.BottomCenter : Return TextFormatFlags.Bottom Or TextFormatFlags.HorizontalCenter
                Case ContentAlignment.BottomLeft : Return TextFormatFlags.Bottom
                Case ContentAlignment.BottomRight : Return TextFormatFlags.Bottom Or TextFormatFlags.Right
                Case ContentAlignment.MiddleCenter : Return TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
                Case ContentAlignment.MiddleLeft : Return TextFormatFlags.VerticalCenter
                Case ContentAlignment.MiddleRight : Return TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
                Case ContentAlignment.TopCenter : Return TextFormatFlags.HorizontalCenter
                Case ContentAlignment.TopLeft : Return TextFormatFlags.Default
                Case ContentAlignment.TopRight : Return TextFormatFlags.Right
            End Select

            Return vl
        End Function

        Public Shared Function ConvertAligmentToTextFormat(ByVal Alignment As HorizontalAlignment) As TextFormatFlags
            Dim vl As TextFormatFlags

            Select Case Alignment
                Case HorizontalAlignment.Left : Return TextFormatFlags.Bottom
                Case HorizontalAlignment.Center : Return TextFormatFlags.Bottom Or TextFormatFlags.VerticalCenter
                Case HorizontalAlignment.Right : Return TextFormatFlags.Bottom Or TextFormatFlags.Right
            End Select

            Return vl
        End Function


        ''' <summary>
        ''' Fills and outlines a rectangle of Size on a fixed 16 by 16 bitmap; any part of Size
        ''' beyond 16 pixels falls outside it.
        ''' </summary>
        Public Shared Function ConvertColorToImage(ByVal InColor As Drawing.Color, ByVal Size As Drawing.Size) As Image
            Dim Bm As New Bitmap(16, 16)
            Dim g As Graphics = Graphics.FromImage(CType(Bm, Drawing.Image))

            g.FillRectangle(New SolidBrush(InColor), 0, 0, Size.Width, Size.Height)
            g.DrawRectangle(Pens.Black, 0, 0, Size.Width, Size.Height)

            Return CType(Bm, Drawing.Image)
        End Function

    End Class


End Namespace
