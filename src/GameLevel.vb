' Holds a named level as a row-major grid of byte tile numbers. GetTile reads the grid, and
' SetTile writes it and bumps the inherited _version counter on each accepted change.
Option Compare Text
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Threading.Thread

Public Class GameLevel
    Inherits BaseAmspriteObject

    Public Tiles() As Byte
    Public Width As Int32
    Public Height As Int32

#Region " ctors "
    Protected Sub New()
    End Sub

    Public Sub New(ByVal aName As String, ByVal aWidth As Int32, ByVal aHeight As Int32)
        Width = aWidth
        Height = aHeight
        Name = aName
        ReDim Tiles(Width * Height)
    End Sub
#End Region

    Public ReadOnly Property MaxTile() As Byte
        Get
            Dim max As Byte = 0
            For Each tile As Byte In Tiles
                max = Math.Max(tile, max)
            Next
            Return max
        End Get
    End Property

    Public Function GetTile(ByVal x As Int32, ByVal y As Int32) As Byte
        ' Row-major lookup: on a 5-wide level, (2, 1) maps to 2 + 1*5 = 7. Coordinates are not
        ' range-checked here.
        Return Tiles(x + y * Width)
    End Function

    Public Sub SetTile(ByVal x As Int32, ByVal y As Int32, ByVal tile As Byte)
        ' Out-of-range coordinates are ignored, and _version stays unchanged.
        If x < Width AndAlso y < Height AndAlso x >= 0 AndAlso y >= 0 Then
            Tiles(x + y * Width) = tile
            _version += 1
        End If
    End Sub

End Class
