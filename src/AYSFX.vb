Imports System.Text
<Serializable()> Public Class AYSFX
    Inherits AYMusic

    ''' <summary>
    ''' Reports problems with SFX like more than 4 beeps, important as Amstrad SFX only have 4 beeps
    ''' </summary>
    Public Event SFXStatusMessage(ByVal lengthOK As Boolean)

    Public Sub New()
        AddHandler _lines.ListChanged, AddressOf linesChanged
    End Sub

    ''' <summary>
    ''' Any change to the lines reports whether they still fit the 4 records a channel keeps.
    ''' </summary>
    Private Sub linesChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        RaiseEvent SFXStatusMessage(_lines.Count <= 4)
    End Sub

    ''' <summary>
    ''' Generate the function to playback this sfx
    ''' </summary>
    Public Overrides Sub GenerateAssemblyFns(ByVal sb As System.Text.StringBuilder)
        ' One Play routine loads the same data four times, initialising on the first pass and
        ' queueing on the other three, matching four records per channel.
        sb.Append("." + Name + "Play")
        For seg As Integer = 0 To 3
            sb.Append(vbCrLf + "ld ix, " + Name)
            If seg = 0 Then
                sb.Append(vbCrLf + "call musicInit")
            Else
                sb.Append(vbCrLf + "call musicQueue")
            End If
        Next
        sb.Append(vbCrLf + "ret" + vbCrLf + vbCrLf)
    End Sub

End Class
