' Edits the tile maps of the levels held in a SpriteSet. The level list, the sprite gallery and
' the grid are each rebuilt from the SpriteSet. Choosing a level in the list sets _selectedLevel
' and rebuilds the grid of picture boxes, choosing a gallery sprite sets _selectedTile, and mouse
' actions on a grid cell write that sprite's LevelTileID, or 0, into the level. Buttons add, copy,
' rename, reorder and delete levels in SpriteSet.LevelList, then call buildLevelList, which puts
' the list selection back on _selectedLevel. Option Compare Text makes the string tests below
' compare without regard to case.
Option Compare Text

Public Class LevelDesigner
    Inherits BaseForm

    ''' <summary>
    ''' Sprite painted by a left click or left drag. It is set only by a single gallery selection,
    ''' so left clicks do nothing until a sprite has been chosen.
    ''' </summary>
    Private _selectedTile As Sprite = Nothing
    Private _selectedLevel As GameLevel = Nothing
    Private _spriteSet As SpriteSet = Nothing

    ''' <summary>
    ''' Cell that currently has the hover border, kept so the next cell entered can clear it; one
    ''' cell is highlighted at a time.
    ''' </summary>
    Private _prevPictureBox As PictureBox = Nothing

    ' Custom Comparer
    Private Class TileComparer
        Implements IComparer(Of AmstradGraphic)
        ''' <summary>
        ''' Orders graphics by LevelTileID so the gallery lists sprites in tile order, and anything
        ''' that is not a Sprite counts as 0. For example, sprites with IDs 5 and 2 plus one
        ''' non-sprite sort as non-sprite, 2, 5. Equal IDs keep no fixed order because List.Sort is
        ''' not stable.
        ''' </summary>
        Public Function Compare(ByVal x As AmstradGraphic, ByVal y As AmstradGraphic) As Integer Implements System.Collections.Generic.IComparer(Of AmstradGraphic).Compare

            Dim iTileXID As Integer = If(TypeOf x Is Sprite, CType(x, Sprite).LevelTileID, 0)
            Dim iTileYID As Integer = If(TypeOf y Is Sprite, CType(y, Sprite).LevelTileID, 0)

            Return iTileXID.CompareTo(iTileYID)
        End Function
    End Class

    ''' <summary>
    ''' rebuildLevelTable draws nothing while _selectedLevel is Nothing, so it runs last, after
    ''' buildLevelList has selected a list item and lvLevels_SelectedIndexChanged has had the chance
    ''' to set the level.
    ''' </summary>
    Public Sub New(ByVal aSpriteSet As SpriteSet)
        InitializeComponent()

        ' Preset Set
        _spriteSet = aSpriteSet

        ' Set Table background
        tblLevel.BackColor = SpriteSet.Palette(_spriteSet.Inks(0))

        ' Enable Double Buffering
        Dim aProp As System.Reflection.PropertyInfo = Nothing
        ' DoubleBuffered is a protected property, so it is set through reflection; double
        ' buffering cuts flicker when many cells or images are redrawn.
        aProp = Me.lvSpriteGallery.GetType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        aProp.SetValue(Me.lvSpriteGallery, True, Nothing)
        aProp = Me.tblLevel.GetType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        aProp.SetValue(Me.tblLevel, True, Nothing)

        ' Load Level List
        buildLevelList()

        ' Build Sprite Gallery
        buildSpriteGallery()

        ' Rebuild
        rebuildLevelTable()
    End Sub

    ''' <summary>
    ''' Refills the list from SpriteSet.LevelList in order, showing the name and "width*height" (for
    ''' example "20*12") and keeping each GameLevel in Tag. The item for _selectedLevel is selected
    ''' again, and lvLevels_SelectedIndexChanged reacts to selection changes.
    ''' </summary>
    Private Sub buildLevelList()
        lvLevels.Items.Clear()

        For Each aLevel As GameLevel In _spriteSet.LevelList
            Dim aLVI As ListViewItem = lvLevels.Items.Add(aLevel.Name)
            aLVI.SubItems.Add(aLevel.Width.ToString & "*" & aLevel.Height.ToString)
            aLVI.Tag = aLevel
            If aLevel Is _selectedLevel Then
                aLVI.Selected = True
            End If
        Next

        ' Covers _selectedLevel being Nothing or no longer in the list, so a level is selected
        ' whenever the list is not empty.
        If (lvLevels.SelectedItems.Count = 0) AndAlso (lvLevels.Items.Count > 0) Then
            lvLevels.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Images go into ImageList1 in the same loop as the list items and only for sprites, so
    ''' iListIndex always equals the item's image index. The caption joins the name and tile ID, for
    ''' example "Wall 3".
    ''' </summary>
    Private Sub buildSpriteGallery()
        lvSpriteGallery.Items.Clear()
        ImageList1.Images.Clear()

        Dim iListIndex As Integer = 0
        Dim aOrderedList As New List(Of AmstradGraphic)(_spriteSet.ImageList)
        aOrderedList.Sort(New TileComparer)
        For Each aImage As AmstradGraphic In aOrderedList
            If TypeOf aImage Is Sprite Then
                Dim aBitmap As Image = DirectCast(aImage, Sprite).GetImage(_spriteSet)
                ImageList1.Images.Add(aBitmap)

                Dim aLVI As ListViewItem = lvSpriteGallery.Items.Add(aImage.Name & " " & DirectCast(aImage, Sprite).LevelTileID.ToString)
                aLVI.ImageIndex = iListIndex
                aLVI.Tag = aImage
                iListIndex += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sizes the table to the selected level, reuses picture boxes already in place, adds only the
    ''' missing ones, and sets each cell's image from the level's tile value. SuspendLayout holds
    ''' off layout until every cell is set.
    ''' </summary>
    Private Sub rebuildLevelTable()
        If _selectedLevel IsNot Nothing Then
            tblLevel.SuspendLayout()

            ' Build Columns and Rows
            tblLevel.ColumnCount = _selectedLevel.Width
            tblLevel.RowCount = _selectedLevel.Height
            ' Cells of a larger level shown before go, so none is left outside this level.
            For Each aControl As Control In tblLevel.Controls.Cast(Of Control)().ToArray()
                If tblLevel.GetColumn(aControl) >= tblLevel.ColumnCount OrElse tblLevel.GetRow(aControl) >= tblLevel.RowCount Then aControl.Dispose()
            Next

            ' Add Column Definitions
            tblLevel.ColumnStyles.Clear()
            For iColIter As Integer = 1 To tblLevel.ColumnCount
                ' Each column gets an equal share of the width: a 20-wide level gives 20 columns
                ' of 5 percent each.
                tblLevel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, CSng(100 / tblLevel.ColumnCount)))
            Next

            ' Add Row Definitions
            tblLevel.RowStyles.Clear()
            For iRowIter As Integer = 1 To tblLevel.RowCount
                ' Rows share the height the same way, for example 16 rows at 6.25 percent each.
                tblLevel.RowStyles.Add(New RowStyle(SizeType.Percent, CSng(100 / tblLevel.RowCount)))
            Next

            ' Create Controls
            For iColIter As Integer = 0 To tblLevel.ColumnCount - 1
                For iRowIter As Integer = 0 To tblLevel.RowCount - 1
                    Dim aPictureBox As PictureBox
                    ' A cell that already holds a control is reused with its handlers; only new
                    ' cells are set up and wired, so no cell gets its handlers twice.
                    If (tblLevel.ColumnCount > iColIter) AndAlso (tblLevel.RowCount > iRowIter) AndAlso (tblLevel.GetControlFromPosition(iColIter, iRowIter) IsNot Nothing) Then
                        aPictureBox = tblLevel.GetControlFromPosition(iColIter, iRowIter)
                    Else

                        aPictureBox = New PictureBox()
                        tblLevel.Controls.Add(aPictureBox, iColIter, iRowIter)
                        ' The tooltip shows the cell's column and row, for example "3, 7".
                        ToolTip1.SetToolTip(aPictureBox, iColIter.ToString & ", " & iRowIter.ToString)
                        aPictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                        aPictureBox.Dock = DockStyle.Fill
                        aPictureBox.Margin = New Padding(0)

                        ' Set Handlers
                        AddHandler aPictureBox.MouseMove, AddressOf cellMouseMove
                        ' MouseDown paints the cell under the pointer on a click, and MouseMove
                        ' paints each cell passed over while a button is held.
                        AddHandler aPictureBox.MouseDown, AddressOf cellMouseMove
                    End If
                    ' The level's tile value at this column and row is looked up in the SpriteSet;
                    ' when no sprite comes back, the cell is shown empty.
                    Dim aSprite As Sprite = _spriteSet(_selectedLevel.GetTile(iColIter, iRowIter))
                    If aSprite IsNot Nothing Then
                        ' Static keeps the cache across calls, so each sprite's bitmap is made
                        ' once and shared by every cell that uses it, including after the grid is
                        ' rebuilt for another level.
                        Static aBitmapDic As Dictionary(Of Sprite, Bitmap) = New Dictionary(Of Sprite, Bitmap)()
                        If Not aBitmapDic.ContainsKey(aSprite) Then
                            aBitmapDic(aSprite) = aSprite.GetImage(_spriteSet)
                        End If
                        aPictureBox.Image = aBitmapDic(aSprite)
                        aPictureBox.Tag = aSprite
                    Else
                        aPictureBox.Image = Nothing
                        aPictureBox.Tag = Nothing
                    End If
                Next
            Next
            tblLevel.ResumeLayout()
            ' Repaints once layout has resumed so the new images show at once.
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Handles both MouseDown and MouseMove of every cell. It moves the hover border first, then,
    ''' with a level selected, a left button paints _selectedTile into the cell and the level, and a
    ''' right button sets the tile to 0 and clears the image.
    ''' </summary>
    Private Sub cellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Track Previous Highlight
        Dim aPictureBox As PictureBox = DirectCast(sender, PictureBox)
        ' The border changes only when the pointer enters a different cell, not on each move
        ' within one.
        If _prevPictureBox IsNot aPictureBox Then
            If _prevPictureBox IsNot Nothing Then
                _prevPictureBox.BorderStyle = BorderStyle.None
            End If
            aPictureBox.BorderStyle = BorderStyle.FixedSingle
            _prevPictureBox = aPictureBox
        End If

        ' Check there's a level selected
        If _selectedLevel IsNot Nothing Then

            ' Get Control Position
            Dim aNewCellPos As TableLayoutPanelCellPosition = tblLevel.GetPositionFromControl(aPictureBox)

            ' Pressing a button makes the cell capture the mouse, which would send later moves
            ' only to that cell. Capture is released in both branches so that dragging with a
            ' button held reaches each cell the pointer crosses, painting or clearing a run of
            ' cells.
            If (e.Button = MouseButtons.Left) AndAlso (_selectedTile IsNot Nothing) Then
                ' Change Tile
                aPictureBox.Image = _selectedTile.GetImage(_spriteSet)
                aPictureBox.Tag = _selectedTile
                ' The level stores the sprite's LevelTileID, not the sprite itself.
                _selectedLevel.SetTile(aNewCellPos.Column, aNewCellPos.Row, _selectedTile.LevelTileID)
                Debug.WriteLine("Changed cell at: " & tblLevel.GetPositionFromControl(aPictureBox).ToString)

                ' Capture
                aPictureBox.Capture = False
            ElseIf (e.Button = MouseButtons.Right) Then
                ' Clear Tile
                _selectedLevel.SetTile(aNewCellPos.Column, aNewCellPos.Row, 0)
                aPictureBox.Image = Nothing

                ' Capture
                aPictureBox.Capture = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a single selection changes _selectedTile; clearing the selection keeps the last sprite
    ''' as the brush.
    ''' </summary>
    Private Sub lvSpriteGallery_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSpriteGallery.SelectedIndexChanged
        If lvSpriteGallery.SelectedItems.Count = 1 Then
            _selectedTile = lvSpriteGallery.SelectedItems(0).Tag
        End If
    End Sub

    ''' <summary>
    ''' Creates a level from the dialog's name and size, with the size defaulting to the current
    ''' level's. Text that CInt cannot convert, or a failing GameLevel constructor, lands in the
    ''' Catch before anything is added to LevelList. The new level is set as _selectedLevel before
    ''' the list is rebuilt, so the rebuild selects it.
    ''' </summary>
    Private Sub btnAddNewSprite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNewSprite.Click
        Dim aNewLevelFrm As New NewLevelFrm()

        ' Prepopulate Dimensions
        If _selectedLevel IsNot Nothing Then
            aNewLevelFrm.txtWidth.Text = _selectedLevel.Width.ToString
            aNewLevelFrm.txtHeight.Text = _selectedLevel.Height.ToString
        End If

        If aNewLevelFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim aNewLevel As GameLevel

            Try
                ' Create New Level
                aNewLevel = New GameLevel(aNewLevelFrm.txtName.Text, CInt(aNewLevelFrm.txtWidth.Text), CInt(aNewLevelFrm.txtHeight.Text))

                ' Add to Level List
                _spriteSet.LevelList.Add(aNewLevel)

                ' Select New Level
                _selectedLevel = aNewLevel

                ' Rebuild Level List
                buildLevelList()

                ' Rebuild
                rebuildLevelTable()

            Catch ex As Exception
                MsgBox("An error occurred creating the new level : " & ex.ToString)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Activating a sprite asks for a new LevelTileID. The input must be numeric and from 0 to 255,
    ''' so "300" or "abc" leave the ID as it was. The gallery is then rebuilt, which re-sorts it by
    ''' the new ID.
    ''' </summary>
    Private Sub lvSpriteGallery_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSpriteGallery.ItemActivate
        Dim aSprite As Sprite = lvSpriteGallery.SelectedItems(0).Tag
        Dim aTileID As String = InputBox("Enter Tile ID", "", aSprite.LevelTileID.ToString)
        ' Cancel returns "", so nothing changes. The bounds keep the value within a Byte.
        If (aTileID <> "") AndAlso IsNumeric(aTileID) AndAlso (CInt(aTileID) >= 0) AndAlso (CInt(aTileID) < 256) Then

            ' Set Tile Value
            aSprite.LevelTileID = CByte(aTileID)

            ' Rebuild Gallery
            buildSpriteGallery()
        End If
    End Sub

    Private Sub lvLevels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvLevels.SelectedIndexChanged
        ' Only a single selection changes the level. When the selection is cleared, the grid keeps
        ' showing the last level.
        If lvLevels.SelectedItems.Count = 1 Then
            _selectedLevel = lvLevels.SelectedItems(0).Tag

            ' Rebuild
            rebuildLevelTable()
        End If
    End Sub

    ''' <summary>
    ''' Renames the selected level. An empty entry, which InputBox also returns on Cancel, keeps the
    ''' old name.
    ''' </summary>
    Private Sub btnRenameSprite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenameSprite.Click
        If _selectedLevel IsNot Nothing Then
            Dim sName As String = InputBox("Enter new name:", "Level name", _selectedLevel.Name)
            If sName <> "" Then
                _selectedLevel.Name = sName

                ' Rebuild Level List
                buildLevelList()
            End If
        End If
    End Sub

    Private Sub lvLevels_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvLevels.ItemActivate
        ' Activating a level item runs the same rename as the button.
        btnRenameSprite.PerformClick()
    End Sub

    ''' <summary>
    ''' Moves the selected level one place earlier in LevelList. For example, index 3 is removed and
    ''' then inserted at 2; at index 0, Math.Max keeps it at 0.
    ''' </summary>
    Private Sub btnMoveSpriteUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveSpriteUp.Click
        If _selectedLevel IsNot Nothing Then
            Dim iIndex As Integer = _spriteSet.LevelList.IndexOf(_selectedLevel)
            _spriteSet.LevelList.Remove(_selectedLevel)
            _spriteSet.LevelList.Insert(Math.Max(0, iIndex - 1), _selectedLevel)

            ' Rebuild Level List
            buildLevelList()
        End If
    End Sub

    Private Sub btnMoveSpriteDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveSpriteDown.Click
        If _selectedLevel IsNot Nothing Then
            Dim iIndex As Integer = _spriteSet.LevelList.IndexOf(_selectedLevel)
            _spriteSet.LevelList.Remove(_selectedLevel)
            ' After Remove the list has one item fewer, so Math.Min caps the index at Count and
            ' the last level goes back to the end. For example, with 5 levels, the one at index 4
            ' is reinserted at index 4.
            _spriteSet.LevelList.Insert(Math.Min(_spriteSet.LevelList.Count, iIndex + 1), _selectedLevel)

            ' Rebuild Level List
            buildLevelList()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected level after confirmation and then selects the first remaining level, or
    ''' none.
    ''' </summary>
    Private Sub btnDeleteSprite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSprite.Click
        If (_selectedLevel IsNot Nothing) AndAlso (MsgBox("Are you sure you want to delete " & _selectedLevel.Name & "?", _
                                                            MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question) = MsgBoxResult.Yes) Then
            ' Delete Level
            _spriteSet.LevelList.Remove(_selectedLevel)

            ' Reset Selection
            If _spriteSet.LevelList.Count > 0 Then
                _selectedLevel = _spriteSet.LevelList(0)
            Else
                _selectedLevel = Nothing
                ' No level is left to show, so the grid is emptied.
                tblLevel.Controls.Clear()
            End If

            ' Rebuild Level List
            buildLevelList()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected level with the same size and tiles, inserts the copy right after the
    ''' original, then selects and shows it.
    ''' </summary>
    Private Sub btnCopySprite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopySprite.Click
        If _selectedLevel IsNot Nothing Then
            ' Copy Level, named as Sprite.MakeCopy names copies
            Dim aNewLevel As New GameLevel(_selectedLevel.Name & "(COPY)", _selectedLevel.Width, _selectedLevel.Height)
            ' The copy is built with the same width and height as the source, whose full Tiles
            ' length is copied across.
            Array.Copy(_selectedLevel.Tiles, aNewLevel.Tiles, _selectedLevel.Tiles.Length)

            ' Insert after the original
            _spriteSet.LevelList.Insert(_spriteSet.LevelList.IndexOf(_selectedLevel) + 1, aNewLevel)

            ' Select New Level
            _selectedLevel = aNewLevel

            ' Rebuild Level List
            buildLevelList()

            ' Rebuild
            rebuildLevelTable()
        End If
    End Sub

End Class
