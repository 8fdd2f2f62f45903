' Plays the sprites selected in the list as an animation in the sprite editor control, showing one
' frame per timer tick. The constructor lists every graphic of the set, each item tagged with its
' graphic, and restores the selection and speed that the shared fields kept from the last close.
' Each tick moves to the next selected item and wraps to the first; closing saves the selection
' and speed and stops the timer.
Imports System.Math
Imports System.Collections.Generic

Public Class AnimationFrm

    ''' <summary>
    ''' Shared across all instances of the form, so the selection and speed carry over to the next
    ''' form opened.
    ''' </summary>
    Private Shared _selectedSprites As New List(Of AmstradGraphic)
    Private Shared _animHz As Integer = 50

    Private _spriteSet As SpriteSet = Nothing

    Public Sub New(ByVal aSpriteSet As SpriteSet)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' get spriteset and activate first frame
        _spriteSet = aSpriteSet
        SpriteEditor1.SelectedSpriteSet = aSpriteSet
        populateSpriteList()
        tbSpeed.Value = _animHz
    End Sub

    Private Sub populateSpriteList()
        lvSprites.Items.Clear()

        ' add sprites
        For Each s As AmstradGraphic In _spriteSet.ImageList
            Dim li As ListViewItem = lvSprites.Items.Add(s.Name)
            li.SubItems.Add(If(TypeOf s Is Sprite, "Sprite", "Loading"))
            li.SubItems.Add(s.Width.ToString & "*" & s.Height.ToString)
            li.Tag = s
            ' set initial selection
            If _selectedSprites.Contains(s) Then
                li.Selected = True
                li.EnsureVisible()
            End If
        Next

        If lvSprites.SelectedItems.Count > 0 Then
            lvSprites.SelectedItems(0).EnsureVisible()
        End If

    End Sub
    Private _currFrame As AmstradGraphic = Nothing

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' get current sprite, increment until end of list , then start from the beginning
        Dim current As Boolean = False
        Dim nextSprite As AmstradGraphic = Nothing
        ' The frame after _currFrame among the selected items becomes next; with no current frame,
        ' the first item only marks the start, so the second is picked.
        For Each lvSelectedItem As ListViewItem In lvSprites.SelectedItems
            If current Then
                nextSprite = lvSelectedItem.Tag
                Exit For
            ElseIf lvSelectedItem.Tag Is _currFrame OrElse _currFrame Is Nothing Then
                current = True
            End If
        Next
        ' no current sprite , go to start of list
        If current OrElse lvSprites.SelectedItems.Count > 0 Then
            ' When the current frame was the last selected item or is no longer selected, this
            ' wraps to the first one.
            If nextSprite Is Nothing Then nextSprite = lvSprites.SelectedItems(0).Tag
            Debug.WriteLine("Playing frame : " & nextSprite.Name)
            _currFrame = nextSprite

            ' hack - force refresh
            SpriteEditor1.SelectedSprite = _currFrame
            SpriteEditor1.Refresh()

        End If

    End Sub

    Private Sub tbSpeed_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSpeed.ValueChanged
        Dim hz As Integer = tbSpeed.Value
        lblHz.Text = hz.ToString & " Hz"
        ' The rate in Hz becomes the timer interval, for example 50 Hz gives 20 ms and 3 Hz gives
        ' 333 ms after rounding.
        Dim msec As Integer = CInt(1000 / hz)
        Timer1.Interval = msec

    End Sub

    Private Sub AnimationFrm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' remember selection,speed and stop
        _selectedSprites.Clear()
        For Each li As ListViewItem In lvSprites.SelectedItems
            _selectedSprites.Add(li.Tag)
        Next
        _animHz = tbSpeed.Value
        Timer1.Enabled = False
    End Sub
End Class
