''' <summary>
''' A dialog for choosing a sprite set's sixteen inks from SpriteSet.Palette. The constructor fills
''' a palette list of numbered names with colour swatches, snapshots the inks and calls
''' buildInksList. buildInksList lists each filled ink slot and bolds the palette colours in use.
''' Double-clicking a palette colour writes it straight into the sprite set's Inks and rebuilds the
''' lists. Cancel copies the snapshot back, so edits made while the dialog is open only persist on
''' OK.
''' </summary>
Public Class InkSelect
    Private _spriteSet As SpriteSet
    ''' <summary>
    ''' Copy of the ink slots taken at construction; Cancel restores it because edits change
    ''' _spriteSet.Inks directly.
    ''' </summary>
    Private _inksCopy(15) As Byte
    ''' <summary>
    ''' The one bold font that marks the palette colours in use.
    ''' </summary>
    Private _boldFont As Font
    ''' <summary>
    ''' Entry i labels palette colour i.
    ''' </summary>
    Private _paletteNames() As String = { _
        "Black", _
        "Blue", _
        "Bright Blue", _
        "Red", _
        "Magenta", _
        "Mauve", _
        "Bright Red", _
        "Purple", _
        "Bright Magenta", _
        "Green", _
        "Cyan", _
        "Sky Blue", _
        "Yellow", _
        "White", _
        "Pastel Blue", _
        "Orange", _
        "Pink", _
        "Pastel Magenta", _
        "Bright Green", _
        "Sea Green", _
        "Bright Cyan", _
        "Lime", _
        "Pastel Green", _
        "Pastel Cyan", _
        "Bright Yellow", _
        "Pastel Yellow", _
        "Bright White" _
    }

    Public Sub New(ByVal aSpriteSet As SpriteSet)
        InitializeComponent()
        _boldFont = New Font(lvPalette.Font, FontStyle.Bold)

        _spriteSet = aSpriteSet

        Dim i As Integer = 0
        For Each c As Color In SpriteSet.Palette
            Dim lvi As ListViewItem = lvPalette.Items.Add(i.ToString & " " & _paletteNames(i))
            ' Needed so the swatch subitem keeps its own BackColor.
            lvi.UseItemStyleForSubItems = False
            Dim lvsi As ListViewItem.ListViewSubItem = lvi.SubItems.Add("")
            lvsi.BackColor = c
            ' The palette index that a double-click writes into an ink slot.
            lvi.Tag = i

            i += 1
        Next

        Array.Copy(_spriteSet.Inks, _inksCopy, 16) ' Keep a copy so that the user can cancel
        buildInksList()
    End Sub

    Private Sub buildInksList()
        lvInks.Items.Clear()
        ' Every palette item is reset to the normal font first, so a colour no longer used by any
        ' ink loses its bold.
        For Each lvi As ListViewItem In lvPalette.Items
            lvi.Font = lvPalette.Font
        Next

        Dim i As Integer = 0
        For Each b As Byte In _spriteSet.Inks
            ' 255 marks an empty slot and is skipped, so lvInks holds one item per filled slot;
            ' Inks starting {0,3,255} gives items "0,0" and "1,3".
            If b <> 255 Then
                Dim lvi As ListViewItem = lvInks.Items.Add(i.ToString & "," & b.ToString)
                lvi.UseItemStyleForSubItems = False
                lvi.SubItems.Add("").BackColor = SpriteSet.Palette(b)
                lvi.Tag = i

                lvPalette.Items(b).Font = _boldFont
            End If
            i += 1
        Next
    End Sub

    Private Sub lvPalette_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvPalette.MouseDoubleClick
        If lvPalette.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        ' Alter the relevant ink
        If lvInks.Items.Count < 16 Then
            ' Find the next free ink
            For i As Integer = 0 To 15
                ' A list count below 16 means some slot holds 255; the first one is filled, so
                ' with slots 0 to 2 used, slot 3 gets the colour.
                If _spriteSet.Inks(i) = 255 Then
                    _spriteSet.Inks(i) = CByte(lvPalette.SelectedItems(0).Tag)
                    Exit For
                End If
            Next
        Else
            ' With all sixteen slots filled, the selected ink is replaced, and nothing changes
            ' when no ink is selected.
            If lvInks.SelectedItems.Count = 1 Then
                ' The ink item's Tag is its slot index from buildInksList.
                _spriteSet.Inks(CType(lvInks.SelectedItems(0).Tag, Integer)) = CByte(lvPalette.SelectedItems(0).Tag)
            End If
        End If
        buildInksList()
    End Sub

    Private Sub lvPalette_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvPalette.SelectedIndexChanged
        If lvPalette.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        ' SubItems(1) is the swatch subitem, whose BackColor is the colour shown in Panel1.
        Panel1.BackColor = lvPalette.SelectedItems(0).SubItems(1).BackColor
    End Sub

    Private Sub lvInks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvInks.SelectedIndexChanged
        If lvInks.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        Panel1.BackColor = lvInks.SelectedItems(0).SubItems(1).BackColor
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' un-do the changes we may have made
        Array.Copy(_inksCopy, _spriteSet.Inks, 16)
        ' Setting DialogResult closes the form when it is shown modally.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
