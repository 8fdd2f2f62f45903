Imports System.IO

''' <summary>
''' This models three tone channels with one shared noise source and one shared envelope, keyed
''' by start millisecond. Output is 16-bit mono PCM at 22050 Hz in a MemoryStream.
''' </summary>
Public Class AY38912
    Private Class RenderState
        ''' <summary>
        ''' The envelope and noise fields below are single values shared by all three channels.
        ''' Only the sound slots are per channel.
        ''' </summary>
        Public currSound(2) As soundInfo
        ''' <summary>
        ''' based on sample frequency not in ticks
        ''' </summary>
        Public currTick As Integer = 0
        Public currEnvPeriod As Integer = 0
        'stored separately as part of reg 14
        Public currEnvShape As EEnvelopeShape = EEnvelopeShape.None
        ''' <summary>
        ''' +1 ramps up, -1 ramps down and 0 holds the current volume.
        ''' </summary>
        Public currEnvDirection As Integer = 1
        'used in tick calcualtion instead of current env period
        ''' <summary>
        ''' set to 15 (max) when an up sound is triggered and 0 when down trigger is set
        ''' </summary>
        Public currEnvVolume As Short = 0
        Public currNoisePeriod As Short = 0
        Public noiseOn As Boolean = False
    End Class
    Private Class soundInfo
        Private _endAtTick As Integer
        Public amstradvolume As Byte
        Public amstradTone As Short
        Public duration100ths As Integer
        Public hardwardEnvShape As EEnvelopeShape
        Public hardwareEnvDuration As Short
        Public noise As Byte

        ''' <summary>
        ''' tone*16 microseconds is the period, so tone 239 gives about 261.5 Hz. Tone 0 yields
        ''' Infinity rather than an exception.
        ''' </summary>
        Public ReadOnly Property Frequency() As Single
            Get
                Return 1000000 / (Me.amstradTone * 16)
            End Get
        End Property
        Public ReadOnly Property NoiseFrequency() As Single
            Get
                Return 1000000 / (Me.noise * 16)
            End Get
        End Property

        Public ReadOnly Property HardwareEnvVolChangeFrequency() As Single
            Get
                Return 0.00409626216077829 * Me.hardwareEnvDuration
            End Get
        End Property

        ''' <summary>
        ''' this is used to cut off the sound at its end tick separate to the envelope event shape end.
        ''' </summary>
        Public Property EndAtTick() As Integer
            Get
                Return _endAtTick
            End Get
            Set(ByVal Value As Integer)
                _endAtTick = Value
            End Set
        End Property
    End Class
    Public Enum EEnvelopeShape As Byte
        None = 0
        'amstrad manual lists the next 8 as follows, but later emulators use the longer table which is why in the code we check for range rather than explicit values.
        '        0	0	0	\___________________
        '1	0	1	/	  /	/	
        '2	1	0	\	\	\	
        '3	1	1	/-----------------
        JumpUpRampDownRepeat = 8
        JumpUpRampDownSilence = 9
        JumpUpRampDownRampUpRepeat = 10
        ' /\/\/\/\/
        JumpUpRampDownJumpUpStayUp = 11
        ' /-----------------
        RampUpJumpDownRepeat = 12
        ' /|/|/|/|
        RampUpStayUp = 13
        ' /------------------
        RampUpRampDownRepeat = 14
        ' /\/\/\/\
        RampUpJumpDownSilence = 15
        ' /|_________________
    End Enum
    Const NUM_CHANNELS As Integer = 3
    Const OUTPUT_FREQUENCY As Integer = 22050
    ''' <summary>
    ''' There is one list per channel, keyed by start millisecond and sorted, so the last key is
    ''' the latest start. Slot 3 exists, but only channels 0 to 2 are rendered, while
    ''' calcTotalTicks still counts slot 3.
    ''' </summary>
    Private _channelSounds(3) As System.Collections.Generic.SortedList(Of Integer, soundInfo)
    ''' <summary>
    ''' These are 16 output levels, each about the square root of 2 (3 dB) above the previous
    ''' one. Level 1 is 2^-7, level 15 is 1.0 and level 0 is silence.
    ''' </summary>
    Private _volumes() As Single = New Single(15) {0.0F, 0.007813F, 0.011049F, 0.015625F, 0.022097F, 0.03125F, 0.044194F, 0.0625F, 0.088388F, 0.125F, 0.176777F, 0.25F, 0.353553F, 0.5F, 0.707107F, 1.0F}
    ''' <summary>
    ''' This stays Nothing until the first block render, then carries the position from call to
    ''' call. Nothing in this class resets it, so RenderToWAVEntirity after earlier blocks
    ''' renders only the remainder.
    ''' </summary>
    Private _currRenderState As RenderState = Nothing

    Public Sub New()
    End Sub
    ''' <summary>
    ''' A repeated start time on the same channel replaces the earlier sound. A sound whose
    ''' start millisecond the render has already passed is never triggered. Volume must be 0..15
    ''' and, for RenderToWAVNextBlock, tone must be nonzero.
    ''' </summary>
    Public Sub AddSound(ByVal startTimeMillis As Integer, ByVal channel As Byte, ByVal amstradvolume As Byte, ByVal amstradTone As Short, ByVal duration100ths As Integer, ByVal hardwardEnvShape As EEnvelopeShape, ByVal hardwareEnvDuration As Short, ByVal noise As Byte)
        Dim sInfo As New soundInfo

        sInfo.amstradvolume = amstradvolume
        sInfo.amstradTone = amstradTone
        sInfo.duration100ths = duration100ths
        sInfo.hardwardEnvShape = hardwardEnvShape
        sInfo.hardwareEnvDuration = hardwareEnvDuration
        sInfo.noise = noise

        If _channelSounds(channel) Is Nothing Then
            _channelSounds(channel) = New System.Collections.Generic.SortedList(Of Integer, soundInfo)
        End If
        _channelSounds(channel)(startTimeMillis) = sInfo

    End Sub

    ''' <summary>
    ''' This renders at 1 MHz (1000 ticks per ms). The final block is not shortened, so its tail
    ''' is padded with silence.
    ''' </summary>
    Friend Overloads Function RenderToWAVNextBlockOriginal(ByVal blockLengthMillis As Integer) As MemoryStream

        Dim startTime As DateTime = DateAndTime.Now

        Dim sampleCountDesired As Integer
        sampleCountDesired = blockLengthMillis * 1000

        If _currRenderState Is Nothing Then
            _currRenderState = New RenderState
        End If

        Dim sentinelSampleNo As Integer
        sentinelSampleNo = _currRenderState.currTick + sampleCountDesired
        ' calcTotalTicks already counts 1 MHz ticks, so no conversion is needed here.
        If sentinelSampleNo > calcTotalTicks() Then
            sentinelSampleNo = calcTotalTicks()
        End If

        'array of 16bit values needed for wav
        Dim samplebufs(NUM_CHANNELS - 1)() As Byte
        'initialise sample buffer to all zeroes
        samplebufs(0) = New Byte(sampleCountDesired - 1) {}
        samplebufs(1) = New Byte(sampleCountDesired - 1) {}
        samplebufs(2) = New Byte(sampleCountDesired - 1) {}

        Dim sampleOffset As Integer = 0
        While _currRenderState.currTick < sentinelSampleNo

            If _currRenderState.currTick Mod 1000 = 0 Then
                'triggers are encoded in terms of milliseconds, but our current tick value is based on the output sample rate which is 22050 samples per second
                Dim millis As Integer = _currRenderState.currTick \ 1000
                'check if new sound on channel
                For chanNo As Integer = 0 To NUM_CHANNELS - 1
                    If Not _channelSounds(chanNo) Is Nothing AndAlso _channelSounds(chanNo).ContainsKey(millis) Then
                        _currRenderState.currSound(chanNo) = _channelSounds(chanNo)(millis)
                        ' 10 ms is 10000 ticks at 1 MHz, which keeps EndAtTick on a
                        ' millisecond boundary so the exact end test can match.
                        _currRenderState.currSound(chanNo).EndAtTick = _currRenderState.currTick + (_currRenderState.currSound(chanNo).duration100ths * 10000)
                        If _currRenderState.currSound(chanNo).noise > 0 Then
                            ' noise*16 ticks at 1 MHz is the NoiseFrequency period.
                            _currRenderState.currNoisePeriod = _currRenderState.currSound(chanNo).noise * 16
                        End If
                        If _currRenderState.currSound(chanNo).hardwardEnvShape <> EEnvelopeShape.None Then
                            _currRenderState.currEnvShape = _currRenderState.currSound(chanNo).hardwardEnvShape
                            ' In this method the volume steps once every duration*256 ticks.
                            _currRenderState.currEnvPeriod = _currRenderState.currSound(chanNo).hardwareEnvDuration * 256
                            'set starting volume dependant on shape selection
                            If _currRenderState.currEnvShape >= EEnvelopeShape.JumpUpRampDownRepeat AndAlso _
                                _currRenderState.currEnvShape <= EEnvelopeShape.JumpUpRampDownJumpUpStayUp Then
                                'then its a start at full volume then ramp down level shape, so envDirection is down (negative) and initial volume is max
                                _currRenderState.currEnvVolume = 15
                                _currRenderState.currEnvDirection = -1
                            Else
                                'else assume starts at zero volume and does some sort of ramp up
                                _currRenderState.currEnvVolume = 0
                                _currRenderState.currEnvDirection = 1
                            End If
                        End If
                    End If
                    If Not _currRenderState.currSound(chanNo) Is Nothing Then
                        'if the snd has ended, then delete it from the active list
                        If _currRenderState.currSound(chanNo).EndAtTick = _currRenderState.currTick Then
                            _currRenderState.currSound(chanNo) = Nothing
                        End If
                    End If
                Next
            End If

            'channel output is tx-rate. The channel ticks once for every on-off-on-off etc evetn of the square wave
            'To derive the frequency
            'Let frequency = period * duty-cycle (number of times on)
            'Therefore 1,000,000 microseconds/sec divided by the frequency of the square wave (the tone frequency) = period.
            'For each square wave output, the first 50% of the cycle is on, the second is off.
            'therefore 0-49% of the cycle is on, 50-99% is off.
            'Therefore to output a square wave of a given frequency: period/dutycycle = wavetime
            'we are using a factor of 16 because we want the channel generator (which is calculaed in microseconds for each sample) to be fed by the 16mhz clock speed/16th 1mhz
            'Which channel generators are active is a function of the sound. We are dealing here with pitch and amplitude one at a time per sound (actually thats a lie the envelope function changes both pitch and envelope continuously)
            'but this must be changed in respect to the master clocks frequency 
            'The sample frequency is the same as the tx frequency. The channel triggers once for every ontick, where an ontick is within 50% of its full square wave cycle. This is why it sounds
            'more like a consistent half, rather than the tone.

            'write the and channel samples
            For chanNo As Integer = 0 To NUM_CHANNELS - 1
                If Not _currRenderState.currSound(chanNo) Is Nothing Then
                    ' tone*16 ticks at 1 MHz is the Frequency period, e.g. tone 239 gives 3824
                    ' ticks, about 261.5 Hz. Tone 0 makes the Mod throw DivideByZeroException.
                    Dim waveTime As Integer = _currRenderState.currSound(chanNo).amstradTone * 16
                    Dim dblTickPos As Double = (_currRenderState.currTick Mod waveTime) / waveTime
                    If dblTickPos >= 0.5 Then
                        samplebufs(chanNo)(sampleOffset) = 1
                    Else
                        samplebufs(chanNo)(sampleOffset) = 0
                    End If
                End If
            Next

            'calculate noise function
            'if any of active channels has noise channel aactive then the noise channel output is added to that channels on/off cycle
            Dim dblNoisePos1 As Double
            Dim dblNoisePos2 As Double
            For chanNo As Integer = 0 To NUM_CHANNELS - 1
                If (Not _currRenderState.currSound(chanNo) Is Nothing) AndAlso _currRenderState.currSound(chanNo).noise > 0 Then
                    'set noise value for each channel with noise
                    If _currRenderState.currTick > 0 Then
                        'calc the entire noise period
                        dblNoisePos1 = (_currRenderState.currTick Mod _currRenderState.currNoisePeriod) / _currRenderState.currNoisePeriod
                        'and the last iteration
                        dblNoisePos2 = ((_currRenderState.currTick - 1) Mod _currRenderState.currNoisePeriod) / _currRenderState.currNoisePeriod
                        'if wave cycle from off to on (has reached its cycle turning point) then toggle the noise state before next on/off cycle
                        If (((dblNoisePos2 < 0.5) AndAlso (dblNoisePos1 >= 0.5)) OrElse ((dblNoisePos2 >= 0.5) AndAlso (dblNoisePos1 < 0.5))) Then
                            Static rand As New Random
                            _currRenderState.noiseOn = rand.NextDouble > 0.5
                        End If
                        If _currRenderState.noiseOn Then
                            samplebufs(chanNo)(sampleOffset) = 1
                        End If
                    End If
                End If
            Next

            'Hardware Envelopes
            'hardware envelope is specified in terms of two octets, making period periods from 0 to 65535
            'In the AY380 the clock speed is 16mhz divided by 16 = 1mhz(i.e. 1,000,000 cycles per second)
            'divide result by 256 to give hardware frequency = (16000/HR)/256
            '        Start	amstradDir	amstradHold	_currRenderState.currEnvVolume	envAnalog to	_currRenderState.currEnvPeriod	_currRenderState.volinc	_currRenderState.actVolume
            '0	0	0	0	\___________________	1	-0.066666	15
            '1	0	0	1	\___________________	0	0	0
            '2	0	1	0	\___________________	1	-0.066666	15
            '3	0	1	1	\___________________	0	0	0
            '4	1	0	0	/	  /	/	1	0.066666	0
            '5	1	0	1	/	  /	/	0	0	0
            '6	1	1	0	/	  /	/	-1	-0.066666	15
            '7	1	1	1	/	  /	/	0	0	0
            '8	0	0	0	\	\	\	-1	-0.066666	0
            '9	0	0	1	\___________________	0	0	0
            '10	0	1	0	\___________________	1	-0.066666	15
            '11	0	1	1	\___________________	0	0	0
            '12	1	0	0	/-----------------	1	-0.066666	0
            '13	1	0	1	/	  /	/	0	0	15
            '14	1	1	0	/	\/\/\/\	\	-1	-0.066666	15
            '15	1	1	1	/|_________________	0	0	0
            Dim channelNo As Integer
            ' The one envelope steps at most once per tick, however many channels use it.
            Dim envStepped As Boolean = False
            For channelNo = 0 To NUM_CHANNELS - 1
                If Not _currRenderState.currSound(channelNo) Is Nothing Then
                    If _currRenderState.currSound(channelNo).hardwardEnvShape = EEnvelopeShape.None Then
                        samplebufs(channelNo)(sampleOffset) = samplebufs(channelNo)(sampleOffset) * _currRenderState.currSound(channelNo).amstradvolume
                    Else
                        'applying to update every current env period of time, where an env period is:
                        If Not envStepped AndAlso _currRenderState.currTick Mod _currRenderState.currEnvPeriod = 0 Then
                            envStepped = True
                            'adjust volume by current volume step direction
                            _currRenderState.currEnvVolume += _currRenderState.currEnvDirection
                            'if current volume overflows its max range
                            If _currRenderState.currEnvVolume > 15 Then
                                'is it a ramp up (low to high) jump up repeat or a jump up (low to high) ramp down(high to low) repeat
                                'JumpUpRampDownRampUpRepeat or RampUpRampDownRepeat
                                'if so reset back to 14 and setup the next step direction back down
                                If _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownRampUpRepeat OrElse _currRenderState.currEnvShape = EEnvelopeShape.RampUpRampDownRepeat Then
                                    _currRenderState.currEnvVolume = 14
                                    _currRenderState.currEnvDirection = -1
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.RampUpJumpDownRepeat Then
                                    'JumpUpRampDownRepeat
                                    'rampUpJumpDownRepeat flag
                                    'reset env volume back to 0 ready for next ramp up repeat
                                    _currRenderState.currEnvVolume = 0
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.RampUpJumpDownSilence Then
                                    'rampUpJumpDownSilence flag
                                    'maintain volume at zero to evaluate silence
                                    _currRenderState.currEnvVolume = 0
                                    _currRenderState.currEnvDirection = 0
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.RampUpStayUp Then
                                    'rampUpStayUp flag
                                    'reset to highest volume and direction 0
                                    _currRenderState.currEnvVolume = 15
                                    _currRenderState.currEnvDirection = 0

                                End If
                            ElseIf _currRenderState.currEnvVolume = -1 Then
                                'if we have reached the lowest value
                                If _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownJumpUpStayUp Then
                                    'rampDownJumpUpStayDown flag
                                    'reset env volume to 15
                                    _currRenderState.currEnvVolume = 15
                                    _currRenderState.currEnvDirection = 0
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownRampUpRepeat OrElse _currRenderState.currEnvShape = EEnvelopeShape.RampUpRampDownRepeat Then
                                    'rampDownRampUpRepeat flag
                                    'reset env volume up to 1 and env direction to up
                                    _currRenderState.currEnvVolume = 1
                                    _currRenderState.currEnvDirection = 1
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownRepeat Then
                                    'rampDownRepeat flag
                                    'reset env volume to 15 to give another full volume ramp down phase
                                    _currRenderState.currEnvVolume = 15
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownSilence Then
                                    'rampDownSilence
                                    'maintain at zero volume to evaluate silence instead of sound
                                    _currRenderState.currEnvVolume = 0
                                    _currRenderState.currEnvDirection = 0
                                End If

                            End If
                        End If
                        samplebufs(channelNo)(sampleOffset) = CType(samplebufs(channelNo)(sampleOffset) * _currRenderState.currEnvVolume, Short)
                    End If
                End If
            Next
            sampleOffset += 1

            _currRenderState.currTick += 1
        End While

        Debug.WriteLine("Time to generate source AY output: " + DateAndTime.Now.Subtract(startTime).TotalMilliseconds.ToString)

        'convert to 44100 needed for wav
        'actually I don't understand why 351  works, but it does, instead of 368 (16000000/45351) vs 16000000/45351
        Dim ticksPerOutputSample As Single = 45.351475F
        ''For each block of 368 samples in our input we must find the average and output to our current output sample.
        ''for 44100 sample wav then we have a sample every 1/44100 of a second. At 22050,000 freq in our ay39812 emulator
        Dim averageLevel As Short
        'will most likely not fill the buffer as ampstrad freq at 22050 simulator is 80% of the frequency of the wav output we want for normal speed (44100 rather than 22050)
        Dim numSamplesOut As Integer = CType((sampleCountDesired * 0.02205), Integer)
        ' 45.351475 is 1000000/22050 ticks per output sample, and 0.02205 is its inverse. A
        ' 1000 ms block gives 22050 samples.
        Dim outputSampleset(NUM_CHANNELS - 1)() As Short
        outputSampleset(0) = New Short(numSamplesOut - 1) {}
        outputSampleset(1) = New Short(numSamplesOut - 1) {}
        outputSampleset(2) = New Short(numSamplesOut - 1) {}
        Dim sum As Short
        Dim sampleIndex As Integer
        For sampleIndex = 0 To numSamplesOut - 1
            For chanNo As Integer = 0 To NUM_CHANNELS - 1
                ' Rounded bounds make windows of 45 or 46 ticks, so the Short sum peaks at
                ' 46*15 = 690.
                Dim inBlockIndex As Integer = CType(sampleIndex * ticksPerOutputSample, Integer)
                Dim maxIndex As Integer = CType(((sampleIndex + 1) * ticksPerOutputSample) - 1, Integer)

                sum = 0
                ' Math.Min keeps the last window inside the input buffer.
                For sampleOffset = inBlockIndex To Math.Min(maxIndex, samplebufs(chanNo).Length - 1)
                    sum += samplebufs(chanNo)(sampleOffset)
                Next
                averageLevel = CType(sum / ((maxIndex - inBlockIndex) + 1), Short)

                'average is bang in bound for volume by time to convert sample to 16 bit multiply average of block by 10000 to get in bound average of 0 to 32767 bound
                'multiply average of block by short.maxvalue/3(max number of active channels) so we have our average for each channel (value 1 to 32767)
                'Then mix the 3 channels together, add the 3 averages, thus adding the volume up (value 1 to 98301), then mod 32768 (short.maxvalue +1) so if the result is actually larger 
                'than the short.maxvalue then get what is left over i.e. volume is any value from 0 to 32767
                outputSampleset(chanNo)(sampleIndex) = CType(_volumes(averageLevel) * 10000, Short)
            Next

        Next

        Debug.WriteLine("Time to sample AY output: " + DateAndTime.Now.Subtract(startTime).TotalMilliseconds.ToString)

        'mix channels
        Dim i As Integer
        ' The per-channel maximum of 10000 keeps the three-channel sum at or below 30000.
        For i = 0 To numSamplesOut - 1
            'I think dividing like this limits volume range and sounds as if all channels are triggered off together.
            outputSampleset(0)(i) = CType(outputSampleset(0)(i) + outputSampleset(2)(i), Short)
            outputSampleset(0)(i) = CType(outputSampleset(0)(i) + outputSampleset(1)(i), Short)
        Next

        Debug.WriteLine("Time to mix channels: " + DateAndTime.Now.Subtract(startTime).TotalMilliseconds.ToString)

        'create stream and write and return
        Return makeWAVMemoryStream(outputSampleset(0))

    End Function

    Public Overloads Function RenderToWAVNextBlock(ByVal blockLengthMillis As Integer) As MemoryStream

        Dim startTime As DateTime = DateAndTime.Now

        Dim sampleCountDesired As Integer
        sampleCountDesired = blockLengthMillis * 125

        If _currRenderState Is Nothing Then
            _currRenderState = New RenderState
        End If

        Dim sentinelSampleNo As Integer
        sentinelSampleNo = _currRenderState.currTick + sampleCountDesired
        ' calcTotalTicks counts 1 MHz ticks, and dividing by 8 turns that into this method's
        ' 125 kHz ticks, e.g. 700 ms gives 700000 and then 87500. Near the end the block is
        ' shortened to the ticks left. Once everything is rendered, sampleCountDesired becomes
        ' 0 and the call returns a WAV with no samples.
        If sentinelSampleNo > calcTotalTicks() \ 8 Then
            sentinelSampleNo = calcTotalTicks() \ 8
            'may have less samples due to end of data
            sampleCountDesired = sentinelSampleNo - _currRenderState.currTick
        End If

        'array of 16bit values needed for wav
        Dim samplebufs(NUM_CHANNELS - 1)() As Byte
        'initialise sample buffer to all zeroes
        samplebufs(0) = New Byte(sampleCountDesired - 1) {}
        samplebufs(1) = New Byte(sampleCountDesired - 1) {}
        samplebufs(2) = New Byte(sampleCountDesired - 1) {}

        Dim sampleOffset As Integer = 0
        While _currRenderState.currTick < sentinelSampleNo

            ' Triggers are checked only on whole-millisecond boundaries (125 ticks), matching
            ' the millisecond keys in _channelSounds.
            If _currRenderState.currTick Mod 125 = 0 Then
                'triggers are encoded in terms of milliseconds, but our current tick value is based on the output sample rate which is 22050 samples per second
                Dim millis As Integer = _currRenderState.currTick \ 125
                'check if new sound on channel
                For chanNo As Integer = 0 To NUM_CHANNELS - 1
                    ' The soundInfo in the list becomes the playing sound, and its EndAtTick
                    ' is rewritten on every trigger.
                    If Not _channelSounds(chanNo) Is Nothing AndAlso _channelSounds(chanNo).ContainsKey(millis) Then
                        _currRenderState.currSound(chanNo) = _channelSounds(chanNo)(millis)
                        ' 10 ms is 1250 ticks at 125 kHz. Start and end are both multiples of
                        ' 125, so the exact equality test on the trigger boundary still hits
                        ' the end tick.
                        _currRenderState.currSound(chanNo).EndAtTick = _currRenderState.currTick + (_currRenderState.currSound(chanNo).duration100ths * 1250)
                        If _currRenderState.currSound(chanNo).noise > 0 Then
                            ' noise*2 ticks at 125 kHz equals noise*16 microseconds, matching
                            ' NoiseFrequency. With noise 1 the period is 2 ticks and a new
                            ' random value is drawn every tick. The latest noisy trigger sets
                            ' the period for all channels.
                            _currRenderState.currNoisePeriod = _currRenderState.currSound(chanNo).noise * 2
                        End If
                        If _currRenderState.currSound(chanNo).hardwardEnvShape <> EEnvelopeShape.None Then
                            _currRenderState.currEnvShape = _currRenderState.currSound(chanNo).hardwardEnvShape
                            ' The "/ 16" below makes the volume step every duration*2 ticks,
                            ' so a full 16-step ramp takes duration*32 ticks, which is
                            ' duration*256 microseconds. Duration 10 steps every 20 ticks and
                            ' ramps over 320 ticks (2.56 ms).
                            _currRenderState.currEnvPeriod = _currRenderState.currSound(chanNo).hardwareEnvDuration * 32
                            ' Shapes 8 to 11 start at 15 going down. All others start at 0
                            ' going up.
                            If _currRenderState.currEnvShape >= EEnvelopeShape.JumpUpRampDownRepeat AndAlso _
                                _currRenderState.currEnvShape <= EEnvelopeShape.JumpUpRampDownJumpUpStayUp Then
                                _currRenderState.currEnvVolume = 15
                                _currRenderState.currEnvDirection = -1
                            Else
                                _currRenderState.currEnvVolume = 0
                                _currRenderState.currEnvDirection = 1
                            End If
                        End If
                    End If
                    ' A zero duration gives an EndAtTick equal to the start tick, so the sound
                    ' is cleared in the same pass and produces nothing.
                    If Not _currRenderState.currSound(chanNo) Is Nothing Then
                        'if the snd has ended, then delete it from the active list
                        If _currRenderState.currSound(chanNo).EndAtTick = _currRenderState.currTick Then
                            _currRenderState.currSound(chanNo) = Nothing
                        End If
                    End If
                Next
            End If

            'write the and channel samples
            For chanNo As Integer = 0 To NUM_CHANNELS - 1
                If Not _currRenderState.currSound(chanNo) Is Nothing Then
                    'Frequency is a function of time itself. 
                    'the smartest way I think of displaying a square wave is to use frequency t and mod by 1, so that when a particular value is triggered then you have a binary value
                    'doing it the other way and saying that t carries the binary value genuinly doesn't work right.
                    samplebufs(chanNo)(sampleOffset) = CType((_currRenderState.currTick \ _currRenderState.currSound(chanNo).amstradTone) And 1, Byte)
                End If
            Next

            'calculate noise function
            'if any of active channels has noise channel aactive then the noise channel output is added to that channels on/off cycle
            For chanNo As Integer = 0 To NUM_CHANNELS - 1
                If (Not _currRenderState.currSound(chanNo) Is Nothing) AndAlso _currRenderState.currSound(chanNo).noise > 0 Then
                    'set noise value for each channel with noise
                    If _currRenderState.currTick > 0 Then
                        'calc the entire noise period
                        Dim dblNoisePos1 As Double = (_currRenderState.currTick Mod _currRenderState.currNoisePeriod) / _currRenderState.currNoisePeriod
                        'and the last iteration
                        Dim dblNoisePos2 As Double = ((_currRenderState.currTick - 1) Mod _currRenderState.currNoisePeriod) / _currRenderState.currNoisePeriod
                        'if wave cycle from off to on (has reached its cycle turning point) then toggle the noise state before next on/off cycle
                        If (((dblNoisePos2 < 0.5) AndAlso (dblNoisePos1 >= 0.5)) OrElse ((dblNoisePos2 >= 0.5) AndAlso (dblNoisePos1 < 0.5))) Then
                            Static rand As New Random
                            ' A Static local in an instance method gives one Random per
                            ' AY38912 instance, kept across calls.
                            _currRenderState.noiseOn = rand.NextDouble > 0.5
                        End If
                        ' noiseOn is shared and persists between ticks. Noise only ever sets
                        ' the bit, so it is ORed onto the tone.
                        If _currRenderState.noiseOn Then
                            samplebufs(chanNo)(sampleOffset) = 1
                        End If
                    End If
                End If
            Next

            'Hardware Envelopes
            'hardware envelope is specified in terms of two octets, making period periods from 0 to 65535
            'In the AY380 the clock speed is 16mhz divided by 16 = 1mhz(i.e. 1,000,000 cycles per second)
            'divide result by 256 to give hardware frequency = (16000/HR)/256
            '        Start	amstradDir	amstradHold	_currRenderState.currEnvVolume	envAnalog to	_currRenderState.currEnvPeriod	_currRenderState.volinc	_currRenderState.actVolume
            '0	0	0	0	\___________________	1	-0.066666	15
            '1	0	0	1	\___________________	0	0	0
            '2	0	1	0	\___________________	1	-0.066666	15
            '3	0	1	1	\___________________	0	0	0
            '4	1	0	0	/	  /	/	1	0.066666	0
            '5	1	0	1	/	  /	/	0	0	0
            '6	1	1	0	/	  /	/	-1	-0.066666	15
            '7	1	1	1	/	  /	/	0	0	0
            '8	0	0	0	\	\	\	-1	-0.066666	0
            '9	0	0	1	\___________________	0	0	0
            '10	0	1	0	\___________________	1	-0.066666	15
            '11	0	1	1	\___________________	0	0	0
            '12	1	0	0	/-----------------	1	-0.066666	0
            '13	1	0	1	/	  /	/	0	0	15
            '14	1	1	0	/	\/\/\/\	\	-1	-0.066666	15
            '15	1	1	1	/|_________________	0	0	0
            Dim channelNo As Integer
            ' The one envelope steps at most once per tick, however many channels use it.
            Dim envStepped As Boolean = False
            For channelNo = 0 To NUM_CHANNELS - 1
                If Not _currRenderState.currSound(channelNo) Is Nothing Then
                    If _currRenderState.currSound(channelNo).hardwardEnvShape = EEnvelopeShape.None Then
                        ' A 0/1 bit times the channel volume gives a level from 0 to volume.
                        samplebufs(channelNo)(sampleOffset) = samplebufs(channelNo)(sampleOffset) * _currRenderState.currSound(channelNo).amstradvolume
                    Else
                        'applying to update every current env period of time, where an env period is:
                        If Not envStepped AndAlso _currRenderState.currTick Mod (_currRenderState.currEnvPeriod / 16) = 0 Then
                            envStepped = True
                            'adjust volume by current volume step direction
                            _currRenderState.currEnvVolume += _currRenderState.currEnvDirection
                            'if current volume overflows its max range
                            If _currRenderState.currEnvVolume > 15 Then
                                'is it a ramp up (low to high) jump up repeat or a jump up (low to high) ramp down(high to low) repeat
                                'JumpUpRampDownRampUpRepeat or RampUpRampDownRepeat
                                'if so reset back to 14 and setup the next step direction back down
                                If _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownRampUpRepeat OrElse _currRenderState.currEnvShape = EEnvelopeShape.RampUpRampDownRepeat Then
                                    ' Triangle shapes bounce: from 16 back to 14 going down.
                                    ' Without this the volume would leave 0..15.
                                    _currRenderState.currEnvVolume = 14
                                    _currRenderState.currEnvDirection = -1
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.RampUpJumpDownRepeat Then
                                    'JumpUpRampDownRepeat
                                    'rampUpJumpDownRepeat flag
                                    'reset env volume back to 0 ready for next ramp up repeat
                                    _currRenderState.currEnvVolume = 0
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.RampUpJumpDownSilence Then
                                    'rampUpJumpDownSilence flag
                                    'maintain volume at zero to evaluate silence
                                    _currRenderState.currEnvVolume = 0
                                    _currRenderState.currEnvDirection = 0
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.RampUpStayUp Then
                                    'rampUpStayUp flag
                                    'reset to highest volume and direction 0
                                    _currRenderState.currEnvVolume = 15
                                    _currRenderState.currEnvDirection = 0
                                Else
                                    ' Any shape not named above holds at 15 once it passes the
                                    ' top, which keeps the level inside _volumes.
                                    _currRenderState.currEnvVolume = 15
                                    _currRenderState.currEnvDirection = 0
                                End If
                            ElseIf _currRenderState.currEnvVolume = -1 Then
                                'if we have reached the lowest value
                                If _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownJumpUpStayUp Then
                                    'rampDownJumpUpStayDown flag
                                    'reset env volume to 15
                                    _currRenderState.currEnvVolume = 15
                                    ' Direction 0 holds the volume, so later steps change
                                    ' nothing.
                                    _currRenderState.currEnvDirection = 0
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownRampUpRepeat OrElse _currRenderState.currEnvShape = EEnvelopeShape.RampUpRampDownRepeat Then
                                    'rampDownRampUpRepeat flag
                                    'reset env volume up to 1 and env direction to up
                                    _currRenderState.currEnvVolume = 1
                                    _currRenderState.currEnvDirection = 1
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownRepeat Then
                                    'rampDownRepeat flag
                                    'reset env volume to 15 to give another full volume ramp down phase
                                    _currRenderState.currEnvVolume = 15
                                ElseIf _currRenderState.currEnvShape = EEnvelopeShape.JumpUpRampDownSilence Then
                                    'rampDownSilence
                                    'maintain at zero volume to evaluate silence instead of sound
                                    _currRenderState.currEnvVolume = 0
                                    _currRenderState.currEnvDirection = 0
                                Else
                                    ' Any other shape that bottoms out also holds at 15.
                                    _currRenderState.currEnvVolume = 15
                                    _currRenderState.currEnvDirection = 0
                                End If
                            End If
                        End If
                        ' The 0/1 bit times the shared envelope volume (0..15) is the level.
                        ' Every enveloped channel uses the same envelope state.
                        samplebufs(channelNo)(sampleOffset) = CType(samplebufs(channelNo)(sampleOffset) * _currRenderState.currEnvVolume, Short)
                    End If
                End If
            Next
            sampleOffset += 1

            _currRenderState.currTick += 1
        End While

        Debug.WriteLine("Time to generate source AY output: " + DateAndTime.Now.Subtract(startTime).TotalMilliseconds.ToString)

        'convert to 44100 needed for wav
        'actually I don't understand why 351  works, but it does, instead of 368 (16000000/45351) vs 16000000/45351
        Dim ticksPerOutputSample As Single = 5.6689343F
        ''For each block of 368 samples in our input we must find the average and output to our current output sample.
        ''for 44100 sample wav then we have a sample every 1/44100 of a second. At 22050,000 freq in our ay39812 emulator
        Dim averageLevel As Short
        'will most likely not fill the buffer as ampstrad freq at 22050 simulator is 80% of the frequency of the wav output we want for normal speed (44100 rather than 22050)
        Dim numSamplesOut As Integer = CType((sampleCountDesired * 0.1764), Integer)
        ' 5.6689343 is 125000/22050, the input ticks per output sample, and 0.1764 is its
        ' inverse. A 1000 ms block is 125000 ticks, which gives 22050 output samples at the
        ' WAV rate.
        Dim outputSampleset(NUM_CHANNELS - 1)() As Short
        outputSampleset(0) = New Short(numSamplesOut - 1) {}
        outputSampleset(1) = New Short(numSamplesOut - 1) {}
        outputSampleset(2) = New Short(numSamplesOut - 1) {}
        Dim sum As Short
        Dim sampleIndex As Integer
        For sampleIndex = 0 To numSamplesOut - 1
            For chanNo As Integer = 0 To NUM_CHANNELS - 1
                ' CType rounds, so windows alternate between 5 and 6 ticks: index 0 covers
                ' 0..5 and index 1 covers 6..10. The Short sum peaks at 6*15 = 90.
                Dim inBlockIndex As Integer = CType(sampleIndex * ticksPerOutputSample, Integer)
                Dim maxIndex As Integer = CType(((sampleIndex + 1) * ticksPerOutputSample) - 1, Integer)

                sum = 0
                For sampleOffset = inBlockIndex To Math.Min(maxIndex, samplebufs(chanNo).Length - 1)
                    sum += samplebufs(chanNo)(sampleOffset)
                Next
                ' The rounded average is a level from 0 to 15 and is used as an index into
                ' _volumes. Any higher level, from an amstradvolume above 15, would fall
                ' outside the table.
                averageLevel = CType(sum / ((maxIndex - inBlockIndex) + 1), Short)

                'average is bang in bound for volume by time to convert sample to 16 bit multiply average of block by 10000 to get in bound average of 0 to 32767 bound
                'multiply average of block by short.maxvalue/3(max number of active channels) so we have our average for each channel (value 1 to 32767)
                'Then mix the 3 channels together, add the 3 averages, thus adding the volume up (value 1 to 98301), then mod 32768 (short.maxvalue +1) so if the result is actually larger 
                'than the short.maxvalue then get what is left over i.e. volume is any value from 0 to 32767
                outputSampleset(chanNo)(sampleIndex) = CType(_volumes(averageLevel) * 10000, Short)
            Next

        Next

        Debug.WriteLine("Time to sample AY output: " + DateAndTime.Now.Subtract(startTime).TotalMilliseconds.ToString)

        'mix channels
        Dim i As Integer
        ' Each channel is at most 1.0*10000, so the three-channel sum peaks at 30000 and stays
        ' inside Short.
        For i = 0 To numSamplesOut - 1
            'I think dividing like this limits volume range and sounds as if all channels are triggered off together.
            outputSampleset(0)(i) = CType(outputSampleset(0)(i) + outputSampleset(2)(i), Short)
            outputSampleset(0)(i) = CType(outputSampleset(0)(i) + outputSampleset(1)(i), Short)
        Next

        Debug.WriteLine("Time to mix channels: " + DateAndTime.Now.Subtract(startTime).TotalMilliseconds.ToString)

        'create stream and write and return
        Return makeWAVMemoryStream(outputSampleset(0))

    End Function

    ''' <summary>
    ''' The argument is the total length in ms. Since the render state persists, this covers
    ''' only what earlier block calls left.
    ''' </summary>
    Public Function RenderToWAVEntirity() As MemoryStream
        Return RenderToWAVNextBlock(calcTotalTicks() \ 1000)
    End Function

    ''' <summary>
    ''' This writes the 44-byte PCM header followed by the samples.
    ''' </summary>
    Private Function makeWAVMemoryStream(ByVal sampleData() As Short) As MemoryStream
        Dim binaryWriter As BinaryWriter
        Dim chunksize As UInteger = sampleData.Length * 2
        Dim fs As New MemoryStream
        binaryWriter = New BinaryWriter(fs)

        ' BinaryWriter encodes chars as UTF-8, so each ASCII tag takes one byte.
        binaryWriter.Write("RIFF".ToCharArray)
        Dim len As UInteger
        'sub chunk starts with return address after chunksize value is read
        'size of subchunk is total length of unit16 values stored
        'this is len of sub chunk data (i.e. sum total of all uint16 array values in bytes)
        'plus the length from the return address to the first sub chunk data value - which is actually chunksize + wave = 8 bytes.
        'total into chunksize therefore is =len(chunksize) + 8 (8 bytes makes up rest of chunk header before data starts)
        len = chunksize + 8 + 24 + 4
        ' The RIFF size counts everything after this field: 4 for "WAVE", 24 for the fmt chunk
        ' and 8 for the data header, which is chunksize + 36.
        binaryWriter.Write(len)

        binaryWriter.Write("WAVE".ToCharArray)
        binaryWriter.Write("fmt ".ToCharArray)
        binaryWriter.Write(CType(16, UInteger))
        binaryWriter.Write(CType(1, UShort))
        ' This is mono. The sample rate that follows must equal the 22050 the renderers
        ' resample to, and the byte rate is 22050*2 bytes.
        binaryWriter.Write(CType(1, UShort))
        'sample rate is technically dword but we can't have 44010 as a dword (we
        'may as well use an unsigned int
        binaryWriter.Write(CType(OUTPUT_FREQUENCY, UInteger))
        'byte rate
        binaryWriter.Write(CType(44100, UInteger))

        '[10,11]	2	Block align	1 = 8-bit mono, 2 = 8-bit stereo or 16-bit mono, 4 = 16-bit stereo
        binaryWriter.Write(CType(2, UShort))
        '[12,13]	2	Bits per sample	8 bits = 8, 16 bits = 16
        binaryWriter.Write(CType(16, UShort))
        binaryWriter.Write("data".ToCharArray)
        binaryWriter.Write(chunksize)
        ' Write the samples
        Dim s As Short
        For Each s In sampleData
            binaryWriter.Write(s)
        Next

        ' chunksize + 44 equals the bytes written, so the buffer is trimmed to exact length.
        ' Capacity below Length would throw.
        fs.Capacity = chunksize + 8 + 24 + 12
        ' Rewind so the caller reads from the RIFF header.
        fs.Position = 0

        Return fs
    End Function

    ''' <summary>
    ''' This returns microseconds (1 MHz ticks), using only the latest-starting sound on each
    ''' channel. A last sound at 500 ms lasting 20 hundredths gives 700 ms, which is 700000.
    ''' Totals above about 2147483 ms overflow Integer.
    ''' </summary>
    Private Function calcTotalTicks() As Integer
        'returns total number of ticks that the entire sound lasts for
        Dim totalSoundLenInMillis As Integer = 0
        Dim soundsOnChannel As SortedList(Of Integer, soundInfo)
        For Each soundsOnChannel In _channelSounds
            If Not soundsOnChannel Is Nothing AndAlso soundsOnChannel.Count > 0 Then
                Dim timePosOfLastSoundMillis As Integer = soundsOnChannel.Keys(soundsOnChannel.Count - 1)
                Dim lastSoundInfo As soundInfo = soundsOnChannel(timePosOfLastSoundMillis)
                'units of duration are in 1/100th of sec i.e. 10000 microsecs
                totalSoundLenInMillis = Math.Max(totalSoundLenInMillis, timePosOfLastSoundMillis + lastSoundInfo.duration100ths * 10)
            End If
        Next

        Return totalSoundLenInMillis * 1000
    End Function

    ''' <summary>
    ''' This uses one tick per output sample at 22050 Hz and does not touch _currRenderState.
    ''' </summary>
    Friend Function RenderToWAVOLD() As MemoryStream

        Dim currSample As Integer = 0
        Dim currSound(2) As soundInfo
        Dim noiseFreq As Single = 0
        Dim noiseVal As Boolean = False


        ' calcTotalTicks counts microseconds, and this method counts 22050 Hz samples.
        Dim totalLen As Integer = CType(calcTotalTicks() / (1000000 / OUTPUT_FREQUENCY), Integer)

        'array of 16bit values needed for wav
        Dim samplebufs(NUM_CHANNELS - 1)() As Short
        'initialise sample buffer to all zeroes
        samplebufs(0) = New Short(totalLen - 1) {}
        samplebufs(1) = New Short(totalLen - 1) {}
        samplebufs(2) = New Short(totalLen - 1) {}

        While currSample < totalLen

            'triggers are encoded in terms of milliseconds, but our current sample value is based on the output sample rate which is 22050 samples per second
            Dim millis As Integer = CType(currSample / (OUTPUT_FREQUENCY / 1000), Integer)
            'check if new sound on channel
            Dim chanNo As Integer
            ' About 22 samples round to each millisecond, so a trigger is re-applied on each
            ' of them and EndAtTick moves later every time.
            For chanNo = 0 To NUM_CHANNELS - 1
                If Not _channelSounds(chanNo) Is Nothing AndAlso _channelSounds(chanNo).ContainsKey(millis) Then
                    currSound(chanNo) = _channelSounds(chanNo)(millis)
                    'this is in units of 10ms but we are looking up on 22,050 
                    'End After Sound
                    '200	=	200*10	=	2000 mils	=	1000 *2000/1000 millis	=	22,050 * 2000  = Sample no 44100000/22,050 = 2000 
                    currSound(chanNo).EndAtTick = CType(currSample + (OUTPUT_FREQUENCY / 1000 * (currSound(chanNo).duration100ths * 10)), Integer)
                    'bif noise flag is provided set it too
                    If currSound(chanNo).noise > 0 Then
                        ' noiseFreq is shared, so the last noisy trigger sets it for all
                        ' channels.
                        noiseFreq = currSound(chanNo).NoiseFrequency
                    End If
                End If
                'delete any sound that has finished
                If Not currSound(chanNo) Is Nothing Then
                    'if the snd has ended, then delete it from the active list
                    If currSound(chanNo).EndAtTick = currSample Then
                        currSound(chanNo) = Nothing
                    End If
                End If
            Next


            'Write channel samples
            For chanNo = 0 To NUM_CHANNELS - 1
                If Not currSound(chanNo) Is Nothing Then
                    Dim dblTickPos As Single
                    ' For tone 239 (about 261.5 Hz) this is about 84.3 samples per cycle.
                    Dim numTicksPerSampleForCurrChan As Single = OUTPUT_FREQUENCY / currSound(chanNo).Frequency

                    'if a longer sound override/occurs after this one, but current end time is beyond that start time
                    'then the end is masked. it never ends only whose end is later compared to an ever increasing timer which is greater.

                    'given that a new note may have kicked on before previous has ended we can divide the current sample number
                    'by the number of samples to get the notes total duration.

                    'there diminishing pulse width starts at full height in successive pulses, each pulse starts lower and 
                    'lower from uts start point. Both at zero at infinity.
                    'the successive pulse starts where the last pulse end, since square wave is a series of square pulses. 
                    'Therefore to calculate the start of any pulse when the start of the first pulse is at time x = 0,
                    'given any width w, then any pulses start time = w*p where p is the current pulse number including the 0th pulsenumber.
                    'so if we are at time 6ms into a period of 5 then these are the the start of the fourth pulse.
                    dblTickPos = currSample / numTicksPerSampleForCurrChan
                    dblTickPos = Math.Abs(dblTickPos - Math.Truncate(dblTickPos))
                    If dblTickPos >= 0.5 Then
                        samplebufs(chanNo)(currSample) = 1
                    Else
                        samplebufs(chanNo)(currSample) = 0
                    End If
                End If
            Next

            'calculate noise function
            For chanNo = 0 To NUM_CHANNELS - 1
                If Not currSound(chanNo) Is Nothing AndAlso currSound(chanNo).noise > 0 Then
                    'set noise value for each channel with noise
                    If currSample > 0 Then
                        Dim numTicksPerNoiseSample As Single = OUTPUT_FREQUENCY / noiseFreq
                        ' At 2 samples per cycle each sample crosses the midpoint, so the
                        ' fastest noise draws a new value every sample.
                        If numTicksPerNoiseSample < 2.0F Then
                            numTicksPerNoiseSample = 2.0F
                        End If
                        Dim dblTickPos2, dblTickPos1 As Single
                        dblTickPos1 = currSample / numTicksPerNoiseSample
                        dblTickPos1 = Math.Abs(dblTickPos1 - Math.Truncate(dblTickPos1))
                        dblTickPos2 = (currSample - 1) / numTicksPerNoiseSample
                        dblTickPos2 = Math.Abs(dblTickPos2 - Math.Truncate(dblTickPos2))
                        'if the old point and new point have crossed the mid threshold change the noise value
                        If Math.Round(dblTickPos2, MidpointRounding.AwayFromZero) <> Math.Round(dblTickPos1, MidpointRounding.AwayFromZero) Then
                            Static rand As New Random
                            noiseVal = rand.NextDouble > 0.5
                        End If
                        If noiseVal Then
                            samplebufs(chanNo)(currSample) = 1
                        End If
                    End If
                End If
            Next

            ''Hardware Envelopes
            ''hardware envelope is specified in terms of two octets, making period periods from 0 to 65535
            ''In the AY380 the clock speed is 16mhz divided by 16 = 1mhz(i.e. 1,000,000 cycles per second)
            ''divide result by 256 to give hardware frequency = (16000/HR)/256
            ''        Start	amstradDir	amstradHold	envVol	envAnalog to	envPeriod	volinc	actVolume
            ''0	0	0	0	\___________________	1	-0.066666	15
            ''1	0	0	1	\___________________	0	0	0
            ''2	0	1	0	\___________________	1	-0.066666	15
            ''3	0	1	1	\___________________	0	0	0
            ''4	1	0	0	/	  /	/	1	0.066666	0
            ''5	1	0	1	/	  /	/	0	0	0
            ''6	1	1	0	/	  /	/	-1	-0.066666	15
            ''7	1	1	1	/	  /	/	0	0	0
            ''8	0	0	0	\	\	\	-1	-0.066666	0
            ''9	0	0	1	\___________________	0	0	0
            ''10	0	1	0	\___________________	1	-0.066666	15
            ''11	0	1	1	\___________________	0	0	0
            ''12	1	0	0	/-----------------	1	-0.066666	0
            ''13	1	0	1	/	  /	/	0	0	15
            ''14	1	1	0	/	\/\/\/\	\	-1	-0.066666	15
            ''15	1	1	1	/|_________________	0	0	0
            For chanNo = 0 To NUM_CHANNELS - 1
                If Not currSound(chanNo) Is Nothing Then
                    If currSound(chanNo).hardwardEnvShape = EEnvelopeShape.None Then
                        ' Volume 15 gives 10000, as in the block renderers, so the three-channel
                        ' sum stays inside Short.
                        samplebufs(chanNo)(currSample) = CType(samplebufs(chanNo)(currSample) * (currSound(chanNo).amstradvolume * 10000 \ 15), Short)
                    End If
                End If
            Next

            currSample += 1
        End While

        'mix channels
        For currSample = 0 To totalLen - 1
            samplebufs(0)(currSample) = CType(samplebufs(0)(currSample) + samplebufs(1)(currSample), Short)
            samplebufs(0)(currSample) = CType(samplebufs(0)(currSample) + samplebufs(2)(currSample), Short)
        Next

        'create stream and write and return
        Return makeWAVMemoryStream(samplebufs(0))

    End Function

End Class
