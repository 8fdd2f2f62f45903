' Draws a sprite as a grid of coloured cells and turns mouse presses into drawing and fill
' requests. Painting and mouse mapping share one cell size from PixWidth and PixHeight, which
' depend on Zoom, the control size, the set's mode and the sprite's height. SelectedSprite and
' SelectedSpriteSet must both be set before painting, since scale and colours read from both.
' Handlers of PixelDrawn and PixelFill change the sprite; the editor only repaints afterwards.
Partial Public Class SpriteEditor
    Inherits System.Windows.Forms.Control

    Private _selectedSprite As AmstradGraphic = Nothing
    Private _selectedSpriteSet As SpriteSet = Nothing
    Private _zoom As Boolean = True 'Zoom to fit control
    Private _gridLines As Boolean = False
    ''' <summary>
    ''' True during a left or right button stroke, so only the stroke's first event creates an undo
    ''' point; MouseUp clears it.
    ''' </summary>
    Private _mouseActive As Boolean = False
    ''' <summary>
    ''' Shared by all instances, so the no-sprite warning appears once per run of the program.
    ''' </summary>
    Private Shared _doneNoSpriteWarning As Boolean = False

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DoubleBuffered = True
    End Sub

    Public Property Zoom() As Boolean
        Get
            Return _zoom
        End Get
        Set(ByVal value As Boolean)
            _zoom = value
        End Set
    End Property

    Public Property ShowGridLines() As Boolean
        Get
            Return _gridLines
        End Get
        Set(ByVal value As Boolean)
            _gridLines = value
            Refresh()
        End Set
    End Property


    Public Property SelectedSpriteSet() As SpriteSet
        Get
            Return _selectedSpriteSet
        End Get
        Set(ByVal value As SpriteSet)
            _selectedSpriteSet = value
            Refresh()
        End Set
    End Property


    Public Property SelectedSprite() As AmstradSpriteEditor.AmstradGraphic
        Get
            Return _selectedSprite
        End Get
        Set(ByVal value As AmstradGraphic)
            _selectedSprite = value
            Refresh()
        End Set
    End Property

#Region "events"

    Public Event PixelFill(ByVal aSprite As AmstradGraphic, ByVal pixelX As Integer, ByVal pixelY As Integer)
    Public Event PixelDrawn(ByVal aSprite As AmstradGraphic, ByVal pixelX As Integer, ByVal pixelY As Integer, ByVal isForeground As Boolean)
    Public Event RefreshForm()

#End Region


    Private Function ModePixWidth() As Integer
        ' Plus sprites always get 2 whatever the mode; otherwise Mode 0 gets 4, Mode 1 gets 2 and
        ' other modes 1.
        If _selectedSpriteSet.Mode = EMode.Mode1 OrElse TypeOf _selectedSprite Is PlusSprite Then
            Return 2
        ElseIf _selectedSpriteSet.Mode = EMode.Mode0 Then
            Return 4
        Else
            Return 1
        End If
    End Function


    Private Function LoadScreenScale() As Single
        ' Spectrum mode starts from 1 and the others from 0.5; sprites of 100 lines or fewer
        ' double it, so a 16-line Mode 0 sprite gets 2 × 0.5 = 1.
        Dim screenWidthScale As Single = If(_selectedSpriteSet.Mode = EMode.Mode2Spectrum, 1, 0.5)
        If _selectedSprite.Height > 100 Then
            Return 1 * screenWidthScale
        Else
            Return 2 * screenWidthScale
        End If
    End Function


    Private ReadOnly Property PixWidth() As Integer
        Get
            ' Zoomed, a 320-wide control and a 16-wide sprite give 320 \ 16 = 20. Unzoomed, the
            ' Single product is converted to Integer: a 16-line Mode 0 sprite gives 4 × 1 = 4.
            Return If(Zoom, Width \ _selectedSprite.Width, ModePixWidth() * LoadScreenScale())
        End Get
    End Property


    Private ReadOnly Property PixHeight() As Integer
        Get
            ' Unzoomed, a 16-line Spectrum sprite gets 2 × 2 = 4.
            Return If(Zoom, Height \ _selectedSprite.Height, 2 * LoadScreenScale())
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If Not _selectedSprite Is Nothing AndAlso Not _selectedSpriteSet Is Nothing Then
            For y As Integer = 0 To _selectedSprite.Height - 1
                For x As Integer = 0 To _selectedSprite.Width - 1
                    Dim rect As New Rectangle(x * PixWidth, y * PixHeight, PixWidth, PixHeight)
                    ' Skipping cells outside the clip rectangle lets the one-cell Invalidate from
                    ' drawing repaint just that cell.
                    If (rect.IntersectsWith(e.ClipRectangle)) Then
                        Dim pixel As Byte = _selectedSprite.GetPixel(x, y)
                        Dim pixColour As Color
                        If TypeOf _selectedSprite Is PlusSprite Then
                            pixColour = SpriteSet.PlusColourToColour(_selectedSpriteSet.PlusInks(pixel))
                        Else
                            ' Values beyond the mode's inks are clamped to the last ink, so 5 in
                            ' Mode 1 shows ink 3 and 2 in Spectrum mode shows ink 1.
                            If pixel > 3 AndAlso _selectedSpriteSet.Mode = EMode.Mode1 Then pixel = 3
                            If pixel > 1 AndAlso _selectedSpriteSet.Mode = EMode.Mode2Spectrum Then pixel = 1
                            pixColour = SpriteSet.Palette(_selectedSpriteSet.Inks(pixel))
                        End If

                        ' Over a background image, cells are drawn at alpha 128 so the image shows
                        ' through.
                        If BackgroundImage Is Nothing Then
                            Using brush As New SolidBrush(pixColour)
                                e.Graphics.FillRectangle(brush, rect)
                            End Using
                        Else
                            Using brush As New SolidBrush(Color.FromArgb(128, pixColour))
                                e.Graphics.FillRectangle(brush, rect)
                            End Using
                        End If
                    End If
                Next

                If (ShowGridLines AndAlso e.ClipRectangle.IntersectsWith(New Rectangle(0, y * PixHeight, Width, y * PixHeight + 1))) Then e.Graphics.DrawLine(Pens.DarkKhaki, 0, y * PixHeight, PixWidth * _selectedSprite.Width, y * PixHeight)
            Next

            If (ShowGridLines) Then
                For x As Integer = 0 To _selectedSprite.Width - 1
                    If e.ClipRectangle.IntersectsWith(New Rectangle(x * PixWidth, 0, x * PixWidth + 1, _selectedSprite.Height * PixHeight)) Then
                        e.Graphics.DrawLine(Pens.DarkKhaki, x * PixWidth, 0, x * PixWidth, PixHeight * _selectedSprite.Height)
                    End If
                Next
            End If

        End If
    End Sub

    Private Sub SpriteEditor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
    End Sub

    ''' <summary>
    ''' Uses the scale the cells are painted at: with Zoom on, a 320-wide control and a 16-wide
    ''' sprite, x = 45 maps to column 2.
    ''' </summary>
    Private Function mouseToPixel(ByVal mouseLoc As Point) As Point
        ' Integer division truncates toward zero, so a point just left of or above the control
        ' still maps to 0, while points past the sprite's right or bottom edge give indexes beyond
        ' it.
        Dim thePixel As Point
        thePixel.X = mouseLoc.X \ PixWidth
        thePixel.Y = mouseLoc.Y \ PixHeight
        Return thePixel
    End Function

    ''' <summary>
    ''' Also handles MouseDown so a single click draws a cell without any movement.
    ''' </summary>
    Private Sub SpriteEditor_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, Me.MouseDown
        If Not _selectedSprite Is Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Left OrElse e.Button = Windows.Forms.MouseButtons.Right Then
                'create undo point when mouse first pressed 
                If Not _mouseActive Then _selectedSprite.CreateUndoPoint()
                _mouseActive = True

                Dim thePixel As Point = mouseToPixel(Me.PointToClient(MousePosition))
                RaiseEvent PixelDrawn(_selectedSprite, thePixel.X, thePixel.Y, e.Button = Windows.Forms.MouseButtons.Left)
                ' RaiseEvent runs handlers synchronously, so any handler has already run when the
                ' cell is invalidated.
                Invalidate(New Rectangle(thePixel.X * PixWidth, thePixel.Y * PixHeight, PixWidth, PixHeight))
            End If
        Else
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Not _doneNoSpriteWarning Then
                    MsgBox("You must create a new sprite before drawing...")
                    _doneNoSpriteWarning = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Middle presses also reach the drawing handler, which ignores them; the undo point is taken
    ''' before the fill so one undo reverts it.
    ''' </summary>
    Private Sub SpriteEditor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            If (Not _selectedSprite Is Nothing) Then
                Dim mousePos As Point = mouseToPixel(Me.PointToClient(MousePosition))
                _selectedSprite.CreateUndoPoint()
                RaiseEvent PixelFill(_selectedSprite, mousePos.X, mousePos.Y)
                ' A fill can change any number of cells, so the whole control is repainted.
                Refresh()
                RaiseEvent RefreshForm()
            End If
        End If
    End Sub

    Private Sub SpriteEditor_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Ends the stroke so the next press creates a fresh undo point.
        _mouseActive = False
        RaiseEvent RefreshForm()
    End Sub


    ''' <summary>
    ''' The zoomed cell size depends on the control size, so resizing repaints everything.
    ''' </summary>
    Private Sub SpriteEditor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
    End Sub
End Class
