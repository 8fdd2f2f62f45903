''' <summary>
''' Holds sound chip register dumps as 16-byte frames, one per playback tick, loaded from a YM5 or
''' YM6 file or built with AddRegisterFrame. Files without either signature are extracted with the
''' bundled 7z tool into the temporary folder and the copy is read instead. RenderToAY turns the
''' frames into timed AY38912 sound events at Frequency frames per second, and Play renders those to
''' WAV and plays them.
''' </summary>
Public Class YMStream
#Region "private"
    Private _frequency As Integer = 50
    Private _frames As List(Of Byte())
#End Region
#Region "public"
    Public ReadOnly Property Populated() As Boolean
        Get
            Return Not (_frames Is Nothing)
        End Get
    End Property

    Public Property Frequency() As Integer
        Get
            Return _frequency
        End Get
        Set(ByVal value As Integer)
            _frequency = value
        End Set
    End Property
#End Region

    Public Sub New()
        _frames = New List(Of Byte())
    End Sub


    Public Sub New(ByVal ymFileName As String)
        Try
            Dim fileData As Byte()
            Dim txtData As String = My.Computer.FileSystem.ReadAllText(ymFileName)
            If Not (txtData.StartsWith("YM5!LeOnArD!") OrElse txtData.StartsWith("YM6!LeOnArD!")) Then
                ' The extracted copy is expected in the temporary folder under the archive's file
                ' name with "5" appended; a stale copy is deleted first.
                Dim extractedFileName As String = System.IO.Path.GetTempPath() + System.IO.Path.GetFileName(ymFileName) + "5"
                If My.Computer.FileSystem.FileExists(extractedFileName) Then
                    My.Computer.FileSystem.DeleteFile(extractedFileName)
                End If

                Dim extractCommand As String = """" + Application.StartupPath + "\libs\7z"" e -o""" + System.IO.Path.GetTempPath() + """ """ + ymFileName + """"
                Shell(extractCommand, AppWinStyle.NormalFocus, True, -1)
                fileData = My.Computer.FileSystem.ReadAllBytes(extractedFileName)

                My.Computer.FileSystem.DeleteFile(extractedFileName)
            Else
                fileData = My.Computer.FileSystem.ReadAllBytes(ymFileName)
            End If

            ' A non-zero byte 19 means the data is stored register by register across all frames
            ' instead of frame by frame; the frame count is big-endian in bytes 12 to 15.
            Dim interleaved As Boolean = (fileData(19) > 0)
            Dim nTotalFrames As Long = fileData(12) * 16777216.0 + fileData(13) * 65536.0 + fileData(14) * 256.0 + fileData(15)
            If nTotalFrames * 16 > fileData.Length - 4 Then
                Throw New System.IO.InvalidDataException("The frame count does not match the file length.")
            End If

            _frames = New List(Of Byte())(nTotalFrames)

            For i As Integer = 1 To nTotalFrames
                Dim newFrameData(15) As Byte
                _frames.Add(newFrameData)
            Next

            ' The data is taken as the block ending 4 bytes before the file's end, so the header
            ' length need not be parsed: 100 frames in a 2000-byte file start at 2000 - 4 - 1600 =
            ' 396.
            Dim filePos As Long = fileData.Length - 4 - (nTotalFrames * 16)

            If (interleaved) Then
                For r As Integer = 0 To 15
                    For f As Long = 0 To nTotalFrames - 1
                        _frames.Item(f)(r) = fileData(filePos)
                        filePos += 1
                    Next
                Next

            Else
                For f As Long = 0 To nTotalFrames - 1
                    For r As Integer = 0 To 15
                        _frames.Item(f)(r) = fileData(filePos)
                        filePos += 1
                    Next
                Next
            End If
        Catch ex As Exception
            ' Any failure is reported in a message box and the object is still created, possibly
            ' with no frame list.
            MsgBox("Error opening file : " + ex.Message)
        End Try
    End Sub

    Public Sub AddRegisterFrame(ByVal r0 As Byte, ByVal r1 As Byte, ByVal r2 As Byte, _
                                 ByVal r3 As Byte, ByVal r4 As Byte, ByVal r5 As Byte, _
                                 ByVal r6 As Byte, ByVal r7 As Byte, ByVal r8 As Byte, _
                                 ByVal r9 As Byte, ByVal r10 As Byte, ByVal r11 As Byte, _
                                 ByVal r12 As Byte, ByVal r13 As Byte, ByVal r14 As Byte, _
                                 ByVal r15 As Byte)
        _frames.Add(New Byte() {r0, r1, r2, r3, r4, r5, r6, r7, r8, r9, r10, r11, r12, r13, r14, r15})
    End Sub

    Public Function RenderToAY() As AY38912
        Dim reg As New AY38912
        Dim stamp As Integer = 0
        ' Whole milliseconds per frame, e.g. 20 at 50 frames per second; the stamp advances by
        ' this after each frame.
        Dim chipPeriod As Integer = 1000 \ _frequency
        For Each frame() As Byte In _frames
            For ch As Integer = 0 To 2 'Loop through Channel A, B and C
                ' Tone period comes from registers 2×ch (low) and 2×ch+1 (high), volume from the
                ' low 4 bits of register 8+ch, whose bit 4 selects the envelope shape in register
                ' 13.
                Dim tonePeriod As Integer = frame(ch * 2 + 1) * 256 + frame(ch * 2) 'Get tone period for channel
                Dim volume As Integer = frame(ch + 8) And &HF
                Dim env As Integer = If(((frame(ch + 8) And &H10) = &H10), frame(13), 0)
                Dim envShape As AY38912.EEnvelopeShape = env
                If CInt(envShape) <> env Then Debug.WriteLine(env)
                Dim envPeriod As Integer = frame(12) * 256 + frame(11)
                Dim noisePeriod As Integer = frame(6) And &H1F

                ' A set bit in mixer register 7 turns a source off: bits 3 to 5 give noise period
                ' 0 and bits 0 to 2 give tone period 1, so &H38 silences all noise and keeps all
                ' tones.
                If (frame(7) And Math.Pow(2, ch + 3)) = Math.Pow(2, ch + 3) Then noisePeriod = 0
                If (frame(7) And Math.Pow(2, ch)) = Math.Pow(2, ch) Then tonePeriod = 1

                reg.AddSound(stamp, ch, CByte(volume), tonePeriod, chipPeriod, envShape, envPeriod, noisePeriod)
            Next

            stamp += chipPeriod 'Next sample
        Next

        Return reg
    End Function

    ''' <summary>
    ''' Renders the whole stream first, then blocks the calling thread until playback ends.
    ''' </summary>
    Public Sub Play()
        Dim player As New System.Media.SoundPlayer
        player.Stream = RenderToAY.RenderToWAVEntirity()
        player.Load()
        player.PlaySync()
    End Sub
End Class
