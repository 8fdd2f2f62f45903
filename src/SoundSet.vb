''' <summary>
''' Serializable holder for a list of music and sound effects.
''' </summary>
<Serializable()> Public Class SoundSet
    Public MusicList As New List(Of AYMusic)
End Class
