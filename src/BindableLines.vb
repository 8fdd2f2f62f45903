''' <summary>
''' A binding list of lines that ties each inserted line to its owning music, and supplies new lines
''' built with that music whenever a bound control adds a row and no handler has set one.
''' </summary>
<Serializable()> Public Class BindableLines
    Inherits System.ComponentModel.BindingList(Of AYMusicLine)

    Private _parentMusic As AYMusic = Nothing
    Sub New(ByVal parentMusic As AYMusic)
        Debug.WriteLine(Me.AllowNew)
        Me.AllowNew = True
        _parentMusic = parentMusic
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As AYMusicLine)
        MyBase.InsertItem(index, item)
        item.SetMusic(_parentMusic)
    End Sub

    Protected Overrides Sub OnAddingNew(ByVal e As System.ComponentModel.AddingNewEventArgs)
        MyBase.OnAddingNew(e)
        If (e.NewObject Is Nothing) Then
            e.NewObject = New AYMusicLine(_parentMusic)
        End If
    End Sub
End Class
