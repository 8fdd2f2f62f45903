''' <summary>
''' Tunes and sound effects of the project (SpriteSet.Sound): edits their lines, plays them and
''' generates their assembly. It also plays YM files.
''' </summary>
Public Class SoundFrm

    ''' <summary>
    ''' The project whose Sound.MusicList feeds the list, every command and the assembly; it is set
    ''' once, in the constructor.
    ''' </summary>
    Private _spriteSet As SpriteSet = Nothing
    ''' <summary>
    ''' Holds the selected entry only when it is an SFX, so SFXStatusMessage reaches this form from
    ''' that SFX alone; assigning Nothing for a tune stops the previous SFX's messages.
    ''' </summary>
    Private WithEvents _selectedSFX As AYSFX = Nothing

    Public Sub New(ByVal aSpriteSet As SpriteSet)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _spriteSet = aSpriteSet
        buildMusicList(Nothing)
    End Sub

    Private Sub buildMusicList(ByVal selected As AYMusic)
        ' The list is rebuilt in MusicList order, and passing an entry keeps it selected after a
        ' rename or creation.
        lvMusic.Items.Clear()
        For Each m As AYMusic In _spriteSet.Sound.MusicList
            Dim li As ListViewItem = lvMusic.Items.Add(m.Name)
            li.SubItems.Add(If(TypeOf m Is AYSFX, "SFX", "Tune"))
            li.Tag = m
            If m Is selected Then li.Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Commands on an entry need one selected: without it they are refused with a message.
    ''' </summary>
    Private Function selectedMusic() As AYMusic
        ' Tag is the AYMusic stored by buildMusicList; with none or several selected the message
        ' shows and Nothing is returned.
        If lvMusic.SelectedItems.Count = 1 Then Return lvMusic.SelectedItems(0).Tag
        MsgBox("Select a tune or an SFX first.", MsgBoxStyle.Exclamation)
        Return Nothing
    End Function

    Private Sub lvMusic_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMusic.SelectedIndexChanged
        ' With none or several selected, the grid keeps the lines it showed last.
        If lvMusic.SelectedItems.Count = 1 Then
            Dim m As AYMusic = lvMusic.SelectedItems(0).Tag
            _selectedSFX = TryCast(m, AYSFX)
            dgvLines.DataSource = m.Lines
            lblStatus.Text = ""
        End If
    End Sub

    Private Sub _selectedSFX_SFXStatusMessage(ByVal lengthOK As Boolean) Handles _selectedSFX.SFXStatusMessage
        lblStatus.Text = If(lengthOK, "", "An SFX keeps only 4 lines: the lines after the 4th are not played.")
    End Sub

    Private Sub btnNewTune_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewTune.Click, btnNewSFX.Click
        ' One handler serves both buttons, and the sender picks the class and the name; names are
        ' not made unique, so two new tunes are both NewTune.
        Dim m As AYMusic = If(sender Is btnNewSFX, New AYSFX, New AYMusic)
        m.Name = If(sender Is btnNewSFX, "NewSFX", "NewTune")
        _spriteSet.Sound.MusicList.Add(m)
        buildMusicList(m)
    End Sub

    ''' <summary>
    ''' A new line comes from BindableLines. The grid has no new-row line, as Mono's grid fails on it.
    ''' </summary>
    Private Sub btnAddLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddLine.Click
        Dim m As AYMusic = selectedMusic()
        If m IsNot Nothing Then m.Lines.AddNew()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim m As AYMusic = selectedMusic()
        If m IsNot Nothing Then
            _spriteSet.Sound.MusicList.Remove(m)
            ' Unbinding keeps the grid from editing the lines of the removed entry.
            dgvLines.DataSource = Nothing
            buildMusicList(Nothing)
        End If
    End Sub

    Private Sub btnRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRename.Click
        Dim m As AYMusic = selectedMusic()
        If m IsNot Nothing Then
            Dim sName As String = InputBox("Enter new name:", "Name", m.Name)
            ' InputBox returns an empty string on Cancel, so cancelling or clearing the box keeps
            ' the old name.
            If sName <> "" Then
                m.Name = sName
                buildMusicList(m)
            End If
        End If
    End Sub

    Private Sub btnTempo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTempo.Click
        Dim m As AYMusic = selectedMusic()
        If m IsNot Nothing Then
            Dim sTempo As String = InputBox("Enter the tempo (hundredths of a second per line):", "Tempo", m.Tempo.ToString)
            ' Text that is not a number, and zero or less, leaves the tempo as it was; a tempo of
            ' 12 makes a sound of Duration 3 last 36 in its sound-queue record.
            If IsNumeric(sTempo) AndAlso CInt(sTempo) > 0 Then m.Tempo = CInt(sTempo)
        End If
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        Dim m As AYMusic = selectedMusic()
        If m IsNot Nothing Then
            ' The whole tune is rendered to WAV first, and PlaySync blocks the form until playback
            ' ends.
            Dim player As New System.Media.SoundPlayer(m.PopulateAYEmu().RenderToWAVEntirity())
            player.PlaySync()
        End If
    End Sub

    Private Sub btnAssembly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssembly.Click
        Dim sb As New System.Text.StringBuilder
        ' Every entry is generated, not only the selected one, each as its struct, then its
        ' functions, then its notes.
        For Each m As AYMusic In _spriteSet.Sound.MusicList
            m.GenerateAssemblyStruct(sb)
            m.GenerateAssemblyFns(sb)
            sb.Append(m.GenerateAssemblyNotes())
        Next
        Dim frm As New binaryFrm
        frm.txtAssembly.Text = sb.ToString
        frm.ShowDialog()
    End Sub

    Private Sub btnPlayYM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayYM.Click
        If dlgOpenYM.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' a file that could not be read has been reported already, and is not played
            Dim ym As New YMStream(dlgOpenYM.FileName)
            ' Populated is false when the file could not be read.
            If ym.Populated Then ym.Play()
        End If
    End Sub
End Class
