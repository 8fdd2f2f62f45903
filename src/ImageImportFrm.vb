' Dialog for importing a bitmap into a sprite. The source is scaled to the sprite's size as a
' thumbnail kept in _bmp, which every pass uses as its base. The brightness and contrast trackbars
' adjust a fresh copy of that thumbnail, re-import it into the sprite and refresh the editor. OK
' and Cancel only set DialogResult, so the sprite already holds the last import either way.
Option Compare Text
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Threading.Thread

Public Class ImageImportFrm

    Private _bmp As Bitmap
    Private _sprite As AmstradGraphic
    Private _spriteSet As SpriteSet

    Private ReadOnly Property SpriteSetInkSubset() As Byte()
        Get
            If _spriteSet.Mode = EMode.Mode0 Then Return _spriteSet.Inks
            ' The static list is filled from the inks on the first call and then trimmed in place,
            ' so later calls return the same trimmed list: the first 4 inks in Mode1, otherwise
            ' the first 2.
            Static subList As New List(Of Byte)(_spriteSet.Inks)
            While subList.Count > If(_spriteSet.Mode = EMode.Mode1, 4, 2)
                subList.RemoveAt(subList.Count - 1)
            End While
            Return subList.ToArray
        End Get
    End Property

    Public Sub New(ByVal bmp As Bitmap, ByVal aSpriteSet As SpriteSet, ByVal aSprite As AmstradGraphic)
        InitializeComponent()
        _spriteSet = aSpriteSet
        _sprite = aSprite
        _bmp = createThumbnail(bmp, aSprite.Width, aSprite.Height)
        Me.PictureBox1.Image = _bmp

        Me.SpriteEditor1.SelectedSpriteSet = aSpriteSet
        ' This first import uses the full-size source bitmap. Later passes import the adjusted
        ' thumbnail instead.
        aSprite.ImportImage(bmp, _spriteSet)
        Me.SpriteEditor1.SelectedSprite = aSprite
    End Sub

    Private Sub applyImageChanges()

        ' Trackbar values are offsets around 100. For example, brightness 120 and contrast 150
        ' give +20 and ×1.5, so red 100 becomes 170 and red 200 becomes 320, which clamps to 255.
        Dim bright As Integer = Me.trackBrightness.Value - 100
        Dim contrast As Double = trackContrast.Value / 100

        If _bmp IsNot Nothing Then
            ' Working on a clone leaves _bmp untouched, so adjustments never compound across
            ' trackbar moves.
            Dim bmp As Bitmap = _bmp.Clone

            For x As Integer = 0 To bmp.Width - 1
                For y As Integer = 0 To bmp.Height - 1

                    Dim c As Color = bmp.GetPixel(x, y)

                    Dim red As Integer = Math.Max(Math.Min(CInt(c.R * contrast + bright), 255), 0)
                    Dim green As Integer = Math.Max(Math.Min(CInt(c.G * contrast + bright), 255), 0)
                    Dim blue As Integer = Math.Max(Math.Min(CInt(c.B * contrast + bright), 255), 0)

                    bmp.SetPixel(x, y, Color.FromArgb(red, green, blue))
                Next
            Next

            ' The previous adjusted copy is let go, the unadjusted thumbnail kept.
            Dim shown As Image = Me.PictureBox1.Image
            Me.PictureBox1.Image = bmp
            If shown IsNot _bmp Then shown.Dispose()
            _sprite.ImportImage(bmp, _spriteSet)
            Me.SpriteEditor1.Refresh()
        End If
    End Sub

    Private Function createThumbnail(ByVal img As Image, ByVal w As Integer, ByVal h As Integer) As Bitmap
        Dim bmp As New Bitmap(w, h)

        Dim g As Graphics = Graphics.FromImage(bmp)
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        ' The whole source is stretched to w by h, without preserving its aspect ratio.
        g.DrawImage(img, New Rectangle(0, 0, w, h), New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
        g.Dispose()

        Dim f As New Form
        Dim p As New PictureBox
        p.Image = bmp
        f.Controls.Add(p)
        f.Dispose()

        Return bmp
    End Function

    ''' <summary>
    ''' Both trackbars share this handler, so each value change reruns the full per-pixel pass.
    ''' </summary>
    Private Sub adjustment_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trackBrightness.ValueChanged, trackContrast.ValueChanged
        applyImageChanges()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
