' Dialog form for editing a sprite set's inks in place, showing each ink as its index, its hex
' value and a colour swatch. The constructor snapshots the first sixteen inks. Double-clicking a
' row edits the live array through a colour picker and rebuilds the list. Cancel copies the
' snapshot back, and OK leaves the edits in place.
Option Explicit On
Option Strict On

Public Class InkSelectPlus
    Private _spriteSet As SpriteSet
    ''' <summary>
    ''' An upper bound of 15 gives sixteen elements. Cancel restores these values.
    ''' </summary>
    Private _inksCopy(15) As UInt16

    Public Sub New(ByVal aSpriteSet As SpriteSet)
        InitializeComponent
        _spriteSet = aSpriteSet
        buildInksList
        Array.Copy(_spriteSet.PlusInks, _inksCopy, 16)
    End Sub

    Private Sub buildInksList()
        ' The selection is remembered so that a rebuild after an edit reselects the same row. A
        ' value of -1 matches no row.
        Dim selIndex As Integer = -1
        If lvInks.SelectedItems.Count > 0 Then
            selIndex = lvInks.SelectedItems(0).Index
        End If
        lvInks.Items.Clear
        Dim i As Integer = 0
        For Each Ink As UInt16 In _spriteSet.PlusInks
            ' For example, ink 3 with value 240 shows as "3,&0F0".
            Dim lvi As ListViewItem = lvInks.Items.Add(i.ToString & ",&" & Ink.ToString("X3"))
            ' Without this, the row style would hide the swatch subitem's own BackColor.
            lvi.UseItemStyleForSubItems = False
            lvi.SubItems.Add("").BackColor = SpriteSet.PlusColourToColour(Ink)
            lvi.Tag = i
            If i = selIndex Then lvi.Selected = True
            i += 1
        Next
    End Sub

    Private Sub lvInks_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvInks.MouseDoubleClick
        If lvInks.SelectedItems.Count = 1 Then
            ColorDialog1.Color = SpriteSet.PlusColourToColour(_spriteSet.PlusInks(lvInks.SelectedItems(0).Index))
            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The picked colour is converted back into an ink value. The rebuild then shows
                ' the converted value in both the hex text and the swatch.
                _spriteSet.PlusInks(lvInks.SelectedItems(0).Index) = SpriteSet.ColourToPlusColour(ColorDialog1.Color)
                buildInksList
            End If
        End If
    End Sub

    Private Sub lvInks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvInks.SelectedIndexChanged
        ' With no selection, the panel keeps its previous colour.
        If lvInks.SelectedItems.Count = 1 Then Panel1.BackColor = lvInks.SelectedItems(0).SubItems(1).BackColor
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Array.Copy(_inksCopy, _spriteSet.PlusInks, 16)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
