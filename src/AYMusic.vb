' Keeps a named tune as lines that each hold up to three channel sounds, and turns it either into
' assembly text or into an AY38912 emulator timeline. The assembly comes in three parts that refer
' to each other: GenerateAssemblyStruct writes a block labelled Name whose words point at the
' .musicData labels from GenerateAssemblyNotes, and GenerateAssemblyFns loads ix with that same
' label. All three outputs must therefore land in one assembled source. AYSFX changes the note
' output to exactly four records per channel.
Imports System.Text

<Serializable()> Public Class AYMusic
    Protected _tempo As Integer = 10   ' ticks per note (default value set here)
    Protected _name As String = "NewMusic"
    ''' <summary>
    ''' Bumped on every Name assignment, even when the cleaned name is unchanged.
    ''' </summary>
    Protected _version As Long = 0
    ''' <summary>
    ''' Passing Me lets the list attach every inserted line to this music.
    ''' </summary>
    Protected _lines As New BindableLines(Me)
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Name becomes part of assembly labels, so spaces are removed and a leading digit gets
            ' an S, e.g. "1 up" gives "S1up".
            value = value.Replace(" ", "")
            If value.Length > 0 AndAlso IsNumeric(value.Chars(0)) Then
                value = "S" + value
            End If
            _name = value
            _version += 1
        End Set
    End Property
    Public Property Tempo() As Integer
        Get
            Return _tempo
        End Get
        Set(ByVal value As Integer)
            _tempo = value
        End Set
    End Property
    Public ReadOnly Property Lines() As BindableLines
        Get
            Return _lines
        End Get
    End Property
    Public Sub GenerateAssemblyStruct(ByVal sb As StringBuilder)
        ' The first three words (current note) and the last three (first note) all start at each
        ' channel's data label.
        sb.Append(vbCrLf + vbCrLf + "." + Name + vbCrLf)
        sb.Append("word musicData" + Name + "0 ; current note chan 0" + vbCrLf)
        sb.Append("word musicData" + Name + "1 ; current note chan 1" + vbCrLf)
        sb.Append("word musicData" + Name + "2 ; current note chan 2" + vbCrLf)
        sb.Append("word musicData" + Name + "0 ; first note chan 0" + vbCrLf)
        sb.Append("word musicData" + Name + "1 ; first note chan 1" + vbCrLf)
        sb.Append("word musicData" + Name + "2 ; first note chan 2" + vbCrLf)
    End Sub
    Public Overridable Sub GenerateAssemblyFns(ByVal sb As StringBuilder)
        ' Both routines only load ix with this music's header and pass it to the shared musicInit
        ' or musicQueue routine.
        sb.Append("." + Name + "Init" + vbCrLf + "ld ix, " + Name + vbCrLf + "call musicInit" + vbCrLf + "ret" + vbCrLf)
        sb.Append("." + Name + "Queue" + vbCrLf + "ld ix, " + Name + vbCrLf + "call musicQueue" + vbCrLf + "ret" + vbCrLf + vbCrLf)
    End Sub


    ''' <summary>
    ''' soundEventCnt returns the largest record count of the three channels, not their sum.
    ''' </summary>
    Public Function GenerateAssemblyNotes(Optional ByRef soundEventCnt As Integer = 0) As String
        soundEventCnt = 0
        Dim sb As New StringBuilder
        Dim chanCnt As Integer = 0
        Do While chanCnt < 3
            Dim eventCnt As Integer = 0


            sb.Append(vbCrLf + ".musicData" + Name + chanCnt.ToString + vbCrLf)
            If _lines.Count > 0 Then
                Dim l As AYMusicLine = _lines(0)
                Dim cnt As Integer = 0
                Do
                    ' Each line yields its record for this channel plus the line to visit next, so
                    ' the walk follows those links rather than list order.
                    Dim pair As KeyValuePair(Of AmstradStruct, AYMusicLine) = l.GetAmstradStructAndNextLine(chanCnt)
                    sb.Append(pair.Key.ToString + vbCrLf)
                    eventCnt += 1
                    ' move on to the next line LAST..
                    l = pair.Value
                    cnt += 1
                Loop While l IsNot Nothing AndAlso (Not TypeOf Me Is AYSFX OrElse cnt < 4)
                If TypeOf Me Is AYSFX Then
                    ' An SFX with fewer than four lines is padded with records that carry only the
                    ' channel bit, so every channel has exactly four.
                    While (cnt < 4)
                        sb.Append(New AmstradStruct(chanCnt).ToString + vbCrLf)
                        cnt += 1
                    End While
                End If
            End If
            ' The zero byte ends each channel's data.
            sb.Append("byte &00 ; go back to start of music" + vbCrLf)
            soundEventCnt = Math.Max(soundEventCnt, eventCnt)
            chanCnt += 1
        Loop
        Return sb.ToString
    End Function

    Public Function PopulateAYEmu() As AY38912
        Dim ay As New AY38912
        Dim sound_t As Integer = 0
        ' Every line starts tempo*10 ticks after the previous one, e.g. tempo 10 puts lines at 0,
        ' 100 and 200, while each sound lasts tempo*Duration.
        For Each l As AYMusicLine In _lines
            For cnt As Integer = 0 To 2
                Dim s As AYMusicLine.ChannelSound = l.ChannelSounds(cnt)
                If s IsNot Nothing Then
                    ay.AddSound(sound_t, cnt, 12, s.AmstradTone, _tempo * s.Duration, AY38912.EEnvelopeShape.None, 0, s.Noise)
                End If
            Next
            sound_t += _tempo * 10
        Next
        Return ay
    End Function

    ''' <summary>
    ''' One note record, written in field order as the bytes and words the player reads.
    ''' </summary>
    Public Class AmstradStruct
        Public ChannelStatus As Byte
        Public VolEnv As Byte = 0                   ' address of volume envelope
        Public ToneEnv As Byte = 0                  ' tone envelope table
        Public Tone As UInt16 = 0                   ' 12 bit tone but pass in 16
        Public Noise As Byte = 0                    ' 5 bit noise
        Public Volume As Byte = 0                   ' volume (0..15)
        Public Duration As UInt16 = 0               ' duration (in ticks)
        Public Sub New()
        End Sub
        Public Sub New(ByVal aChannel As Integer)
            ' The channel becomes a single bit: channel 0 gives 1, 1 gives 2, 2 gives 4.
            ChannelStatus = Math.Pow(2, aChannel)
        End Sub
        Public Overrides Function ToString() As String
            Dim s As String = ""
            s += "byte &" + ChannelStatus.ToString("X2") + vbCrLf
            s += "byte &" + VolEnv.ToString("X2") + vbCrLf
            s += "byte &" + ToneEnv.ToString("X2") + vbCrLf
            s += "word &" + Tone.ToString("X2") + vbCrLf
            s += "byte &" + Noise.ToString("X2") + vbCrLf
            s += "byte &" + Volume.ToString("X2") + vbCrLf
            s += "word &" + Duration.ToString("X2") + vbCrLf
            Return s
        End Function
    End Class
End Class
