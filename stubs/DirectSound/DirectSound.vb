' Stand-in for Managed DirectX 1.1 DirectSound (Microsoft.DirectX.DirectSound), which is Windows-only
' and served by no registry. A plain sound device with only the members that the library's DXSound
' calls: a buffer loads and checks its WAV file (a missing or broken file fails), and Play, Stop,
' Status and the play cursor run on the clock for the sound's length. Nothing is heard: each play is
' written as one line to standard error.
Option Strict On
Imports System.IO

Namespace Microsoft.DirectX.DirectSound

    Public Enum CooperativeLevel
        Priority = 2
    End Enum

    <Flags>
    Public Enum BufferPlayFlags
        [Default] = 0
    End Enum

    Public Class BufferTooSmallException
        Inherits Exception
        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub
    End Class

    Public Class Device
        Private _Owner As System.Windows.Forms.Control
        Private _Level As CooperativeLevel

        Public Sub SetCooperativeLevel(ByVal Owner As System.Windows.Forms.Control, ByVal Level As CooperativeLevel)
            If Owner Is Nothing Then Throw New ArgumentNullException(NameOf(Owner))
            _Owner = Owner
            _Level = Level
        End Sub
    End Class

    Public Class BufferDescription
        Public Property BufferBytes As Integer
        Public Property GlobalFocus As Boolean
        Public Property ControlEffects As Boolean
        Public Property ControlVolume As Boolean
    End Class

    Public Structure BufferCaps
        Public BufferBytes As Integer
        Public ControlEffects As Boolean
        Public ControlVolume As Boolean
    End Structure

    Public Structure BufferStatus
        Public Playing As Boolean
    End Structure

    Public Structure EffectDescription
        Public GuidEffectClass As Guid
    End Structure

    Public Structure EffectsParamEq
        Public Bandwidth As Single
        Public Center As Single
        Public Gain As Single
    End Structure

    Public NotInheritable Class DSoundHelper
        ' GUID_DSFX_STANDARD_PARAMEQ
        Public Shared ReadOnly StandardParamEqGuid As New Guid("120CED89-3BF4-4173-A132-3CB406CF3231")
    End Class

    Public Class ParamEqEffect
        Public Const BandwidthMin As Single = 1, BandwidthMax As Single = 36
        Public Const CenterMin As Single = 80, CenterMax As Single = 16000
        Public Const GainMin As Single = -15, GainMax As Single = 15
        Public Property AllParameters As EffectsParamEq = New EffectsParamEq With {.Bandwidth = 12, .Center = 8000, .Gain = 0}
    End Class

    Public Class SecondaryBuffer
        ' DSBSIZE_FX_MIN: a buffer that takes effects holds at least 150 ms of sound.
        Private Const FxMinMilliseconds As Integer = 150
        Private ReadOnly _FileName As String
        Private ReadOnly _Caps As BufferCaps
        Private ReadOnly _BytesPerSecond As Integer
        Private ReadOnly _Clock As New Stopwatch
        Private _Position As Integer
        Private _Effects As Object()

        ''' <summary>
        ''' Volume is stored without any check in this stub, unlike DirectSound, which accepts only
        ''' -10000 to 0 hundredths of a decibel and refuses the property on a buffer made without
        ''' ControlVolume.
        ''' </summary>
        Public Property Volume As Integer

        Public Sub New(ByVal FileName As String, ByVal Description As BufferDescription, ByVal Device As Device)
            If Device Is Nothing Then Throw New ArgumentNullException(NameOf(Device))
            Dim DataBytes As Integer
            Using Reader As New BinaryReader(File.OpenRead(FileName))
                If Reader.BaseStream.Length < 12 OrElse New String(Reader.ReadChars(4)) <> "RIFF" Then Throw New InvalidDataException(FileName & " is not a RIFF file.")
                Reader.ReadInt32()
                If New String(Reader.ReadChars(4)) <> "WAVE" Then Throw New InvalidDataException(FileName & " is not a WAVE file.")
                Dim FormatTag As Integer = -1
                Do While Reader.BaseStream.Position + 8 <= Reader.BaseStream.Length
                    Dim ChunkId As New String(Reader.ReadChars(4))
                    Dim ChunkSize As Integer = Reader.ReadInt32()
                    Dim NextChunk As Long = Reader.BaseStream.Position + ChunkSize + (ChunkSize And 1)
                    If ChunkId = "fmt " AndAlso ChunkSize >= 16 Then
                        FormatTag = Reader.ReadUInt16()
                        Reader.ReadUInt16()
                        Reader.ReadInt32()
                        _BytesPerSecond = Reader.ReadInt32()
                    ElseIf ChunkId = "data" Then
                        If FormatTag = -1 Then Exit Do
                        DataBytes = CInt(Math.Min(ChunkSize, Reader.BaseStream.Length - Reader.BaseStream.Position))
                        Exit Do
                    End If
                    Reader.BaseStream.Position = NextChunk
                Loop
                ' PCM, IEEE float and WAVE_FORMAT_EXTENSIBLE are the formats a DirectSound buffer takes.
                If FormatTag <> 1 AndAlso FormatTag <> 3 AndAlso FormatTag <> &HFFFE Then Throw New InvalidDataException(FileName & " has no supported wave format.")
                If _BytesPerSecond <= 0 OrElse DataBytes <= 0 Then Throw New InvalidDataException(FileName & " has no sound data.")
            End Using
            _FileName = FileName
            _Caps.BufferBytes = If(Description.BufferBytes > 0, Description.BufferBytes, DataBytes)
            _Caps.ControlEffects = Description.ControlEffects
            _Caps.ControlVolume = Description.ControlVolume
            If _Caps.ControlEffects AndAlso _Caps.BufferBytes < CLng(_BytesPerSecond) * FxMinMilliseconds \ 1000 Then
                Throw New BufferTooSmallException(FileName & " is too short for a buffer with effects.")
            End If
        End Sub

        Public ReadOnly Property Caps As BufferCaps
            Get
                Return _Caps
            End Get
        End Property

        ' The play cursor moves with the clock while playing; at the end of the sound the buffer
        ' stops and the cursor goes back to the start.
        Private Function CurrentPosition() As Integer
            If _Clock.IsRunning Then
                Dim Played As Long = _Position + CLng(_Clock.Elapsed.TotalSeconds * _BytesPerSecond)
                If Played < _Caps.BufferBytes Then Return CInt(Played)
                _Clock.Reset()
                _Position = 0
            End If
            Return _Position
        End Function

        Public ReadOnly Property Status As BufferStatus
            Get
                CurrentPosition()
                Return New BufferStatus With {.Playing = _Clock.IsRunning}
            End Get
        End Property

        Public Sub GetCurrentPosition(ByRef PlayPosition As Integer, ByRef WritePosition As Integer)
            PlayPosition = CurrentPosition()
            ' The write cursor equals the play cursor in this stub, whereas in DirectSound it runs
            ' ahead of the play cursor while the buffer plays.
            WritePosition = PlayPosition
        End Sub

        Public Sub SetCurrentPosition(ByVal NewPosition As Integer)
            If NewPosition < 0 OrElse NewPosition >= _Caps.BufferBytes Then Throw New ArgumentOutOfRangeException(NameOf(NewPosition))
            _Position = NewPosition
            If _Clock.IsRunning Then _Clock.Restart()
        End Sub

        ''' <summary>
        ''' Priority and Flags are not read in this stub, and DirectSound's Looping flag has no
        ''' counterpart, so every play ends at the buffer's end.
        ''' </summary>
        Public Sub Play(ByVal Priority As Integer, ByVal Flags As BufferPlayFlags)
            If _Clock.IsRunning Then Exit Sub
            _Clock.Restart()
            Console.Error.WriteLine("DirectSound stand-in: play {0} at volume {1} from byte {2} of {3}", _FileName, Volume, _Position, _Caps.BufferBytes)
        End Sub

        Public Sub [Stop]()
            _Position = CurrentPosition()
            _Clock.Reset()
        End Sub

        Public Sub SetEffects(ByVal Effects As EffectDescription())
            If Not _Caps.ControlEffects Then Throw New InvalidOperationException("The buffer was made without effects control.")
            If Status.Playing Then Throw New InvalidOperationException("Effects are set on a stopped buffer only.")
            Dim Made(Effects.Length - 1) As Object
            For I As Integer = 0 To Effects.Length - 1
                ' This stub takes only the standard parametric equalizer, unlike DirectSound,
                ' which also offers chorus, compressor, distortion, echo, flanger, gargle and
                ' reverb effects.
                If Effects(I).GuidEffectClass <> DSoundHelper.StandardParamEqGuid Then Throw New ArgumentException("Unsupported effect " & Effects(I).GuidEffectClass.ToString())
                Made(I) = New ParamEqEffect
            Next
            _Effects = Made
        End Sub

        Public Function GetEffects(ByVal Index As Integer) As Object
            If _Effects Is Nothing Then Throw New InvalidOperationException("No effects are set.")
            Return _Effects(Index)
        End Function
    End Class

End Namespace
