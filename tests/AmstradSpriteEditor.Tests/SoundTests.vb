''' <summary>
''' Tunes and effects: their sound-queue records, their place in the project file, and their
''' sound through the Sound window and the audio stand-in (stubs/asound.conf).
''' </summary>
Public Class SoundTests

    ''' <summary>
    ''' Raw samples sent to the audio device land in this file, and playedBytes reads them from
    ''' here.
    ''' </summary>
    Private Const AudioFile As String = "/tmp/amsprite-audio.raw"

    ''' <summary>
    ''' The numbers come in pairs of tone then duration, one pair per channel. A tone of 0 leaves
    ''' that channel Nothing, so line(tune, 0, 0, 300, 1) sets only channel 1. With no numbers, the
    ''' line has no sounds.
    ''' </summary>
    Private Function line(ByVal music As AYMusic, ByVal ParamArray toneAndDurationPerChannel() As Integer) As AYMusicLine
        Dim l As New AYMusicLine
        music.Lines.Add(l)
        For ch As Integer = 0 To toneAndDurationPerChannel.Length \ 2 - 1
            If toneAndDurationPerChannel(ch * 2) <> 0 Then
                l.ChannelSounds(ch) = New AYMusicLine.ChannelSound With {.AmstradTone = toneAndDurationPerChannel(ch * 2), .Duration = toneAndDurationPerChannel(ch * 2 + 1)}
            End If
        Next
        Return l
    End Function

    ''' <summary>
    ''' Builds the expected text of one queue record, with one item per line and a blank line after.
    ''' X2 pads to at least two digits, so &amp;H12C prints as "12C".
    ''' </summary>
    Private Function record(ByVal channelBit As Integer, ByVal tone As Integer, ByVal volume As Integer, ByVal duration As Integer) As String
        Return String.Format("byte &{0:X2}|byte &00|byte &00|word &{1:X2}|byte &00|byte &{2:X2}|word &{3:X2}||", channelBit, tone, volume, duration).Replace("|", vbCrLf)
    End Function

    Private Function playedBytes(ByVal play As Action) As Byte()
        ' Deleting the old capture stops a previous test's samples from being read.
        If File.Exists(AudioFile) Then File.Delete(AudioFile)
        play()
        ' the device is closed, and the file completed, once the player is collected
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Dim size As Long = -1
        ' Polls every 250 ms, for about 5 seconds at most, until two readings in a row give the
        ' same nonzero size.
        For wait As Integer = 1 To 20
            Threading.Thread.Sleep(250)
            If size = New FileInfo(AudioFile).Length AndAlso size > 0 Then Exit For
            size = New FileInfo(AudioFile).Length
        Next
        Return File.ReadAllBytes(AudioFile)
    End Function

    ''' <summary>
    ''' What reached the device is the rendered sound, sample for sample. Mono's player closes the
    ''' device before its last buffers reach the stand-in's file, so the file may end early.
    ''' </summary>
    Private Sub assertPlayed(ByVal rendered As Byte(), ByVal played As Byte())
        ' At least half the rendered bytes must arrive, they must match the start of the render,
        ' and they must not all be zero.
        Assert.InRange(played.Length, rendered.Length \ 2, rendered.Length)
        Assert.Equal(rendered.Take(played.Length), played)
        Assert.Contains(played, Function(b) b <> 0)
    End Sub

    <Fact>
    Public Sub ATuneQueuesEachChannelsSoundsAndSilences()
        ' With tempo 10, each line lasts 10, so a note held for 2 lines has duration 20 (shown as
        ' &14).
        Dim tune As New AYMusic With {.Name = "theme", .Tempo = 10}
        line(tune, 100, 2, 200, 1)
        line(tune, 0, 0, 300, 1)
        line(tune, 50, 1)
        Dim events As Integer
        Dim notes As String = tune.GenerateAssemblyNotes(events)
        ' channel 0 holds its first note for two lines, then plays the third line's
        Assert.Contains(".musicDatatheme0" & vbCrLf & record(1, &H64, 12, 20) & record(1, &H32, 12, 10) & "byte &00", notes)
        ' channel 1 moves on every line, and is silent on the third
        Assert.Contains(".musicDatatheme1" & vbCrLf & record(2, &HC8, 12, 10) & record(2, &H12C, 12, 10) & record(2, 0, 0, 10) & "byte &00", notes)
        ' Channel 2 is never given a sound, so it gets one silent record per line.
        Assert.Contains(".musicDatatheme2" & vbCrLf & record(4, 0, 0, 10) & record(4, 0, 0, 10) & record(4, 0, 0, 10) & "byte &00", notes)
        ' For these three lines, events comes back as 3.
        Assert.Equal(3, events)
    End Sub

    <Fact>
    Public Sub AnSFXKeepsFourRecordsAndWarnsPastFourLines()
        Dim sfx As New AYSFX With {.Name = "zap"}
        Dim reports As New List(Of Boolean)
        ' Each report is True while the effect has four lines or fewer.
        AddHandler sfx.SFXStatusMessage, Sub(ok) reports.Add(ok)
        line(sfx, 100, 1)
        line(sfx, 120, 1)
        Assert.Equal({True, True}, reports.ToArray)
        ' two lines are padded to four records with empty ones
        Assert.Contains(".musicDatazap0" & vbCrLf & record(1, 100, 12, 10) & record(1, 120, 12, 10) & record(1, 0, 0, 0) & record(1, 0, 0, 0) & "byte &00", sfx.GenerateAssemblyNotes())

        ' Four more lines make six, which goes past four, so the last report is False. The record
        ' count still stops at 4.
        For i As Integer = 1 To 4
            line(sfx, 130 + i, 1)
        Next
        Assert.False(reports.Last)
        Dim events As Integer
        sfx.GenerateAssemblyNotes(events)
        Assert.Equal(4, events)
        ' Index 5 is removed before index 4 so the second removal still points at the intended
        ' line. This brings the effect back to four lines and a True report.
        sfx.Lines.RemoveAt(5)
        sfx.Lines.RemoveAt(4)
        Assert.True(reports.Last)
    End Sub

    <Fact>
    Public Sub TunesAndEffectsSurviveTheProjectFile()
        Dim project As New SpriteSet
        Dim tune As New AYMusic With {.Name = "theme", .Tempo = 7}
        line(tune, 100, 3, 0, 0, 40, 1)
        line(tune)
        Dim sfx As New AYSFX With {.Name = "zap"}
        line(sfx, 0, 0, 90, 2)
        project.Sound.MusicList.Add(tune)
        project.Sound.MusicList.Add(sfx)

        ' The tune and the effect are written to the project XML and read back.
        Dim loaded As SpriteSet = SpriteSet.FromXML(project.toXML)
        Dim loadedTune As AYMusic = loaded.Sound.MusicList(0)
        Assert.Equal(7, loadedTune.Tempo)
        Assert.Equal(2, loadedTune.Lines.Count)
        ' Duration0, Tone1 and Tone2 read the same per-channel sounds that line() set. Channel 1
        ' was left empty and reads tone 0.
        Assert.Equal(3, loadedTune.Lines(0).Duration0)
        Assert.Equal(0, loadedTune.Lines(0).Tone1)
        Assert.Equal(40, loadedTune.Lines(0).Tone2)
        ' An empty line stays empty after loading.
        Assert.Null(loadedTune.Lines(1).ChannelSounds(0))
        Assert.IsType(Of AYSFX)(loaded.Sound.MusicList(1))
        ' The loaded entries produce the same assembly as the originals.
        Assert.Equal(tune.GenerateAssemblyNotes(), loadedTune.GenerateAssemblyNotes())
        Assert.Equal(sfx.GenerateAssemblyNotes(), loaded.Sound.MusicList(1).GenerateAssemblyNotes())
    End Sub

    <Fact>
    Public Sub TheSoundWindowMakesPlaysAndAssemblesItsEntries()
        Dim project As New SpriteSet
        Using frm As New SoundFrm(project)
            frm.Show()
            frm.btnNewTune.PerformClick()
            Dim tune As AYMusic = project.Sound.MusicList.Single
            ' A new tune becomes the selection, and the grid is bound to that tune's own Lines
            ' list.
            Assert.Same(tune.Lines, frm.dgvLines.DataSource)
            ' Each answer is set up before the click that asks for it: first the name, then the
            ' tempo.
            AnswerInput("theme")
            frm.btnRename.PerformClick()
            AnswerInput("8")
            frm.btnTempo.PerformClick()
            Assert.Equal("theme", frm.lvMusic.Items(0).Text)
            ' lines come from Add Line and are edited through the grid's columns
            frm.btnAddLine.PerformClick()
            frm.btnAddLine.PerformClick()
            Assert.Equal(2, frm.dgvLines.Rows.Count)
            tune.Lines(0).Tone0 = 200
            tune.Lines(0).Duration0 = 2
            tune.Lines(1).Tone1 = 300
            tune.Lines(1).Duration1 = 1

            ' the first note lasts 2 lines of 8 hundredths, as long as the whole tune
            Dim rendered As Byte() = tune.PopulateAYEmu().RenderToWAVEntirity().ToArray.Skip(44).ToArray
            Assert.InRange(rendered.Length, 22050 * 2 * 16 \ 100 - 100, 22050 * 2 * 16 \ 100 + 100)
            assertPlayed(rendered, playedBytes(Sub() frm.btnPlay.PerformClick()))

            frm.btnNewSFX.PerformClick()
            Dim sfx As AYSFX = project.Sound.MusicList(1)
            ' Five lines go past the four-line limit, so the status label shows the warning.
            ' Removing one line clears it.
            For i As Integer = 1 To 5
                frm.btnAddLine.PerformClick()
            Next
            Assert.Contains("4 lines", frm.lblStatus.Text)
            sfx.Lines.RemoveAt(0)
            Assert.Equal("", frm.lblStatus.Text)

            Dim asm As String = Nothing
            Answer(Of binaryFrm)(Sub(d)
                                     asm = d.txtAssembly.Text
                                     d.Close()
                                 End Sub)
            frm.btnAssembly.PerformClick()
            ' The tune's label points to its channel 0 data. The effect keeps its default name
            ' NewSFX and gets a play routine.
            Assert.Contains(".theme" & vbCrLf & "word musicDatatheme0", asm)
            Assert.Contains(".themeInit", asm)
            Assert.Contains(".NewSFXPlay", asm)
            Assert.Contains(".musicDataNewSFX2", asm)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesCommandsWithNothingSelectedAndFilesThatAreNoYM()
        Dim project As New SpriteSet
        project.Sound.MusicList.Add(New AYMusic With {.Name = "theme"})
        Using frm As New SoundFrm(project)
            frm.Show()
            ' The project has an entry but none is selected, so each of these buttons shows the
            ' same message. Delete removes nothing.
            For Each button As ToolStripButton In {frm.btnDelete, frm.btnRename, frm.btnTempo, frm.btnPlay}
                Dim said As List(Of String) = AnswerMessage(DialogResult.OK)
                button.PerformClick()
                Assert.Equal("Select a tune or an SFX first.", said.Single)
            Next
            Assert.Equal("theme", project.Sound.MusicList.Single.Name)

            ' a file that is no YM file is reported, and nothing is played
            Dim notYM As String = Path.Combine(TempFolder(), "notes.ym")
            File.WriteAllText(notYM, "not a tune")
            AnswerFile(notYM)
            Dim reported As List(Of String) = AnswerMessage(DialogResult.OK)
            ' The file is read as YM data, fails, and the error is shown in a message.
            frm.btnPlayYM.PerformClick()
            Assert.StartsWith("Error opening file", reported.Single)
        End Using
    End Sub

    <Fact>
    Public Sub TheRenderersKeepTheSoundsLengthLevelsAndEnvelopeSpeed()
        ' three loud channels for 10 hundredths: 2205 samples at 22050 Hz, mixed inside Short
        Dim ay As New AY38912
        For ch As Byte = 0 To 2
            ay.AddSound(0, ch, 15, 239, 10, AY38912.EEnvelopeShape.None, 0, 0)
        Next
        Dim wav As Byte() = ay.RenderToWAVOLD().ToArray
        Assert.Equal(44 + 2205 * 2, wav.Length)

        ' one envelope shared by two channels ramps as fast as it does for one: twice the level
        Dim one As New AY38912, two As New AY38912
        one.AddSound(0, 0, 15, 10, 10, AY38912.EEnvelopeShape.RampUpStayUp, 100, 0)
        two.AddSound(0, 0, 15, 10, 10, AY38912.EEnvelopeShape.RampUpStayUp, 100, 0)
        ' The second renderer has the same sound on two channels, so every sample should be
        ' exactly twice the first renderer's.
        two.AddSound(0, 1, 15, 10, 10, AY38912.EEnvelopeShape.RampUpStayUp, 100, 0)
        Dim oneSamples As Byte() = one.RenderToWAVEntirity().ToArray
        Dim twoSamples As Byte() = two.RenderToWAVEntirity().ToArray
        Assert.Equal(oneSamples.Length, twoSamples.Length)
        ' Samples are compared two bytes at a time from just after the header.
        For i As Integer = 44 To oneSamples.Length - 2 Step 2
            Assert.Equal(2 * BitConverter.ToInt16(oneSamples, i), CInt(BitConverter.ToInt16(twoSamples, i)))
        Next
    End Sub

    ''' <summary>
    ''' A YM5 file of 50 frames of a steady tone on channel A.
    ''' </summary>
    Private Function writeYM5(ByVal fileName As String) As String
        ' Each loop pass adds one 16-byte frame, 50 frames in all, and the file ends with "End!".
        Dim data As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("YM5!LeOnArD!"))
        data.AddRange({0, 0, 0, 50, 0, 0, 0, 0, 0, 0, 0, &H1E, &H84, &H80, 0, 50, 0, 0, 0, 0, 0, 0})
        data.AddRange(Text.Encoding.ASCII.GetBytes("song" & vbNullChar & "me" & vbNullChar & vbNullChar))
        For f As Integer = 1 To 50
            data.AddRange({&H1C, 1, 0, 0, 0, 0, 0, &H3E, 15, 0, 0, 0, 0, 0, 0, 0})
        Next
        data.AddRange(Text.Encoding.ASCII.GetBytes("End!"))
        File.WriteAllBytes(fileName, data.ToArray)
        Return fileName
    End Function

    <Fact>
    Public Sub PlaysAYMFilePlainAndPacked()
        ' YMStream runs 7z from the program folder's libs, here the test host's
        Dim libs As String = Path.Combine(Application.StartupPath, "libs")
        Directory.CreateDirectory(libs)
        ' The 7z binary is copied from the test output and made executable so that YMStream can
        ' run it from this folder.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libs", "7z"), Path.Combine(libs, "7z"), True)
        Run("chmod", "+x """ & Path.Combine(libs, "7z") & """")

        Dim folder As String = TempFolder()
        Dim plain As String = writeYM5(Path.Combine(folder, "song.ym5"))
        Directory.CreateDirectory(Path.Combine(folder, "packed"))
        Dim packed As String = Path.Combine(folder, "packed", "song.ym")
        ' Packs the plain file into a 7z archive with a .ym extension.
        Run("7z", "a -t7z """ & packed & """ """ & plain & """")

        Dim plainSound As Byte() = playedBytes(Sub() Call New YMStream(plain).Play())
        Dim packedSound As Byte() = playedBytes(Sub() Call New YMStream(packed).Play())
        ' The plain file's sound must match its own render, and the packed file must produce
        ' exactly the same bytes once unpacked.
        assertPlayed(New YMStream(plain).RenderToAY().RenderToWAVEntirity().ToArray.Skip(44).ToArray, plainSound)
        Assert.Equal(plainSound, packedSound)
    End Sub
End Class
