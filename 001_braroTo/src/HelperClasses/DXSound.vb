' Loads every .wav file from one rooted folder into DirectSound secondary buffers and plays,
' stops, re-volumes or equalises them by index or by file name. Each sound also gets a fixed
' number of duplicate layer buffers so it can overlap itself. The constructor creates the device
' and a shared BufferDescription. Search must run next to fill SB, Names and SBLayers, and Enabled
' must be set True before the indexed or named Play calls make any sound. A separate set of slots,
' tempSecBuf, plays an arbitrary file path with its own volume, and one tempInt field serves as
' the loop counter for most methods.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound
Imports System.IO

Namespace HelperClasses

    Public Class DXSound

        Dim _Path As String
        ''' <summary>
        ''' One buffer per found wave file, in the order Directory.GetFiles returned them; index i
        ''' matches Names(i).
        ''' </summary>
        Dim SB() As SecondaryBuffer
        ''' <summary>
        ''' Layer copies of each file: the first index is the file's index in SB, the second runs
        ''' from 0 to _LayersCount - 1.
        ''' </summary>
        Dim SBLayers(,) As SecondaryBuffer
        ''' <summary>
        ''' One description reused for every buffer created; Search and the path-based Play
        ''' overwrite its BufferBytes, ControlEffects and ControlVolume before loading.
        ''' </summary>
        Dim desc As BufferDescription
        Dim Device As Device
        Dim Names() As String
        ''' <summary>
        ''' Kept on a 0 to 100 scale; PlayNow scales it by the per-call offset before converting.
        ''' </summary>
        Dim _GlobalVolume As Integer
        '------------------------
        Dim BuffersCount As Integer
        Dim _BufferBytes As Integer
        Dim _LayersCount As Integer
        ''' <summary>
        ''' Starts False, so PlayNow returns silently until the Enabled property is set.
        ''' </summary>
        Dim _Enabled As Boolean
        Dim _LayersEnabled As Boolean
        Dim _AtPlayToThrowPointerToBeginning As Boolean
        '-------------------------
        Dim tempSecBuf() As SecondaryBuffer
        ''' <summary>
        ''' Class-level loop counter shared by several methods; the overloads that look up a name
        ''' declare a local of the same name instead.
        ''' </summary>
        Dim tempInt As Integer
        ''' <summary>
        ''' Volume on the 0 to 100 scale, applied to tempSecBuf slots when the path-based Play
        ''' starts them.
        ''' </summary>
        Dim SecBufVolume As Integer
        '-------------------------
        Public Sub New(ByVal Control As System.Windows.Forms.Control)
            NewNow(Control, False, "")
        End Sub
        '---------------------------------------------------------------------
        Public Sub New(ByVal Control As System.Windows.Forms.Control, ByVal Path As String)
            NewNow(Control, False, Path)
        End Sub
        '---------------------------------------------------------------------
        Public Sub New(ByVal Control As System.Windows.Forms.Control, ByVal GlobalFocus As Boolean)
            NewNow(Control, GlobalFocus, "")
        End Sub
        '---------------------------------------------------------------------
        Public Sub New(ByVal Control As System.Windows.Forms.Control, ByVal GlobalFocus As Boolean, ByVal Path As String)
            NewNow(Control, GlobalFocus, Path)
        End Sub
        '---------------------------------------------------------------------
        Private Sub NewNow(ByVal Control As System.Windows.Forms.Control, ByVal GlobalFocus As Boolean, ByVal Path As String)

            Device = New Device
            ' Priority cooperative level ties the device to the given control's window.
            Device.SetCooperativeLevel(Control, CooperativeLevel.Priority)
            desc = New BufferDescription
            ' With GlobalFocus True, buffers created from desc stay audible when the window loses
            ' focus.
            desc.GlobalFocus = GlobalFocus
            _Path = Path
            ' Default of three layers per sound; SBLayers is sized from this value when Search
            ' runs.
            _LayersCount = 3

            ReDim tempSecBuf(_LayersCount)

        End Sub
        '---------------------------------------------------------------------
        Public Sub Search()
            SearchNow(False)
        End Sub
        '---------------------------------------------------------------------
        Public Sub Search(ByVal ControlEffects As Boolean)
            SearchNow(ControlEffects)
        End Sub
        '---------------------------------------------------------------------
        Public Sub Search(ByVal Path As String)
            _Path = Path
            SearchNow(False)
        End Sub
        '---------------------------------------------------------------------
        Public Sub Search(ByVal ControlEffects As Boolean, ByVal Path As String)
            _Path = Path
            SearchNow(ControlEffects)
        End Sub
        '---------------------------------------------------------------------
        Private Sub SearchNow(ByVal ControlEffects As Boolean)

            ' A Nothing, empty or relative path leaves all arrays as they were and loads nothing.
            If Not _Path Is Nothing Then
                If _Path = "" Then Exit Sub
                If Not IO.Path.IsPathRooted(_Path) Then Exit Sub

                ' ControlVolume must be on for the Volume setters below to work on each buffer.
                desc.BufferBytes = _BufferBytes
                desc.ControlEffects = ControlEffects
                desc.ControlVolume = True

                ' Only the top folder is searched; with no .wav files the method exits before the
                ' arrays are resized, so earlier buffers remain.
                Dim FullFileNames() As String = Directory.GetFiles(_Path, "*.wav")
                BuffersCount = FullFileNames.Length

                If BuffersCount = 0 Then Exit Sub

                ReDim SB(BuffersCount - 1)
                ReDim Names(BuffersCount - 1)
                ' For example, 4 files with 3 layers gives SB(0..3), Names(0..3) and
                ' SBLayers(0..3, 0..2), so 16 buffers are loaded in all.
                ReDim SBLayers(BuffersCount - 1, _LayersCount - 1)

                Dim J As Integer

                For tempInt = 0 To BuffersCount - 1

                    ' If loading with effect control throws BufferTooSmallException, the same file
                    ' is loaded again with ControlEffects off.
                    Try
                        SB(tempInt) = New SecondaryBuffer(FullFileNames(tempInt), desc, Device)
                    Catch ex As Microsoft.DirectX.DirectSound.BufferTooSmallException
                        desc.ControlEffects = False
                        SB(tempInt) = New SecondaryBuffer(FullFileNames(tempInt), desc, Device)
                    End Try

                    ' Names keeps the bare file name, which the string overloads match against.
                    Names(tempInt) = IO.Path.GetFileNameWithoutExtension(FullFileNames(tempInt))

                    ' Layers are created while desc may still have ControlEffects False from the
                    ' retry, so they share the main buffer's capabilities.
                    For J = 0 To _LayersCount - 1
                        SBLayers(tempInt, J) = New SecondaryBuffer(FullFileNames(tempInt), desc, Device)
                    Next

                    ' Restores the caller's effect choice for the next file.
                    desc.ControlEffects = ControlEffects

                Next tempInt

            End If


        End Sub
        '---------------------------------------------------------------------
        Public Property Path() As String
            Get
                Return _Path
            End Get
            Set(ByVal Value As String)
                ' A relative path is ignored and the old path kept.
                If Not IO.Path.IsPathRooted(Value) Then Exit Property
                _Path = Value
            End Set
        End Property
        '---------------------------------------------------------------------
        Public Property GlobalVolume() As Integer
            Get
                Return _GlobalVolume
            End Get
            Set(ByVal Value As Integer)

                _GlobalVolume = Value

                If BuffersCount = 0 Then Exit Property

                ' Example: Value 80 gives (-100 + 80) * 50 = -1000, i.e. -10 dB in DirectSound's
                ' hundredths of a decibel; 100 gives 0 (full) and 0 gives -5000. Layers are not
                ' touched here; PlayNow sets them on the next play.
                For tempInt = 0 To BuffersCount - 1

                    SB(tempInt).Volume = (-100 + Value) * 50

                Next tempInt

                ' Also becomes the volume for path-based playback slots.
                SecBufVolume = Value
                For tempInt = 0 To _LayersCount - 1
                    If Not tempSecBuf(tempInt) Is Nothing Then
                        tempSecBuf(tempInt).Volume = (-100 + Value) * 50
                    End If
                Next tempInt

            End Set
        End Property
        '---------------------------------------------------------------------
        Public Sub Play(ByVal Index As Integer)

            PlayNow(Index)

        End Sub
        '---------------------------------------------------------------------
        Public Sub Play(ByVal Name As String)

            ' Unknown names are ignored rather than raising an error.
            Dim tempInt As Integer = GetIndexByName(Name)
            If tempInt = -1 Then Exit Sub

            PlayNow(tempInt)

        End Sub
        '---------------------------------------------------------------------
        Public Sub Play(ByVal Index As Integer, ByVal VolumeOffset As Integer)

            PlayNow(Index, VolumeOffset)

        End Sub
        '---------------------------------------------------------------------
        Public Sub Play(ByVal Name As String, ByVal VolumeOffset As Integer)

            Dim tempInt As Integer = GetIndexByName(Name)
            If tempInt = -1 Then Exit Sub

            PlayNow(tempInt, VolumeOffset)

        End Sub
        '---------------------------------------------------------------------
        Public Function Play(ByVal PathToSoundFile As String, ByVal ControlEffects As Boolean) As Boolean

            ' Returns False without playing for a Nothing, empty, relative or missing path, and
            ' True once every slot has been processed.
            If PathToSoundFile Is Nothing Then Return False
            If PathToSoundFile = "" Then Return False
            If Not IO.Path.IsPathRooted(PathToSoundFile) Then Return False
            If Not File.Exists(PathToSoundFile) Then Return False

            desc.BufferBytes = _BufferBytes
            desc.ControlEffects = ControlEffects
            desc.ControlVolume = True

            ' Resizing here leaves every slot Nothing on entry to the loop below.
            ReDim tempSecBuf(_LayersCount)

            For tempInt = 0 To _LayersCount - 1

                ' A slot whose buffer is still playing is not rebuilt; control jumps straight to
                ' the position check.
                If Not tempSecBuf(tempInt) Is Nothing Then
                    If tempSecBuf(tempInt).Status.Playing Then
                        GoTo weiter
                    End If
                End If

                Try
                    tempSecBuf(tempInt) = New SecondaryBuffer(PathToSoundFile, desc, Device)
                Catch ex As Microsoft.DirectX.DirectSound.BufferTooSmallException
                    desc.ControlEffects = False
                    tempSecBuf(tempInt) = New SecondaryBuffer(PathToSoundFile, desc, Device)
                End Try

