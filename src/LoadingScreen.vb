' Represents a full-screen image of 160x200 pens in Mode 0 or 320x200 otherwise, and writes it as
' assembly in screen-memory row order. Both sizes pack to 80 bytes per row, so 25 rows make 2000
' bytes, and the 48 reserved bytes bring each group to 2048.
Imports System.Text
<Serializable()> _
Public Class LoadingScreen
    Inherits AmstradGraphic


    Public Sub New()
    End Sub
    Public Sub New(ByVal mode As EMode)

        MyBase.New(If(mode = EMode.Mode0, 160, 320), 200)
    End Sub

    Public Overloads Overrides Function GetAssembly(ByVal mode As EMode, Optional ByVal compressed As Boolean = False) As String
        Dim sb As New Text.StringBuilder
        sb.Append("." & Me.Name)
        For t As Integer = 0 To 7

            For tt As Integer = 0 To 24


                ' Rows are grouped by y mod 8; e.g. t = 1 and tt = 2 give row 17.
                Dim y As Integer = (tt * 8) + t
                generateLineAssembly(y, sb, mode)
            Next
            sb.Append(ControlChars.NewLine & "rmem 48 ; spare line data")
        Next
        sb.Append(ControlChars.NewLine & ControlChars.NewLine)
        Return sb.ToString
    End Function
    Public Overloads Overrides Function MakeCopy() As AmstradGraphic
        ' The mode is inferred from Width: 160 means Mode 0 and anything else means Mode 1.
        Dim newLS As New LoadingScreen(If(Width = 160, EMode.Mode0, EMode.Mode1))
        ' for new GUID...
        newLS.Name = Name & "(COPY)"
        Array.Copy(pixels, newLS.pixels, pixels.Length)
        Return newLS
    End Function

End Class
