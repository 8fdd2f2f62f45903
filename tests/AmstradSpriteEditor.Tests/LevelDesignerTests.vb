''' <summary>
''' Levels made through the Level Designer's own buttons and cells.
''' </summary>
Public Class LevelDesignerTests

    ''' <summary>
    ''' Fills the New Level dialog's fields as raw text, so a test can pass input that is not a
    ''' number, then clicks OK. The answer is set up before btnAddNewSprite is clicked because that
    ''' click is what opens the dialog.
    ''' </summary>
    Private Sub addLevel(ByVal designer As LevelDesigner, ByVal name As String, ByVal width As String, ByVal height As String)
        Answer(Of NewLevelFrm)(Sub(d)
                                   d.txtName.Text = name
                                   d.txtWidth.Text = width
                                   d.txtHeight.Text = height
                                   d.btnOK.PerformClick()
                               End Sub)
        designer.btnAddNewSprite.PerformClick()
    End Sub

    <Fact>
    Public Sub AddsPaintsAndCopiesALevel()
        Dim project As New SpriteSet
        ' Tile ID 3 is the value the left clicks paint into the level and the index at which
        ' "wall" appears in the generated tile table.
        project.ImageList.Add(New Sprite(4, 4) With {.Name = "wall", .LevelTileID = 3})
        Using designer As New LevelDesigner(project)
            designer.Show()
            ' The level is 5 cells wide and 4 high, so its columns run 0 to 4 and its rows 0 to 3.
            addLevel(designer, "first", "5", "4")
            Dim level As GameLevel = project.LevelList.Single
            Assert.Equal(5, level.Width)

            ' The selected gallery sprite supplies the tile ID that a left click paints.
            designer.lvSpriteGallery.Items(0).Selected = True
            ' GetControlFromPosition takes column then row, so this is cell x=2, y=1. The left
            ' click at (4,3) is undone by the right click there, which sets the cell back to 0.
            Press(designer.tblLevel.GetControlFromPosition(2, 1), MouseButtons.Left, 1, 1)
            Press(designer.tblLevel.GetControlFromPosition(4, 3), MouseButtons.Left, 1, 1)
            Press(designer.tblLevel.GetControlFromPosition(4, 3), MouseButtons.Right, 1, 1)
            Assert.Equal(3, level.GetTile(2, 1))
            Assert.Equal(0, level.GetTile(4, 3))

            ' The copy is named with "(COPY)" added, it appears as a second list entry, and it
            ' becomes the selected level.
            designer.btnCopySprite.PerformClick()
            Assert.Equal({"first", "first(COPY)"}, project.LevelList.Select(Function(l) l.Name).ToArray)
            Assert.Equal(2, designer.lvLevels.Items.Count)
            Assert.True(designer.lvLevels.Items(1).Selected)
        End Using

        ' The levels stay in the project after the designer is disposed, so the assembly is built
        ' from the project alone.
        Dim asm As String = project.GenerateAssembly(SpriteSet.EAssemblyType.Levels)
        ' The tile sprite table is indexed by tile ID. Entries 0 to 2 have no sprite and entry 3
        ' is "wall".
        Assert.Contains(".tileSprites" & vbNewLine & "defw 0" & vbNewLine & "defw 0" & vbNewLine & "defw 0" & vbNewLine & "defw wall" & vbNewLine, asm)
        ' Row y=1 of a 5-wide level with tile 3 in column 2 is the only painted row.
        Dim tileRow As String = "defb &00,&00,&03,&00,&00" & vbNewLine
        ' The count comes from how much text removing every copy of the row takes away. The
        ' original and the copy each hold the row once, so 2 × tileRow.Length is removed and the
        ' quotient is 2.
        Assert.Equal(2, (asm.Length - asm.Replace(tileRow, "").Length) \ tileRow.Length)
        Assert.Contains(".first(COPY)", asm)
    End Sub

    <Fact>
    Public Sub ShowsTheSelectedLevelsCellsAndTakesTileIDsInAByte()
        Dim project As New SpriteSet
        Dim wall As New Sprite(4, 4) With {.Name = "wall", .LevelTileID = 3}
        project.ImageList.Add(wall)
        Using designer As New LevelDesigner(project)
            designer.Show()
            addLevel(designer, "big", "5", "4")
            addLevel(designer, "small", "3", "2")
            ' "small" was added last and is shown, so the table holds 3 × 2 = 6 cells. Selecting
            ' "big" rebuilds it with 5 × 4 = 20.
            Assert.Equal(6, designer.tblLevel.Controls.Count)
            designer.lvLevels.Items(0).Selected = True
            Assert.Equal(20, designer.tblLevel.Controls.Count)

            ' a tile ID is set by activating the sprite in the gallery; a negative one is refused
            Dim activate As Reflection.MethodInfo = GetType(ListView).GetMethod("OnItemActivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' "7" is accepted, then "-1" is refused, so the ID that remains is 7.
            For Each typed As String In {"7", "-1"}
                designer.lvSpriteGallery.Items(0).Selected = True
                AnswerInput(typed)
                ' OnItemActivate is protected, so it is called through reflection to raise
                ' ItemActivate as a double-click would.
                activate.Invoke(designer.lvSpriteGallery, New Object() {EventArgs.Empty})
            Next
            Assert.Equal(7, wall.LevelTileID)
            ' Once its ID is set, a gallery item's text is the sprite name followed by its tile
            ' ID.
            Assert.Equal("wall 7", designer.lvSpriteGallery.Items(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ANonNumericWidthAddsNoLevel()
        Dim project As New SpriteSet
        Using designer As New LevelDesigner(project)
            designer.Show()
            ' The returned list collects the text of each message box shown, and every box is
            ' answered with OK.
            Dim said As List(Of String) = AnswerMessage(DialogResult.OK)
            ' "wide" cannot be read as a width, so the designer reports an error instead of adding
            ' a level.
            addLevel(designer, "bad", "wide", "4")
            Assert.Contains("An error occurred creating the new level", said.Single)
            Assert.Empty(project.LevelList)
        End Using
    End Sub
End Class
