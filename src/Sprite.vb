' Sprite is a freely sized graphic. Its assembly lists the rows top to bottom under a label made
' from its name. It can be rendered to a bitmap through a sprite set's inks and palette, and
' MakeCopy builds a copy of the same size with a (COPY) suffix on the name.
Imports System.Text

<Serializable()> _
Public Class Sprite
    Inherits AmstradGraphic


    ''' <summary>
    ''' Starts at 255 until LevelTileID is set.
    ''' </summary>
    Private _levelID As Byte = Byte.MaxValue

    Public Sub New()
    End Sub
    Public Sub New(ByVal aWidth As Integer, ByVal aHeight As Integer)
        MyBase.New(aWidth, aHeight)
        ' Sets every element to pen 0, including the spare one past the last pixel.
        For t As Integer = 0 To pixels.Length - 1
            pixels(t) = 0
        Next
    End Sub

    Public Property LevelTileID() As Byte
        Get
            Return _levelID
        End Get
        Set(ByVal Value As Byte)
            _levelID = Value
        End Set
    End Property
    Public Overloads Overrides Function MakeCopy() As AmstradGraphic
        Dim newSprite As New Sprite(Width, Height)
        ' for new GUID...
        newSprite.Name = Name & "(COPY)"
        Array.Copy(pixels, newSprite.pixels, pixels.Length)
        Return newSprite
    End Function

    Public Overloads Overrides Function GetAssembly(ByVal mode As EMode, Optional ByVal compressed As Boolean = False) As String
        Dim sb As New StringBuilder
        sb.Append("." & Me.Name)
        For y As Integer = 0 To Height - 1
            generateLineAssembly(y, sb, mode)
        Next
        sb.Append(ControlChars.NewLine & ControlChars.NewLine)
        Return sb.ToString
    End Function

    Public Function GetImage(ByVal aSpriteSet As SpriteSet) As Image
        Dim img As New Bitmap(Width, Height, Imaging.PixelFormat.Format32bppArgb)

        For x As Integer = 0 To Width - 1
            For y As Integer = 0 To Height - 1
                Dim pen As Byte = GetPixel(x, y)
                ' Each pen indexes the sprite set's inks, and each ink indexes the shared palette.
                ' The returned bitmap is new and belongs to the caller.
                Dim pixelColour As Color = SpriteSet.Palette(aSpriteSet.Inks(pen))
                img.SetPixel(x, y, pixelColour)
            Next
        Next
        Return img
    End Function

End Class
