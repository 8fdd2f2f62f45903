Option Compare Text

Imports System.Text
''' <summary>
''' This is a 16x16 sprite whose pixels hold Plus pens 0 to 15.
''' </summary>
<Serializable()> _
Public Class PlusSprite
    Inherits AmstradGraphic

    Public Sub New()
        Width = 16
        Height = 16
    End Sub

    ''' <summary>
    ''' Unpacked output is one byte per pixel. Packed output puts the left pixel in the high nibble,
    ''' e.g. pens 3 and 10 give &amp;3A. Pens must stay within 0-15 for the packed byte to fit, and
    ''' Width must be even.
    ''' </summary>
    Public Overrides Function GetAssembly(ByVal mode As EMode, Optional ByVal compressed As Boolean = False) As String
        Dim sb As New StringBuilder
        sb.Append("." & Name & If(compressed, "CMP", "") & vbNewLine)

        Dim y As Integer
        Dim value As Byte
        For y = 0 To Height - 1
            sb.Append("defb ")
            Dim x As Integer
            Dim xstride As Integer = If(compressed, 2, 1)

            For x = 0 To Width - 1 Step xstride
                value = Me.GetPixel(x, y)
                If compressed Then
                    value = value * 16
                    value += Me.GetPixel(x + 1, y)
                End If

                sb.Append("&" & value.ToString("X2"))
                ' The row comment goes after the last value, which is at Width-2 when packed.
                If x = Width - 1 OrElse (compressed AndAlso x = Width - 2) Then
                    sb.Append(vbTab & ";; line " & y.ToString)
                Else
                    sb.Append(",")
                End If
            Next
            sb.Append(vbNewLine)
        Next
        sb.Append(vbNewLine)
        Return sb.ToString
    End Function

#Region " copy related"
    Public Overrides Function MakeCopy() As AmstradGraphic
        ' duplicate the sprite
        Dim tmp As New PlusSprite
        ' Only Name and pixels are set on the copy. GenerateAssembly relies on the "(COPY)" suffix
        ' to name mirrors.
        tmp.Name = Name & "(COPY)"
        Array.Copy(pixels, tmp.pixels, pixels.Length)
        Return tmp
    End Function
#End Region

#Region " import/export related"

    Public Overrides Sub ImportImage(ByVal aBMP As System.Drawing.Bitmap, ByVal aSpriteSet As SpriteSet)
        ' NOTE this currently assumes Plus colours - I think it's worth it because it's all my doing 
        ' this is ok, but it's worth serialising the sprite set just for these inly pallets, so I'm going to borrow from spriteset here

        ' shrink/grow original image to this sprite's dimensions
        Dim tmpBMP As Bitmap

        tmpBMP = createThumbnail(aBMP, Width, Height)

        ' convert colours to palette
        Dim col As New List(Of Color)
        ' build a list of allowed colours
        For loopy As Integer = 0 To aSpriteSet.Inks.Length - 1
            ' There are 16 allowed colours, one per pen, taken from PlusInks. The loop bound uses
            ' Inks, which also has 16 entries.
            col.Add(SpriteSet.PlusColourToColour(aSpriteSet.PlusInks(loopy)))
        Next

        ' convert each pixel in the original image to the nearest matching colour
        For frameY As Integer = 0 To Height - 1
            For frameX As Integer = 0 To Width - 1
                'go through the sprite's pixels, and generate a new colour number
                ' so get the colour of the actual pixel
                Dim actualColour As System.Drawing.Color
                Dim resultantColour As System.Drawing.Color
                actualColour = tmpBMP.GetPixel(frameX, frameY)
                resultantColour = findClosestColour(actualColour, col.ToArray)

                ' which pen in the current sprite will an image with all of resultant colour's pixels in starting on pen 0 will look like resultcolour's pixels?
                For newPen As Integer = 0 To &HF
                    ' If two pens share a colour, the lowest pen wins.
                    If SpriteSet.PlusColourToColour(aSpriteSet.PlusInks(newPen)) = resultantColour Then SetPixel(frameX, frameY, CByte(newPen)) : Exit For
                Next

            Next
        Next
        If tmpBMP IsNot aBMP Then tmpBMP.Dispose()
        ' Bumping _version marks the sprite as changed after the import.
        _version += 1
    End Sub

#End Region

End Class
