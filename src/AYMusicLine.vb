''' <summary>
''' One line of a tune: what each of the three channels starts playing on it.
''' </summary>
<Serializable()> Public Class AYMusicLine
    ''' <summary>
    ''' A sound started on one channel: its tone period, its length in lines and its noise (0-31).
    ''' </summary>
    <Serializable()> Public Class ChannelSound
        Public AmstradTone As Short = 0
        Public Duration As Integer = 1
        Public Noise As Byte = 0
    End Class

    ''' <summary>
    ''' Nothing where the line starts no sound on that channel.
    ''' </summary>
    Public ChannelSounds(2) As ChannelSound

    Private _music As AYMusic = Nothing

    Public Sub New()
    End Sub

    Public Sub New(ByVal aMusic As AYMusic)
        _music = aMusic
    End Sub

    Public Sub SetMusic(ByVal aMusic As AYMusic)
        _music = aMusic
    End Sub

    ''' <summary>
    ''' The sound-queue record that the channel plays from this line, and the line after it: a sound
    ''' lasts Duration lines, a channel without one stays silent for one line. Past the last line the
    ''' next is Nothing.
    ''' </summary>
    Public Function GetAmstradStructAndNextLine(ByVal channel As Integer) As KeyValuePair(Of AYMusic.AmstradStruct, AYMusicLine)
        Dim rec As New AYMusic.AmstradStruct(channel)
        Dim s As ChannelSound = ChannelSounds(channel)
        Dim linesOn As Integer = 1
        If s Is Nothing Then
            rec.Duration = _music.Tempo
        Else
            rec.Tone = s.AmstradTone
            rec.Noise = s.Noise
            rec.Volume = 12
            rec.Duration = _music.Tempo * s.Duration
            linesOn = Math.Max(1, s.Duration)
        End If
        Dim nextIndex As Integer = _music.Lines.IndexOf(Me) + linesOn
        Dim nextLine As AYMusicLine = If(nextIndex < _music.Lines.Count, _music.Lines(nextIndex), Nothing)
        Return New KeyValuePair(Of AYMusic.AmstradStruct, AYMusicLine)(rec, nextLine)
    End Function

#Region " grid columns: tone 0 means no sound on that channel "
    ''' <summary>
    ''' The channel's sound, or a blank one that is not stored, so that a duration or noise typed
    ''' where there is no tone is dropped.
    ''' </summary>
    Private Function soundOf(ByVal channel As Integer) As ChannelSound
        Return If(ChannelSounds(channel), New ChannelSound With {.Duration = 0})
    End Function
    Private Sub setTone(ByVal channel As Integer, ByVal value As Short)
        If value = 0 Then
            ChannelSounds(channel) = Nothing
        Else
            If ChannelSounds(channel) Is Nothing Then ChannelSounds(channel) = New ChannelSound
            ChannelSounds(channel).AmstradTone = value
        End If
    End Sub

    <Xml.Serialization.XmlIgnore()> Public Property Tone0() As Short
        Get
            Return soundOf(0).AmstradTone
        End Get
        Set(ByVal value As Short)
            setTone(0, value)
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> Public Property Duration0() As Integer
        Get
            Return soundOf(0).Duration
        End Get
        Set(ByVal value As Integer)
            soundOf(0).Duration = value
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> Public Property Noise0() As Byte
        Get
            Return soundOf(0).Noise
        End Get
        Set(ByVal value As Byte)
            soundOf(0).Noise = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> Public Property Tone1() As Short
        Get
            Return soundOf(1).AmstradTone
        End Get
        Set(ByVal value As Short)
            setTone(1, value)
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> Public Property Duration1() As Integer
        Get
            Return soundOf(1).Duration
        End Get
        Set(ByVal value As Integer)
            soundOf(1).Duration = value
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> Public Property Noise1() As Byte
        Get
            Return soundOf(1).Noise
        End Get
        Set(ByVal value As Byte)
            soundOf(1).Noise = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> Public Property Tone2() As Short
        Get
            Return soundOf(2).AmstradTone
        End Get
        Set(ByVal value As Short)
            setTone(2, value)
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> Public Property Duration2() As Integer
        Get
            Return soundOf(2).Duration
        End Get
        Set(ByVal value As Integer)
            soundOf(2).Duration = value
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> Public Property Noise2() As Byte
        Get
            Return soundOf(2).Noise
        End Get
        Set(ByVal value As Byte)
            soundOf(2).Noise = value
        End Set
    End Property
#End Region
End Class
