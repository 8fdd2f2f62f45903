' Loads a video file, shrinks a chosen range of its frames to sprite size, turns each into a
' sprite using the given sprite set's palette, and loops both versions on a timer. newVideoFile
' fills two parallel frame lists. Timer1_Tick, the brightness preview, btnApply_Click and
' btnAssembly_Click all index those lists by the same frame number. A brightness change stops the
' timer and previews only the current frame; Apply then rebuilds every sprite from the kept colour
' frames, while Cancel restarts playback unchanged. The assembly button turns the sprite frames
' into assembly text in which each frame after the first stores only the screen bytes that differ
' from the frame before.
Option Compare Text

Public Class VideoFrm
    ''' <summary>
    ''' The tick advances this before each display and wraps it to 0; a new load does not reset it.
    ''' </summary>
    Private _currFrame As Integer = 0									'current frame
    Private _movieFramesOriginal As List(Of Bitmap)						'original colour frames
    Private _movieFramesAmstrad As List(Of Sprite)							'amstrad plus amstrad palette frames
    Private _spriteSet As SpriteSet = Nothing
	''' <summary>
	''' These defaults apply only until a load succeeds. After that they hold the size every sprite
	''' in the lists was built with, which btnApply_Click and the assembly line table rely on.
	''' </summary>
	Private _spriteWidth as Integer = 64
	Private _spriteHeight as Integer = 48
	''' <summary>
	''' The assembly header reads its start, end and skip values.
	''' </summary>
	Private _paramFrm as VideoParamsFrm = Nothing
	Private _filePath as string = ""			
	
    Public Sub New(ByVal aSpriteSet As SpriteSet)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _spriteSet = aSpriteSet
        SpriteEditor1.SelectedSpriteSet = _spriteSet
    End Sub

    ''' <summary>
    ''' Refreshing, showing and pumping messages first lets the form paint before the modal file
    ''' dialog blocks.
    ''' </summary>
    Private Sub VideoFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Me.Refresh()
        Me.Visible = True
        Application.DoEvents()

        newVideoFile()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
       newVideoFile()
    End Sub

    Private Sub newVideoFile
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                Cursor.Current = Cursors.WaitCursor
				Me.Refresh

                Dim fg As New User.DirectShow.FrameGrabber(OpenFileDialog1.FileName)

                _paramFrm = New VideoParamsFrm
				_paramFrm.txtStartFrame.Text = "0"
				' The range is prefilled with the whole video, frames 0 to FrameCount minus one.
				_paramFrm.txtEndFrame.Text = (fg.FrameCount - 1).ToString
                If _paramFrm.ShowDialog() = DialogResult.OK Then
                    _filePath = OpenFileDialog1.FileName
					' The new frames and sizes are kept apart until all are made, so a load that
					' fails leaves the video already shown whole.
					Dim framesOriginal As New List(Of Bitmap)
					' The text is converted to Integer implicitly, so a non-numeric entry throws
					' and ends up in the Catch below.
					Dim spriteHeight As Integer = _paramFrm.txtHeight.Text
					Dim spriteWidth As Integer = _paramFrm.txtWidth.Text
					Dim frameSkip As Integer = Convert.ToInt32(_paramFrm.txtFrameSkip.Value)
                    ' Playback allows 40 ms per source frame, so a skip of 3 gives 120 ms per
                    ' shown frame.
                    Timer1.Interval = 40 * frameSkip
                    Dim startFrame As Integer = _paramFrm.txtStartFrame.Text
                    Dim endFrame As Integer = _paramFrm.txtEndFrame.Text
                    For movieFrame As Integer = startFrame To endFrame
						' The test uses the absolute frame number, not the offset from the start.
						' With start 5, end 14 and skip 3, frames 6, 9 and 12 are kept.
						if frameSkip = 1 OrElse (movieFrame mod frameSkip = 0) Then
							' Each grabbed frame is disposed once its scaled copy is made, so only
							' the thumbnail is stored.
							Using bmp As Bitmap = fg.GetImage(movieFrame)
								framesOriginal.Add(createThumbnail(bmp, spriteWidth, spriteHeight))
							End Using
						End If
                    Next movieFrame

                    Dim framesAmstrad As New List(Of Sprite)
                    ' One sprite is made per kept thumbnail, so both lists have the same length
                    ' and share indices.
                    For Each bmp As Bitmap In framesOriginal
                        Dim spr As New Sprite(spriteWidth, spriteHeight)
                        spr.ImportImage(bmp, _spriteSet)
                        framesAmstrad.Add(spr)
                    Next
                    _movieFramesOriginal = framesOriginal
                    _movieFramesAmstrad = framesAmstrad
                    _spriteHeight = spriteHeight
                    _spriteWidth = spriteWidth
                    ' Playback starts, and disabling Apply and Cancel drops any pending brightness
                    ' preview.
                    Timer1.Enabled = True
                    btnApply.Enabled = False
                    btnCancel.Enabled = False
                End If
            Catch ex As Exception
                MsgBox("Error loading video : " & ex.ToString)
            Finally

                Cursor.Current = Cursors.Default
            End Try
        End If
	   
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Nothing plays before a load. The index is advanced first, so after index Count minus one
        ' the next tick shows index 0; an old index past the end of a shorter new video also wraps
        ' here.
        If _movieFramesAmstrad IsNot Nothing AndAlso _movieFramesAmstrad.Count > 0 Then
            _currFrame += 1
            If _currFrame >= _movieFramesAmstrad.Count Then _currFrame = 0
            lblFrame.Text = "Frame " & (_currFrame + 1).ToString & "/" & _movieFramesAmstrad.Count
            Dim spr As Sprite = _movieFramesAmstrad(_currFrame)
            Dim bmp As Bitmap = _movieFramesOriginal(_currFrame)
            PictureBox1.Image = bmp
            SpriteEditor1.SelectedSprite = spr
            SpriteEditor1.Refresh
        End If
    End Sub

    Private Sub TrackBar1_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar1.ValueChanged
       
        Timer1.Enabled = False
        btnApply.Enabled = True
        btnCancel.Enabled = True

        ' The preview works on a clone of the shown colour frame and a copy of its sprite, so
        ' neither list changes until Apply.
        If PictureBox1.Image IsNot Nothing Then
            Dim bb = PictureBox1.Image.Clone
            ' The trackbar value is a percentage: 150 gives a factor of 1.5, and 100 leaves
            ' colours unchanged.
            Dim bb2 = changeBmpBrightness(bb, CSng(TrackBar1.Value / 100))
            Dim spr As Sprite = _movieFramesAmstrad(_currFrame).MakeCopy
            spr.ImportImage(bb2, _spriteSet)
            bb.Dispose()
            bb2.Dispose()
            SpriteEditor1.SelectedSprite = spr
            SpriteEditor1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Scales every channel of a copy, pixel by pixel, and clamps at 255. With a factor of 1.5, a
    ''' red of 200 becomes 300 and is cut to 255, while 100 becomes 150. FromArgb(r, g, b) makes
    ''' every result pixel opaque, and the input bitmap is not changed.
    ''' </summary>
    Private Function changeBmpBrightness(ByVal bmp As Bitmap, changePercent As Single) As Bitmap
        Dim bitmap2 As Bitmap = DirectCast(bmp.Clone(), Bitmap)
        Dim x As Integer
        For x = 0 To bitmap2.Width - 1
            Dim y As Integer
            For y = 0 To bitmap2.Height - 1
                Dim p As Color = bitmap2.GetPixel(x, y)
                Dim r As Integer = Math.Min(CInt(CSng(p.R * changePercent)), 255)
                Dim g As Integer = Math.Min(CInt(CSng(p.G * changePercent)), 255)
                Dim b As Integer = Math.Min(CInt(CSng(p.B * changePercent)), 255)
                bitmap2.SetPixel(x, y, Color.FromArgb(r, g, b))
            Next y
        Next x
        Return bitmap2
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Restarts playback; the preview never touched the lists, so the next tick shows the
        ' frames as they were.
        Timer1.Enabled = True
        btnApply.Enabled = False
        btnCancel.Enabled = False
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        If _movieFramesOriginal Is Nothing Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        ' Every sprite is rebuilt from the unscaled colour frames, so repeated Apply clicks do not
        ' compound the brightness.
        _movieFramesAmstrad = New List(Of Sprite)
        For Each bmp As Bitmap In _movieFramesOriginal
            Dim spr As New Sprite(_spriteWidth, _spriteHeight)
            spr.ImportImage(changeBmpBrightness(bmp, CSng(TrackBar1.Value / 100)), _spriteSet)
            _movieFramesAmstrad.Add(spr)
        Next
        Cursor.Current = Cursors.Default
        Timer1.Enabled = True
        btnApply.Enabled = False
        btnCancel.Enabled = False


    End Sub

    Private Sub btnAssembly_Click(sender As Object, e As EventArgs) Handles btnAssembly.Click
        ' Nothing to generate until a video has been loaded.
        If _movieFramesAmstrad Is Nothing Then Exit Sub
        ' Playback is paused while the prompt and generation run, and each exit path below sets it
        ' back.
        Dim timerWas As Boolean
        timerWas = Timer1.Enabled
        Timer1.Enabled = False

         Dim s= InputBox("Enter x (bytes), y (pixels) location (top left) to draw at:")
        ' Input must be two numbers split by a comma, otherwise the timer is restored and nothing
        ' is generated.
        Dim parts() As String = Split(s, ",")
        If parts.Length < 2 OrElse Not IsNumeric(parts(0)) OrElse Not IsNumeric(parts(1)) Then
            Timer1.Enabled = timerWas
            Exit Sub
        End If
        ' offset.Y indexes that 200 entry table, so offset.Y plus the sprite height must stay
        ' within rows 0-199, or nothing is generated. offset.X is added as a byte count.
        Dim offset As New Point(parts(0), parts(1))
        ' With the default height of 48, the largest accepted y is 152, since 152 + 48 = 200.
        If offset.Y < 0 OrElse offset.Y + _spriteHeight > 200 Then
            Timer1.Enabled = timerWas
            Exit Sub
        End If

        'Plotting points
        '- each line in a char is 2048 bytes (&0800) greater than line above
        'setup lookup table where list the byte can go
        Dim lineAddresses As New List(Of Integer)
        ' The table starts at &HC000 and steps &H800 for each of the next seven rows in a group of
        ' eight. It then steps back seven times and forward &H50 for the next group's first row.
        ' So row 0 is &HC000, row 1 &HC800, row 7 &HF800 and row 8 &HC050, and 25 groups give 200
        ' entries.
        Dim addr As Integer = &HC000
        For i As Integer = 1 To 25
            lineAddresses.Add(addr)
            For row As Integer = 1 To 7
                addr += &H800
                lineAddresses.Add(addr)
            Next
            addr -= (&H800 * 7) - &H50
        Next
        For Each addr In lineAddresses
            Debug.WriteLine(addr.ToString("X2"))
        Next

        'need a memory map of screen
        Dim mem_map As Dictionary(Of Byte, List(Of Integer))

        Dim sb As New System.Text.StringBuilder
        sb.Append(My.Resources.video_asm)

        Dim lastSprite As Sprite = Nothing
        Dim firstFrameBytes As Integer = 0
        Dim totalBytes As Integer = 0
        Dim frameNum As Integer = 1
        ' Frames are numbered from 1 to match the .frame labels. With no previous sprite, every
        ' byte of the first frame is written. Later frames write only bytes whose value differs
        ' from the same position in the previous frame.
        For Each spr In _movieFramesAmstrad
            For idx As Integer = 0 To spr.pixels.Length - 1
                If spr.pixels(idx) = 1 Then Debug.WriteLine("Yellow")
            Next

            Dim instructionLength As Integer = 0
            sb.Append(vbCrLf & vbCrLf & ".frame" & frameNum.ToString)
            'clear the mem map
            mem_map = New Dictionary(Of Byte, List(Of Integer))
            'Loop through lines to plot
            For theLineToPlot As Integer = 0 To spr.Height - 1
                'Get the bytes on screen for this line of sprite
                'This will be in order left->right and all scanline lines
                Dim bytes() As Byte = spr.GenerateLineScreenBytes(theLineToPlot, _spriteSet.Mode)
                'as frame animation, find which bytes are changing
                Dim addrToSetTo As Integer = lineAddresses(offset.Y + theLineToPlot) + offset.X
                ' The comparison by byteIdx needs lines of equal length from both frames, which
                ' holds because every sprite uses _spriteWidth.
                Dim lastSpriteBytes() As Byte = If(lastSprite IsNot Nothing, lastSprite.GenerateLineScreenBytes(theLineToPlot, _spriteSet.Mode), Nothing)
                'loop through bytes on screen
                Dim byteIdx As Integer = 0
                For Each bt As Byte In bytes
                    'if need to change this byte on this frame...
                    If lastSpriteBytes Is Nothing OrElse lastSpriteBytes(byteIdx) <> bt Then
                        'memory map add
                        If Not mem_map.ContainsKey(bt) Then mem_map(bt) = New List(Of Integer)
                        mem_map(bt).Add(addrToSetTo)
                    End If
                    byteIdx += 1
                    addrToSetTo += 1
                Next

            Next

            For Each key As Byte In mem_map.Keys
                sb.Append(vbCrLf & "ld a, &" & key.ToString("X2"))
                ' totalBytes counts encoded size, 2 per load of a and 3 per store.
                ' instructionLength adds 2 and 4 and is used only to size the delay below.
                instructionLength += 2
                totalBytes += 2
                For Each addr In mem_map(key)
                    sb.Append(vbCrLf & "ld (&" & addr.ToString("X2") & "), a")
                    instructionLength += 4
                    totalBytes += 3
                Next
            Next
			'add in coding to link frames
			sb.Append(vbCrLf & "ld hl, frame" & (If(frameNum = _movieFramesAmstrad.Count, 0, frameNum) + 1).ToString)
			sb.Append(vbCrLf & "ld (nextFrameAddr), hl")
			' The two linking instructions add 7 to the total and 10 to the frame's length.
			totalBytes += 7
            instructionLength += 10

            ' The first frame writes every byte, so later frames pad with a delay of the length
            ' difference divided by 1000. For example, 12000 minus 4000 gives 8, and the Double
            ' result is rounded into the Integer.
            If frameNum = 1 Then
                firstFrameBytes = instructionLength
            Else
                'need delay on subsequent frames
                Dim delay As Integer = firstFrameBytes - instructionLength
                delay = delay / 1000	'divided by how slow it is!
                sb.Append(vbCrLf & "ld de, " & delay.ToString)
                sb.Append(vbCrLf & "call timeDelay")
            End If


            sb.Append(vbCrLf & "ret")
            frameNum += 1
            lastSprite = spr

        Next

        'figure out wait time (wait time minus first frame draw bytes)
        Dim waitTime As Integer = Timer1.Interval
        ' The wait written into the template is the timer interval less the first frame's length
        ' divided by 1000. An interval of 80 and a length of 12000 give 68.
        waitTime -= CInt(firstFrameBytes / 1000)

        Dim output As String = ""
        output &= "; Generated automatically by AMSprite at " & Now.ToString("dd/MMM/yy HHmm")
        output &= vbCrLf & "; Source File - " & _filePath.Replace(":", ".")
        output &= vbCrLf & "; Start frame - " & _paramFrm.txtStartFrame.Text & " End frame - " & _paramFrm.txtEndFrame.Text
        output &= vbCrLf & "; Using 1 frame out of every " & _paramFrm.txtFrameSkip.Value.ToString
		output &= vbCrLf & "; sprite dimensions " & _spriteWidth.ToString & " x " & _spriteHeight.ToString
		output &= vbCrLf & "; displayed at " & offset.X.ToString & " bytes left by " & offset.Y.ToString & " pixels down"
        output &= vbCrLf & "; TOTAL BYTES = &" & totalBytes.ToString("X2") & vbCrLf
        output &= sb.ToString
        ' The template resource carries *FRAMEWAIT* and *INKS* markers, filled here with the wait
        ' and the sprite set's ink assembly.
        output = output.Replace("*FRAMEWAIT*", waitTime.ToString)
        output = output.Replace("*INKS*", _spriteSet.GenerateInkAssembly)

        Dim frm As New binaryFrm
        frm.txtAssembly.Text = output
        frm.ShowDialog()

        ' Restores the playing state from before the prompt once the result dialog closes.
        Timer1.Enabled = timerWas

    End Sub

    ''' <summary>
    ''' Stretches the whole source image into w by h with bicubic filtering, so the aspect ratio is
    ''' not kept. The caller keeps the returned bitmap.
    ''' </summary>
    Private Function createThumbnail(img As Image, w As Integer, h As Integer) As Bitmap
        Dim thumb As New Bitmap(w, h)
        Dim gr As Graphics = Graphics.FromImage(thumb)
        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gr.DrawImage(img, New Rectangle(0, 0, w, h), New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
        gr.Dispose()

        Dim frm As New Form
        Dim pic As New PictureBox
        pic.Image = thumb
        frm.Controls.Add(pic)
        frm.Dispose()

        Return thumb
    End Function

End Class