weiter:

                ' With the flag set the slot is rewound, so the check below starts it again even
                ' if it was playing.
                If _AtPlayToThrowPointerToBeginning Then tempSecBuf(tempInt).SetCurrentPosition(0)

                Dim L, N As Integer
                tempSecBuf(tempInt).GetCurrentPosition(L, N)

                ' Only a buffer at position 0 is started, so one already mid-play is left running.
                If L = 0 Then
                    tempSecBuf(tempInt).Volume = (-100 + SecBufVolume) * 50
                    tempSecBuf(tempInt).Play(0, BufferPlayFlags.Default)
                End If

                ' Undoes any fallback from the catch so the next slot again asks for effects.
                desc.ControlEffects = ControlEffects

            Next tempInt

            Return True
        End Function
        '---------------------------------------------------------------------
        Private Sub PlayNow(ByVal Index As Integer, Optional ByVal VolumeOffset As Integer = 100)

            ' When not enabled, nothing is played and volumes are left unchanged.
            If Not _Enabled Then Exit Sub

            Dim Volume As Integer

            ' The \ operator binds looser than *, so the product is divided: GlobalVolume 80 and
            ' offset 50 give 4000 \ 100 = 40, then (-100 + 40) * 50 = -3000. The default offset
            ' 100 keeps the global volume as is.
            Volume = (-100 + _GlobalVolume * VolumeOffset \ 100) * 50
            SB(Index).Volume = Volume
            ' Layers get the same level so an overlapping copy sounds as loud as the main buffer.
            LayersVolume(Index, Volume)

            ' Rewinding puts the cursor back at 0, so with this flag the check below usually finds
            ' the main buffer at the start and restarts it instead of using a layer.
            If _AtPlayToThrowPointerToBeginning Then SB(Index).SetCurrentPosition(0)

            If _LayersEnabled Then

                Dim L, N As Integer
                SB(Index).GetCurrentPosition(L, N)

                ' A nonzero play cursor means the main buffer is in use; the first layer still at
                ' position 0 is started instead and the method returns.
                If L <> 0 Then

                    For tempInt = 0 To _LayersCount - 1

                        SBLayers(Index, tempInt).GetCurrentPosition(L, N)
                        If L = 0 Then
                            SBLayers(Index, tempInt).Play(0, BufferPlayFlags.Default)
                            Exit Sub
                        End If
                    Next tempInt

                End If

            End If

            ' Reached when layers are off, when the main buffer is at position 0, or when every
            ' layer is busy; in the last case Play is called on the main buffer again.
            SB(Index).Play(0, BufferPlayFlags.Default)

        End Sub
        '---------------------------------------------------------------------
        Private Sub LayersVolume(ByVal ParentIndex As Integer, ByVal Volume As Integer)

            Dim J As Integer

            For J = 0 To _LayersCount - 1

                ' Volume arrives already converted to hundredths of a decibel by the caller.
                SBLayers(ParentIndex, J).Volume = Volume

            Next J

        End Sub
        '----------------------------------------------------------------------
        Private Function GetIndexByName(ByVal Name As String) As Integer

            Dim J As Integer

            ' Linear scan in which the first matching name wins; -1 when none match or Search has
            ' loaded nothing.
            For J = 0 To BuffersCount - 1

                If Names(J) = Name Then Return J

            Next J

            Return -1
        End Function
        '-----------------------------------------------------------------------------
        Public Sub Volume(ByVal Index As Integer, ByVal Volume As Integer)
            VolumeSet(Index, Volume)
        End Sub
        '-----------------------------------------------------------------------------
        Public Sub Volume(ByVal Name As String, ByVal Volume As Integer)

            Dim tempInt As Integer = GetIndexByName(Name)
            If tempInt = -1 Then Exit Sub

            VolumeSet(tempInt, Volume)

        End Sub
        '------------------------------------------------------------------------------
        Public Sub Volume(ByVal Volume As Integer)

            ' Affects only the path-based playback slots, not the searched buffers.
            SecBufVolume = Volume
            For tempInt = 0 To _LayersCount - 1
                If Not tempSecBuf(tempInt) Is Nothing Then
                    tempSecBuf(tempInt).Volume = (-100 + Volume) * 50
                End If
            Next tempInt

        End Sub
        '--------------------------------------------------------------------------------
        Private Sub VolumeSet(ByVal Index As Integer, ByVal Volume As Integer)

            ' Same 0 to 100 mapping as GlobalVolume; it lasts until the next Play, where PlayNow
            ' overwrites it from GlobalVolume.
            SB(Index).Volume = (-100 + Volume) * 50
            LayersVolume(Index, (-100 + Volume) * 50)

        End Sub
        '----------------------------------------------------------------------------------
        Public Sub [Stop](ByVal Index As Integer)
            ' DirectSound's Stop leaves the play cursor where it was, so with layers enabled the
            ' next Play of this sound sees a nonzero position and starts a layer.
            SB(Index).Stop()
            AllLayersStopNow(Index)
        End Sub
        '----------------------------------------------------------------------------
        Public Sub [Stop](ByVal Name As String)

            Dim tempInt As Integer = GetIndexByName(Name)
            If tempInt = -1 Then Exit Sub

            SB(tempInt).Stop()
            AllLayersStopNow(tempInt)

        End Sub
        '---------------------------------------------------------------------------------
        Public Sub [Stop]()

            ' Stops only the path-based playback slots.
            For tempInt = 0 To _LayersCount - 1
                If Not tempSecBuf(tempInt) Is Nothing Then
                    tempSecBuf(tempInt).Stop()
                End If
            Next tempInt

        End Sub
        '-----------------------------------------------------------------------------------
        Public ReadOnly Property AllFoundFilesNames() As String()
            Get

                Dim J As Integer
                ' With nothing found, BuffersCount is 0 and the array is empty; callers get a
                ' copy, so changing it does not alter Names.
                Dim temp(BuffersCount - 1) As String

                For J = 0 To BuffersCount - 1
                    temp(J) = Names(J)
                Next J

                Return temp
            End Get
        End Property
        '----------------------------------------------------------------------------------
        Public Sub AllStop()

            Dim J As Integer

            For J = 0 To BuffersCount - 1

                ' A sound's layers are stopped only when its main buffer is still playing.
                If SB(J).Status.Playing Then
                    SB(J).Stop()
                    AllLayersStopNow(J)
                End If

            Next J

        End Sub
        '-----------------------------------------------------------------------------------
        Public Sub AllLayersStop(ByVal Index As Integer)
            AllLayersStopNow(Index)
        End Sub
        '-----------------------------------------------------------------------------------
        Public Sub AllLayersStop(ByVal Name As String)

            Dim tempInt As Integer = GetIndexByName(Name)
            If tempInt = -1 Then Exit Sub

            AllLayersStopNow(tempInt)

        End Sub
        '------------------------------------------------------------------------------------
        Private Sub AllLayersStopNow(ByVal Index As Integer)

            Dim J As Integer

            For J = 0 To _LayersCount - 1
                If SBLayers(Index, J).Status.Playing Then
                    SBLayers(Index, J).Stop()
                End If
            Next J

        End Sub
        '------------------------------------------------------------------------------------
        Public Property Enabled() As Boolean
            Get
                Return _Enabled
            End Get
            Set(ByVal Value As Boolean)
                _Enabled = Value
                ' Disabling also stops the found sounds; enabling starts nothing.
                If Value = False Then AllStop()
            End Set
        End Property
        '-------------------------------------------------------------------------------------
        Public Property AtPlayToThrowPointerToBeginning() As Boolean
            Get
                Return _AtPlayToThrowPointerToBeginning
            End Get
            Set(ByVal Value As Boolean)
                ' When True, every Play rewinds to the start, restarting a sound that is already
                ' playing.
                _AtPlayToThrowPointerToBeginning = Value
            End Set
        End Property
        '-------------------------------------------------------------------------------------
        Public Property LayersEnabled() As Boolean
            Get
                Return _LayersEnabled
            End Get
            Set(ByVal Value As Boolean)
                ' Read by PlayNow on each call, so it takes effect on the next play.
                _LayersEnabled = Value
            End Set
        End Property
        '---------------------------------------------------------------------------------------
        Public Property BufferBytes() As Integer
            Get
                Return _BufferBytes
            End Get
            Set(ByVal Value As Integer)
                ' Copied into desc at the next Search or path-based Play; buffers already created
                ' keep their size.
                _BufferBytes = Value
            End Set
        End Property
        '----------------------------------------------------------------------------------------
        Default Property refSB(ByVal Index As Integer) As SecondaryBuffer
            Get
                ' Hands callers the DirectSound buffer itself, for settings this class does not
                ' wrap.
                Return SB(Index)
            End Get
            Set(ByVal Value As SecondaryBuffer)
                SB(Index) = Value
            End Set
        End Property
        '-----------------------------------------------------------------------------------------
        Public Property refSBLayers(ByVal ParentIndex As Integer, ByVal LayerIndex As Integer) As SecondaryBuffer
            Get
                Return SBLayers(ParentIndex, LayerIndex)
            End Get
            Set(ByVal Value As SecondaryBuffer)
                SBLayers(ParentIndex, LayerIndex) = Value
            End Set
        End Property
        '-----------------------------------------------------------------------------------------
        Public Property refSecBuf(ByVal LayersIndex As Integer) As SecondaryBuffer
            Get
                Return tempSecBuf(LayersIndex)
            End Get
            Set(ByVal Value As SecondaryBuffer)
                tempSecBuf(LayersIndex) = Value
            End Set
        End Property
        '------------------------------------------------------------------------------------------
        Public Property LayersCount() As Integer
            Get
                Return _LayersCount
            End Get
            Set(ByVal Value As Integer)
                _LayersCount = Value
                ' Resizing discards the current path-based slots; SBLayers keeps its old
                ' dimensions until the next Search.
                ReDim tempSecBuf(_LayersCount)
            End Set
        End Property
        '------------------------------------------------------------------------------------------
        Public Sub Equaliser(ByVal Index As Integer, ByVal BandWidth As Single, ByVal Center As Single, ByVal Gain As Single)
            SetEqualiser(Index, BandWidth, Center, Gain)
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub Equaliser(ByVal Name As String, ByVal BandWidth As Single, ByVal Center As Single, ByVal Gain As Single)

            Dim tempInt As Integer = GetIndexByName(Name)
            If tempInt = -1 Then Exit Sub

            SetEqualiser(tempInt, BandWidth, Center, Gain)

        End Sub
        '-----------------------------------------------------------------------------------------
        Private Sub SetEqualiser(ByVal Index As Integer, ByVal BandWidth As Single, ByVal Center As Single, ByVal Gain As Single)

            If BuffersCount = 0 Then Exit Sub

            ' Effects can only be set on a buffer created with ControlEffects, so sounds loaded
            ' without it, including BufferTooSmall fallbacks, are left unchanged.
            If Not SB(Index).Caps.ControlEffects Then Exit Sub

            Dim Effects(0) As EffectDescription
            Dim EqParameters As New EffectsParamEq

            EqParameters.Bandwidth = BandWidth
            EqParameters.Center = Center
            EqParameters.Gain = Gain
            ' A single effect, the standard parametric equaliser, is installed, replacing any
            ' earlier effect on the buffer.
            Effects(0).GuidEffectClass = DSoundHelper.StandardParamEqGuid

            ' DirectSound rejects SetEffects on a playing buffer, so the sound is stopped first
            ' and not restarted afterwards.
            If SB(Index).Status.Playing Then SB(Index).Stop()

            SB(Index).SetEffects(Effects)

            ' The created effect reports its accepted ranges, and out-of-range inputs are clamped
            ' to them; for example, a Gain above GainMax becomes GainMax.
            Dim ParamEqEffect As ParamEqEffect = SB(Index).GetEffects(0)

            If BandWidth < ParamEqEffect.BandwidthMin Then BandWidth = ParamEqEffect.BandwidthMin
            If BandWidth > ParamEqEffect.BandwidthMax Then BandWidth = ParamEqEffect.BandwidthMax
            If Center < ParamEqEffect.CenterMin Then Center = ParamEqEffect.CenterMin
            If Center > ParamEqEffect.CenterMax Then Center = ParamEqEffect.CenterMax
            If Gain < ParamEqEffect.GainMin Then Gain = ParamEqEffect.GainMin
            If Gain > ParamEqEffect.GainMax Then Gain = ParamEqEffect.GainMax

            EqParameters.Bandwidth = BandWidth
            EqParameters.Center = Center
            EqParameters.Gain = Gain

            ParamEqEffect.AllParameters = EqParameters

            Dim J As Integer

            ' Every layer is stopped if playing and gets the same equaliser with the clamped
            ' parameters.
            For J = 0 To LayersCount - 1
                If SBLayers(Index, J).Status.Playing Then SBLayers(Index, J).Stop()
                SBLayers(Index, J).SetEffects(Effects)
                ParamEqEffect = SBLayers(Index, J).GetEffects(0)
                ParamEqEffect.AllParameters = EqParameters
            Next J

        End Sub

    End Class

End Namespace
