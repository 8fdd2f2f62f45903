' Holds a pen-indexed image as a flat row-major byte array and supplies the editing, undo/redo,
' image import and screen-byte packing that derived graphics share. Edits go through SetPixel,
' which bumps the version counter inherited from the base class. FlipHorizontal, FlipVertical, the
' four scrolls and Clear take a snapshot with CreateUndoPoint first. SetPixel, FillFromPixel and
' ImportImage do not, so callers take their own snapshot before using them. Derived classes turn
' rows into assembly with generateLineAssembly, which packs pixels through
' GenerateLineScreenBytes.
Imports System.Drawing.Drawing2D
Public MustInherit Class AmstradGraphic
    Inherits BaseAmspriteObject

    ' for making RGSX sprites
    Public GenerateVerticalMirror As Boolean = False
    Public GenerateHorizontalMirror As Boolean = False

  
    ''' <summary>
    ''' Snapshots of whole pixel arrays. The last entry of _undoPixels is the newest undo point, and
    ''' the first entry of _redoPixels is the state Redo restores next.
    ''' </summary>
    Private _undoPixels As New List(Of Byte())
    Private _redoPixels As New List(Of Byte())


    ''' <summary>
    ''' Pens are stored row-major at index x + y * Width. VB array bounds are upper indices, so this
    ''' default holds 16001 bytes until a sized constructor or Resize replaces it.
    ''' </summary>
    Public pixels(16 * 1000) As Byte
    Public Width As Integer
    Public Height As Integer
    Public _guid As Guid = Guid.NewGuid
    Public MustOverride Function GetAssembly(ByVal mode As EMode, Optional ByVal compressed As Boolean = False) As String
    Public MustOverride Function MakeCopy() As AmstradGraphic

    Public Sub New()
    End Sub
    Public Sub New(ByVal aWidth As Integer, ByVal aHeight As Integer)
        Me.Width = aWidth
        Me.Height = aHeight
        ' Declared with upper bound Width * Height, which gives one spare element past the last
        ' pixel; e.g. 8x8 gives 65 bytes.
        Dim newPixels(Width * Height) As Byte
        pixels = newPixels
    End Sub

    Public Function GetPixel(ByVal x As Integer, ByVal y As Integer) As Byte
        ' There is no bounds check: an x beyond Width wraps into the next row, and only indexes
        ' outside the array throw.
        Return pixels(x + y * Width)
    End Function
    ''' <summary>
    ''' Keeps the top-left overlap and pads new cells with pen 0, e.g. 8x8 to 12x4 keeps columns 0-7
    ''' of rows 0-3. No undo point is made, and the undo and redo points of the old size are dropped.
    ''' </summary>
    Public Sub Resize(ByVal newWidth As Integer, ByVal newHeight As Integer)
        Dim newSprite As New Sprite(newWidth, newHeight)
        For x As Integer = 0 To newWidth - 1
            For y As Integer = 0 To newHeight - 1
                If (x < Width AndAlso y < Height) Then
                    newSprite.SetPixel(x, y, GetPixel(x, y))
                Else
                    newSprite.SetPixel(x, y, &H0)
                End If

            Next
        Next
        Me.Width = newWidth
        Me.Height = newHeight
        pixels = newSprite.pixels
        ' A snapshot of the old size would be read with the new Width and give shifted rows, so
        ' these points cannot be kept.
        _undoPixels.Clear()
        _redoPixels.Clear()
        _version += 1
    End Sub
    Public Sub CreateUndoPoint()
        ' Clones the array so later edits to pixels leave the stored point unchanged. Any new
        ' point also discards the redo chain.
        Dim newSpritePixels() As Byte = CType(pixels.Clone(), Byte())
        _undoPixels.Add(newSpritePixels)
        _redoPixels.Clear()
    End Sub
    Public Sub Undo()
        If (_undoPixels.Count > 0) Then
            ' Takes the newest snapshot and puts the current array at the front of the redo list,
            ' so Redo returns it first. Remove finds the entry by array reference.
            Dim newPixels() As Byte = _undoPixels(_undoPixels.Count - 1)
            _redoPixels.Insert(0, pixels)
            pixels = newPixels
            _undoPixels.Remove(newPixels)
            _version += 1
        End If
    End Sub
    Public Sub Redo()
        If (_redoPixels.Count > 0) Then
            ' Moves the current array back onto the end of the undo list before restoring, so Undo
            ' and Redo can alternate without losing states.
            _undoPixels.Add(pixels)
            pixels = _redoPixels(0)
            _redoPixels.RemoveAt(0)
            _version += 1
        End If
    End Sub
    Public Sub SetPixel(ByVal x As Integer, ByVal y As Integer, ByVal pen As Byte)
        ' Out-of-range coordinates are ignored, so drawing tools can pass points off the edge
        ' without checking them.
        If (x < Width AndAlso y < Height AndAlso x >= 0 AndAlso y >= 0) Then
            pixels(x + y * Width) = pen
            _version += 1
        End If
    End Sub
    Public Sub FillFromPixel(ByVal x As Integer, ByVal y As Integer, ByVal pen As Byte)
        If (x < Width AndAlso y < Height AndAlso x >= 0 AndAlso y >= 0) Then
            Dim penUnderCursor As Byte = GetPixel(x, y)
            ' Refilling with the same pen would leave every queued pixel still matching, so the
            ' queue would never empty; exiting here avoids that.
            If (penUnderCursor = pen) Then Exit Sub
            ' now fill
            Dim apointQ As New Queue(Of Point)
            apointQ.Enqueue(New Point(x, y))
            ' Breadth-first four-way fill. A pixel may be queued more than once, but the colour
            ' test on dequeue skips pixels already repainted.
            While apointQ.Count > 0
                Dim p As Point = apointQ.Dequeue()
                If (GetPixel(p.X, p.Y) = penUnderCursor) Then
                    SetPixel(p.X, p.Y, pen)


                    If (p.X > 0) Then
                        apointQ.Enqueue(New Point(p.X - 1, p.Y))
                    End If
                    If (p.X < (Width - 1)) Then
                        apointQ.Enqueue(New Point(p.X + 1, p.Y))
                    End If
                    If p.Y > 0 Then
                        apointQ.Enqueue(New Point(p.X, p.Y - 1))
                    End If
                    If p.Y < (Height - 1) Then
                        apointQ.Enqueue(New Point(p.X, p.Y + 1))
                    End If
                End If
            End While
            _version += 1
        End If

    End Sub

    Public Overridable Sub ImportImage(ByVal aBMP As Bitmap, ByVal aSpriteSet As SpriteSet)

        ' Scales the source to the graphic's size. When the sizes already match, the same bitmap
        ' comes back, which is why Dispose below is guarded by an identity check.
        Dim newBMP As Bitmap = createThumbnail(aBMP, Width, Height)
        Dim availableColours As New List(Of Color)

        ' Mode 1 offers inks 0-3 (four colours). Other modes offer every ink; e.g. 16 inks give
        ' upper index 15.
        Dim penCount As Integer = If(aSpriteSet.Mode = EMode.Mode1, 3, aSpriteSet.Inks.Length - 1)

        For t As Integer = 0 To penCount
            availableColours.Add(SpriteSet.Palette(aSpriteSet.Inks(t)))
        Next
        For y As Integer = 0 To Height - 1
            For x As Integer = 0 To Width - 1
                Dim pixelColour As Color = newBMP.GetPixel(x, y)
                Dim closestColour As Color = findClosestColour(pixelColour, availableColours.ToArray)
                ' Maps the chosen colour back to a pen by scanning the inks upward. When two inks
                ' share a colour the lower pen wins, which keeps Mode 1 results within pens 0-3.
                For t As Integer = 0 To 15
                    If (SpriteSet.Palette(aSpriteSet.Inks(t)) = closestColour) Then
                        Me.SetPixel(x, y, CType(t, Byte))
                        Exit For
                    End If
                Next
            Next
        Next
        If newBMP IsNot aBMP Then newBMP.Dispose()

        _version += 1
    End Sub
    Public Sub FlipHorizontal()
        CreateUndoPoint()
        For y As Integer = 0 To Height - 1
            Dim x As Integer = 0
            Dim x2 As Integer = (Width - 1)
            ' Swaps pixels from both ends toward the middle. With an odd Width the centre column
            ' stays put; e.g. Width 5 swaps columns 0 and 4, then 1 and 3.
            Do While (x < x2)
                Dim Pen1 As Byte = GetPixel(x, y)
                Dim Pen2 As Byte = GetPixel(x2, y)
                SetPixel(x, y, Pen2)
                SetPixel(x2, y, Pen1)
                x += 1
                x2 -= 1
            Loop
        Next
    End Sub
    Public Sub FlipVertical()
        CreateUndoPoint()
        For x As Integer = 0 To Width - 1
            Dim y As Integer = 0
            Dim y2 As Integer = (Height - 1)
            Do While (y < y2)
                Dim Pen1 As Byte = GetPixel(x, y)
                Dim Pen2 As Byte = GetPixel(x, y2)
                SetPixel(x, y, Pen2)
                SetPixel(x, y2, Pen1)
                y += 1
                y2 -= 1
            Loop
        Next
    End Sub
    Public Sub ScrollRight()
        CreateUndoPoint()
        For y As Integer = 0 To Height - 1
            ' Walks right to left so each source pixel is read before it is overwritten. Column 0
            ' keeps its old pen, so a row 1,2,3 becomes 1,1,2 rather than wrapping.
            For x As Integer = Width - 1 To 1 Step -1
                SetPixel(x, y, GetPixel(x - 1, y))
            Next
        Next
    End Sub
    Public Sub ScrollLeft()
        CreateUndoPoint()
        For y As Integer = 0 To Height - 1
            ' A row 1,2,3 becomes 2,3,3: the last column keeps its pen and the first column's pen
            ' is lost.
            For x As Integer = 0 To Width - 2
                SetPixel(x, y, GetPixel(x + 1, y))
            Next
        Next
    End Sub
    Public Sub ScrollUp()
        CreateUndoPoint()
        For x As Integer = 0 To Width - 1
            ' The bottom row keeps its pens, and the top row's pens are discarded.
            For y As Integer = 0 To Height - 2
                SetPixel(x, y, GetPixel(x, y + 1))
            Next
        Next
    End Sub
    Public Sub ScrollDown()
        CreateUndoPoint()
        For x As Integer = 0 To Width - 1
            ' Walks upward so each source is read before it is overwritten; row 0 keeps its pens.
            For y As Integer = Height - 1 To 1 Step -1
                SetPixel(x, y, GetPixel(x, y - 1))
            Next
        Next
    End Sub
    Public Sub Clear(ByVal aPen As Byte)
        CreateUndoPoint()
        For y As Integer = 0 To Height - 1
            For x As Integer = 0 To Width - 1
                SetPixel(x, y, aPen)
            Next
        Next

    End Sub


    Public Function GenerateLineScreenBytes(ByVal y As Integer, ByVal mode As EMode) As Byte()


        Dim linePixels As New List(Of Byte)

        ' Mode 0 packs 2 pixels per byte, Mode 1 packs 4 and any other mode packs 8; e.g. Width 10
        ' in Mode 1 gives bytes for x = 0, 4 and 8.
        For x As Integer = 0 To Width - 1 Step If(mode = EMode.Mode0, 2, If(mode = EMode.Mode1, 4, 8))
            Dim penValues(7) As Byte
            For t As Integer = 0 To If(mode = EMode.Mode0, 1, If(mode = EMode.Mode1, 3, 7))
                ' Pixels past the right edge stay 0 in penValues. For example, the last byte of a
                ' 10-wide Mode 1 row holds pixels 8 and 9 plus two pen-0 pixels.
                If (t + x <= Width - 1) Then
                    penValues(t) = GetPixel(x + t, y)
                End If
            Next

            Dim scrByte As Byte = &H0
            If (mode = EMode.Mode0) Then

                ' Each term moves one pen bit to a distinct bit of the byte, so the sum never
                ' exceeds 255. The left pixel's bits 0-3 go to bits 7, 3, 5 and 1, and the right
                ' pixel's bits go to bits 6, 2, 4 and 0; e.g. pens 1 and 2 give &H80 + &H04 =
                ' &H84.
                scrByte = scrByte + (penValues(0) And &B1) * &H80   'R0
                scrByte = scrByte + (penValues(0) And &B10) * &H4 'R0
                scrByte = scrByte + (penValues(0) And &B100) * &H8 'R0
                scrByte = scrByte + (penValues(0) And &B1000) \ &H4 'R0

                scrByte = scrByte + (penValues(1) And &B1) * &H40
                scrByte = scrByte + (penValues(1) And &B10) * &H2   'L0
                scrByte = scrByte + (penValues(1) And &B100) * &H4
                scrByte = scrByte + (penValues(1) And &B1000) \ &H8

            ElseIf (mode = EMode.Mode1) Then
                ' Only the low two bits of each pen are used: pixel n's bit 0 goes to bit 7-n and
                ' its bit 1 to bit 3-n. For example, pens 3,0,0,1 give &H80 + &H08 + &H10 = &H98.
                scrByte = scrByte + (penValues(0) And &B1) * &H80   'R0
                scrByte = scrByte + (penValues(0) And &B10) * &H4

                scrByte = scrByte + (penValues(1) And &B1) * &H40
                scrByte = scrByte + (penValues(1) And &B10) * &H2   'L0

                scrByte = scrByte + (penValues(2) And &B1) * &H20
                scrByte = scrByte + (penValues(2) And &B10) * &H1

                scrByte = scrByte + (penValues(3) And &B1) * &H10
                scrByte = scrByte + (penValues(3) And &B10) \ &H2
            ElseIf (mode = EMode.Mode2Spectrum) Then
                ' Any non-zero pen sets that pixel's bit, with the leftmost pixel in bit 7; e.g.
                ' pens 0,5,0,0,0,0,0,1 give &H41.
                For t As Integer = 0 To 7
                    If (penValues(t) > 0) Then
                        scrByte += CType((2 ^ (7 - t)), Byte)
                    End If
                Next
            End If

            ' A mode outside the three branches still steps 8 pixels at a time but adds 0 for each
            ' group.
            linePixels.Add(scrByte)

        Next


        Return linePixels.ToArray
    End Function

    Protected Sub generateLineAssembly(ByVal y As Integer, ByVal sb As System.Text.StringBuilder, ByVal mode As EMode)
        Dim st As New List(Of String)
        Dim scrBytes() As Byte = GenerateLineScreenBytes(y, mode)

        For Each scrByte As Byte In scrBytes
            ' Each byte is written as two-digit hex with an & prefix, e.g. 10 becomes &0A, and
            ' every 40 bytes start a new defb line.
            st.Add("&" & scrByte.ToString("X2"))
            If (st.Count >= 40) Then
                sb.Append(ControlChars.NewLine & "defb ")
                sb.Append(Join(st.ToArray, ","))
                st = New List(Of String)
            End If
        Next

        ' Only the final partial chunk carries the line-number remark, so a row whose byte count
        ' is an exact multiple of 40 gets none.
        If st.Count > 0 Then
            sb.Append(ControlChars.NewLine & "defb ")
            sb.Append(Join(st.ToArray, ",") & "; line " & y.ToString)
        End If


    End Sub
    Protected Function createThumbnail(ByVal img As Image, ByVal w As Integer, ByVal h As Integer) As Bitmap

        ' Scales with high-quality bicubic interpolation only when the size differs; otherwise the
        ' caller receives the same object it passed in.
        If (img.Width <> w OrElse img.Height <> h) Then
            Dim bmp As New Bitmap(w, h)

            Dim gr As Graphics = Graphics.FromImage(bmp)
            gr.InterpolationMode = InterpolationMode.HighQualityBicubic
            gr.DrawImage(img, New Rectangle(0, 0, w, h), New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
            gr.Dispose()

            Dim frm As New Form
            Dim pb As New System.Windows.Forms.PictureBox()
            pb.Image = bmp
            frm.Controls.Add(pb)
            frm.Dispose()


            Return bmp
        Else
            Return img
        End If

    End Function
    Protected Function findClosestColourHSL(ByVal matchColour As Color, ByVal colours() As Color) As Color
        ' Sums the squared differences of hue, saturation and brightness. Hue runs 0-360 while the
        ' other two run 0-1, so hue differences dominate. An exact match returns at once, and an
        ' empty array returns Black.
        Dim closestDistance As Double = Double.MaxValue
        Dim closestColour As Color = Color.Black


        Dim hue1 As Double = matchColour.GetHue
        Dim sat1 As Double = matchColour.GetSaturation
        Dim bright1 As Double = matchColour.GetBrightness
        For Each colour As Color In colours
            Dim hueDif As Double = (Math.Pow(colour.GetHue - hue1, 2))
            Dim satDif As Double = (Math.Pow(colour.GetSaturation - sat1, 2))
            Dim brightDif As Double = (Math.Pow(colour.GetBrightness - bright1, 2))
            Dim total As Double = (hueDif + satDif + brightDif)
            If (total = 0) Then Return colour

            If (total < closestDistance) Then
                closestDistance = total
                closestColour = colour

            End If
        Next

        Return closestColour
    End Function

    Protected Function findClosestColour(ByVal matchColour As Color, ByVal colours() As Color) As Color
        ' Uses squared RGB distance, and the first strictly smaller total wins. For (200,0,0), red
        ' (255,0,0) scores 3025 and (128,0,0) scores 5184, so red is chosen. An empty array
        ' returns Black.
        Dim closestDistance As Double = Double.MaxValue
        Dim closestColour As Color = Color.Black


        Dim r1 As Double = matchColour.R
        Dim g1 As Double = matchColour.G
        Dim b1 As Double = matchColour.B
        For Each colour As Color In colours
            Dim rDif As Double = (Math.Pow(colour.R - r1, 2))
            Dim gDif As Double = (Math.Pow(colour.G - g1, 2))
            Dim bDif As Double = (Math.Pow(colour.B - b1, 2))
            Dim total As Double = (rDif + gDif + bDif)
            If (total = 0) Then Return colour

            If (total < closestDistance) Then
                closestDistance = total
                closestColour = colour

            End If
        Next

        Return closestColour
    End Function
End Class
