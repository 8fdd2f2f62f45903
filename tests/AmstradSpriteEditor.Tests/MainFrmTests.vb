''' <summary>
''' The main window's commands, through its own menu items and the dialogs they open.
''' </summary>
Public Class MainFrmTests

    ''' <summary>
    ''' DoEvents runs the messages that Show leaves pending, so the form has loaded before a test
    ''' touches its controls.
    ''' </summary>
    Private Function openMain() As MainFrm
        Dim frm As New MainFrm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' The fill action sets only the fields a test cares about, and the rest keep the dialog's
    ''' defaults. The answer is registered before the menu click that opens the dialog.
    ''' </summary>
    Private Sub newGraphic(ByVal frm As MainFrm, ByVal fill As Action(Of NewSpriteFrm))
        Answer(Of NewSpriteFrm)(Sub(d)
                                    fill(d)
                                    d.btnOK.PerformClick()
                                End Sub)
        frm.mnuNewGraphic.PerformClick()
    End Sub

    ''' <summary>
    ''' The new graphic is read back as the editor's selected sprite, because a newly made graphic
    ''' becomes the selection.
    ''' </summary>
    Private Function newSprite(ByVal frm As MainFrm, ByVal name As String, ByVal w As Integer, ByVal h As Integer, Optional ByVal inLevels As Boolean = False) As Sprite
        newGraphic(frm, Sub(d)
                            d.txtName.Text = name
                            d.txtWidth.Text = w.ToString
                            d.txtHeight.Text = h.ToString
                            d.chkIncludeInLevels.Checked = inLevels
                        End Sub)
        Return frm.SpriteEditor1.SelectedSprite
    End Function

    ''' <summary>
    ''' Each pixel is written as one hex digit and rows are joined with "/". For example, a 4×2
    ''' sprite with pen 3 at (1,0) gives "0300/0000".
    ''' </summary>
    Private Function pixelsOf(ByVal gfx As AmstradGraphic) As String
        Dim rows As New List(Of String)
        For y As Integer = 0 To gfx.Height - 1
            Dim row As String = ""
            For x As Integer = 0 To gfx.Width - 1
                row &= gfx.GetPixel(x, y).ToString("X")
            Next
            rows.Add(row)
        Next
        Return Join(rows.ToArray, "/")
    End Function

    <Fact>
    Public Sub StartsOnAnEmptyProject()
        Using frm As MainFrm = openMain()
            Assert.True(frm.Visible)
            Assert.Empty(frm.SpriteEditor1.SelectedSpriteSet.ImageList)
            Assert.Equal(0, frm.lvSprites.Items.Count)
            ' The default mode shows 16 pens.
            Assert.Equal(16, frm.flpPens.Controls.Count)
            Assert.Contains("Untitled", frm.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NewGraphicsTakeNameSizeLevelUseAndMirrors()
        Using frm As MainFrm = openMain()
            newGraphic(frm, Sub(d)
                                d.txtName.Text = "ship"
                                d.txtWidth.Text = "8"
                                d.txtHeight.Text = "4"
                                d.chkIncludeInLevels.Checked = True
                                d.radHorizMirror.Checked = True
                            End Sub)
            Dim ship As Sprite = frm.SpriteEditor1.SelectedSprite
            Assert.Equal("ship", ship.Name)
            Assert.Equal(8, ship.Width)
            Assert.Equal(4, ship.Height)
            Assert.True(ship.GenerateHorizontalMirror)
            Assert.False(ship.GenerateVerticalMirror)
            ' The first sprite used in levels gets ID 1.
            Assert.Equal(1, ship.LevelTileID)
            ' the next sprite used in levels takes the lowest free ID, one not used keeps 255
            Assert.Equal(2, newSprite(frm, "rock", 4, 4, True).LevelTileID)
            Assert.Equal(255, newSprite(frm, "cloud", 4, 4).LevelTileID)
            ship.LevelTileID = 255
            Assert.Equal(1, newSprite(frm, "wall", 4, 4, True).LevelTileID)

            ' Mode 1 has 4 pens, and in this mode a loading screen is 320 pixels wide.
            frm.mnuMode1.PerformClick()
            Assert.Equal(4, frm.flpPens.Controls.Count)
            newGraphic(frm, Sub(d) d.radLoadingScreen.Checked = True)
            Dim screen As AmstradGraphic = frm.SpriteEditor1.SelectedSprite
            Assert.IsType(Of LoadingScreen)(screen)
            Assert.Equal(320, screen.Width)

            ' Making a Plus sprite brings back 16 pens, coloured from the project's Plus inks.
            newGraphic(frm, Sub(d) d.radPlusSprite.Checked = True)
            Assert.IsType(Of PlusSprite)(frm.SpriteEditor1.SelectedSprite)
            Dim project As SpriteSet = frm.SpriteEditor1.SelectedSpriteSet
            Assert.Equal(16, frm.flpPens.Controls.Count)
            Assert.Equal(SpriteSet.PlusColourToColour(project.PlusInks(3)), frm.flpPens.Controls(3).BackColor)
            ' The six graphics are ship, rock, cloud, wall, the loading screen and the Plus
            ' sprite. The second column gives each graphic's type.
            Assert.Equal(6, frm.lvSprites.Items.Count)
            Assert.Equal("Plus Sprite", frm.lvSprites.Items(5).SubItems(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub DrawsWithBothPensAndFillsWithTheMiddleButton()
        Using frm As MainFrm = openMain()
            Dim spr As Sprite = newSprite(frm, "ship", 8, 4)
            ' A left click on a pen makes it the foreground, shown "F". A right click makes it the
            ' background, shown "B".
            Press(frm.flpPens.Controls(3), MouseButtons.Left, 5, 5)
            Press(frm.flpPens.Controls(2), MouseButtons.Right, 5, 5)
            Assert.Equal("F", frm.flpPens.Controls(3).Text)
            Assert.Equal("B", frm.flpPens.Controls(2).Text)

            Dim ed As SpriteEditor = frm.SpriteEditor1
            ' An 8×4 sprite fills the editor, so a cell is Width\8 by Height\4. The +1 offsets
            ' land inside a cell, not on its edge.
            Dim cw As Integer = ed.Width \ 8, ch As Integer = ed.Height \ 4
            Press(ed, MouseButtons.Left, cw + 1, 1)
            ' The left click paints cell (1,0) with pen 3 and the right click paints cell (2,2)
            ' with pen 2, which gives the first expected string.
            Press(ed, MouseButtons.Right, cw * 2 + 1, ch * 2 + 1)
            Assert.Equal("03000000/00000000/00200000/00000000", pixelsOf(spr))
            ' The middle button fills from the 0 pixel at (7,3) with the foreground pen 3. Every 0
            ' pixel is reached, and the pen 2 pixel stays as it was.
            Press(ed, MouseButtons.Middle, cw * 7 + 1, ch * 3 + 1)
            Assert.Equal("33333333/33333333/33233333/33333333", pixelsOf(spr))
            ' A single undo takes back the whole fill.
            frm.mnuUndo.PerformClick()
            Assert.Equal("03000000/00000000/00200000/00000000", pixelsOf(spr))
        End Using
    End Sub

    <Fact>
    Public Sub EditCommandsChangeTheSelectedGraphic()
        Using frm As MainFrm = openMain()
            Dim spr As Sprite = newSprite(frm, "ship", 4, 2)
            ' The pixels are set directly, giving "1000/0200" before the first flip.
            spr.SetPixel(0, 0, 1)
            spr.SetPixel(1, 1, 2)
            frm.mnuFlipHorizontal.PerformClick()
            Assert.Equal("0001/0020", pixelsOf(spr))
            frm.mnuFlipVertical.PerformClick()
            Assert.Equal("0020/0001", pixelsOf(spr))
            frm.mnuUndo.PerformClick()
            Assert.Equal("0001/0020", pixelsOf(spr))
            frm.mnuRedo.PerformClick()
            Assert.Equal("0020/0001", pixelsOf(spr))
            ' Scrolling moves the picture one pixel, and the edge it leaves keeps its old pixels.
            ' "0001" scrolled left becomes "0011" because the last column is kept, not wrapped.
            frm.mnuScrollLeft.PerformClick()
            Assert.Equal("0200/0011", pixelsOf(spr))
            frm.mnuScrollRight.PerformClick()
            Assert.Equal("0020/0001", pixelsOf(spr))
            ' Scrolling up copies row 1 into row 0 and keeps row 1, so "0020/0001" becomes
            ' "0001/0001". Scrolling down then changes nothing visible.
            frm.mnuScrollUp.PerformClick()
            Assert.Equal("0001/0001", pixelsOf(spr))
            frm.mnuScrollDown.PerformClick()
            Assert.Equal("0001/0001", pixelsOf(spr))
            ' Pen 5 becomes the background, and Clear fills the sprite with it.
            Press(frm.flpPens.Controls(5), MouseButtons.Right, 5, 5)
            frm.mnuClear.PerformClick()
            Assert.Equal("5555/5555", pixelsOf(spr))

            ' Each command toggles its setting. Grid lines start off and zoom starts on.
            frm.mnuGridLines.PerformClick()
            Assert.True(frm.SpriteEditor1.ShowGridLines)
            frm.mnuZoom.PerformClick()
            Assert.False(frm.SpriteEditor1.Zoom)
            ' unzoomed, a Mode 0 cell is 4 by 2 screen pixels, and the cell under the mouse is drawn
            Press(frm.SpriteEditor1, MouseButtons.Left, 2 * 4 + 1, 1 * 2 + 1)
            ' The foreground pen was never set in this test, so cell (2,1) is drawn with pen 1.
            Assert.Equal("5555/5515", pixelsOf(spr))
        End Using
    End Sub

    <Fact>
    Public Sub CopiesResizesAndDeletesGraphics()
        Using frm As MainFrm = openMain()
            Dim spr As Sprite = newSprite(frm, "ship", 4, 2)
            spr.SetPixel(3, 1, 7)
            Dim project As SpriteSet = frm.SpriteEditor1.SelectedSpriteSet
            frm.mnuCopy.PerformClick()
            ' The copy is added after the original and takes its pixels.
            Assert.Equal("ship(COPY)", project.ImageList(1).Name)
            Assert.Equal("0000/0007", pixelsOf(project.ImageList(1)))
            ' undo points from before a resize do not come back at the new size
            frm.mnuFlipHorizontal.PerformClick()
            ' The two flips leave the pixels as they were but add undo points from before the
            ' resize.
            frm.mnuFlipHorizontal.PerformClick()

            ' The Properties dialog opens filled with the graphic's values.
            Answer(Of NewSpriteFrm)(Sub(d)
                                        Assert.Equal("ship", d.txtName.Text)
                                        Assert.False(d.GroupBox1.Enabled)
                                        d.txtName.Text = "big ship"
                                        d.txtWidth.Text = "6"
                                        d.txtHeight.Text = "3"
                                        d.radVertMirror.Checked = True
                                        d.btnOK.PerformClick()
                                    End Sub)
            frm.mnuProperties.PerformClick()
            ' The space is dropped from the name. Resizing from 4×2 to 6×3 keeps each pixel at its
            ' coordinates, so the 7 stays at (3,1).
            Assert.Equal("bigship", spr.Name)
            Assert.Equal("000000/000700/000000", pixelsOf(spr))
            Assert.True(spr.GenerateVerticalMirror)
            ' Undo finds nothing at the new size, so the pixels are unchanged.
            spr.Undo()
            Assert.Equal("000000/000700/000000", pixelsOf(spr))

            ' Deleting the selected original leaves only the copy, which is then first in the
            ' list.
            frm.mnuDelete.PerformClick()
            Assert.Equal(1, project.ImageList.Count)
            Assert.Equal("ship(COPY)", frm.lvSprites.Items(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub MistakesAreRefusedWithAMessage()
        Using frm As MainFrm = openMain()
            Dim said As List(Of String) = AnswerMessage(DialogResult.OK)
            ' With no graphic, an edit command shows a message instead of acting.
            frm.mnuFlipHorizontal.PerformClick()
            Assert.Equal("Select a graphic first.", said.Single)

            said = AnswerMessage(DialogResult.OK)
            ' A width that is not a number is refused with a message, and no graphic is made.
            newGraphic(frm, Sub(d) d.txtWidth.Text = "wide")
            Assert.Contains("whole numbers", said.Single)
            Assert.Empty(frm.SpriteEditor1.SelectedSpriteSet.ImageList)
        End Using
    End Sub

    <Fact>
    Public Sub SavesOpensAndAsksBeforeLosingChanges()
        Dim folder As String = TempFolder()
        Dim projectFile As String = Path.Combine(folder, "game.xml")
        Using frm As MainFrm = openMain()
            Dim spr As Sprite = newSprite(frm, "ship", 4, 2)
            spr.SetPixel(2, 1, 9)
            ' The answer supplies the path the Save As dialog asks for. Saving puts the file name
            ' in the title and clears the unsaved flag.
            AnswerFile(projectFile)
            frm.mnuSaveAs.PerformClick()
            Assert.Contains("game.xml", frm.Text)
            Assert.False(frm.SpriteEditor1.SelectedSpriteSet.HasUnsavedChanges)

            ' a change, then New: Cancel keeps the project, No drops it
            spr.SetPixel(0, 0, 1)
            ' Cancel on the one question stops New, so the project keeps its graphic.
            Dim said As List(Of String) = AnswerMessage(DialogResult.Cancel)
            frm.mnuNew.PerformClick()
            Assert.Single(said)
            Assert.Single(frm.SpriteEditor1.SelectedSpriteSet.ImageList)
            ' No discards the changes, and New starts an empty project.
            AnswerMessage(DialogResult.No)
            frm.mnuNew.PerformClick()
            Assert.Empty(frm.SpriteEditor1.SelectedSpriteSet.ImageList)

            AnswerFile(projectFile)
            frm.mnuOpen.PerformClick()
            Dim loaded As SpriteSet = frm.SpriteEditor1.SelectedSpriteSet
            ' The opened project has only the saved pixel 9 at (2,1). The later pen 1 pixel was
            ' dropped by New.
            Assert.Equal("0000/0090", pixelsOf(loaded.ImageList.Single))
            Assert.False(loaded.HasUnsavedChanges)
            Assert.Equal(projectFile, loaded.Filename)

            ' Save writes to the same file without asking
            loaded.ImageList(0).SetPixel(3, 0, 4)
            frm.mnuSave.PerformClick()
            ' Reading the file back shows the change made after opening, written to the remembered
            ' file name.
            Assert.Equal("0004/0090", pixelsOf(SpriteSet.FromXML(File.ReadAllText(projectFile)).ImageList.Single))
        End Using
    End Sub

    <Fact>
    Public Sub ExportsABlankGIFAtTheGraphicsSize()
        Dim gif As String = Path.Combine(TempFolder(), "blank.gif")
        Using frm As MainFrm = openMain()
            newSprite(frm, "ship", 12, 10)
            AnswerFile(gif)
            frm.mnuExportGIF.PerformClick()
        End Using
        Using img As New Bitmap(gif)
            ' The exported image has the graphic's pixel size.
            Assert.Equal(New Size(12, 10), img.Size)
            Assert.Equal(SpriteSet.Palette(1).ToArgb, img.Palette.Entries(0).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub ImportsAnImageAndCancelUndoesIt()
        Dim png As String = Path.Combine(TempFolder(), "two.png")
        ' The image has a yellow top row and a red bottom row, 4×2 like the sprite it is imported
        ' into.
        Using bmp As New Bitmap(4, 2)
            For x As Integer = 0 To 3
                bmp.SetPixel(x, 0, Color.Yellow)
                bmp.SetPixel(x, 1, Color.Red)
            Next
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        Using frm As MainFrm = openMain()
            Dim spr As Sprite = newSprite(frm, "pic", 4, 2)
            AnswerFile(png)
            Answer(Of ImageImportFrm)(Sub(d) d.btnOK.PerformClick())
            frm.mnuImportImage.PerformClick()
            ' pen 1 is bright yellow and pen 3 bright red in the default inks
            Assert.Equal("1111/3333", pixelsOf(spr))

            spr.Clear(0)
            AnswerFile(png)
            ' Cancelling the import dialog leaves the cleared sprite untouched.
            Answer(Of ImageImportFrm)(Sub(d) d.btnCancel.PerformClick())
            frm.mnuImportImage.PerformClick()
            Assert.Equal("0000/0000", pixelsOf(spr))
        End Using
    End Sub

    <Fact>
    Public Sub EveryToolAndAssemblyCommandOpensItsWindow()
        Using frm As MainFrm = openMain()
            newSprite(frm, "ship", 4, 2)
            Dim opened As New List(Of String)
            ' Records the type name of each window shown and closes it, so each menu click returns
            ' and the loop moves on.
            Dim closeWhenShown = Sub(d As Form)
                                     opened.Add(d.GetType.Name)
                                     d.Close()
                                 End Sub
            For Each item As ToolStripMenuItem In New ToolStripMenuItem() {frm.mnuInks, frm.mnuPlusInks, frm.mnuAnimation, frm.mnuLevelDesigner, frm.mnuSound}
                ' The predicate chooses the first form other than the main window.
                AnswerNext(Function(f) TypeOf f IsNot MainFrm, closeWhenShown)
                item.PerformClick()
            Next
            ' Compile Video asks for a file as it opens
            AnswerFile(Nothing)
            ' The form is handled only when no file dialog is still open, because Compile Video
            ' shows its file dialog first.
            AnswerNext(Function(f) TypeOf f Is VideoFrm AndAlso Not Application.OpenForms.Cast(Of Form).Any(AddressOf IsFileDialog), closeWhenShown)
            frm.mnuVideo.PerformClick()
            ' The names are in the order the menu items were clicked.
            Assert.Equal({"InkSelect", "InkSelectPlus", "AnimationFrm", "LevelDesigner", "SoundFrm", "VideoFrm"}, opened.ToArray)

            Dim texts As New List(Of String)
            ' Each item of the Assembly menu shows its output in the same binary window, and the
            ' text is captured before the window closes.
            For Each item As ToolStripMenuItem In frm.mnuAssembly.DropDownItems
                Answer(Of binaryFrm)(Sub(d)
                                         texts.Add(d.txtAssembly.Text)
                                         d.Close()
                                     End Sub)
                item.PerformClick()
            Next
            Assert.Equal(5, texts.Count)
            Assert.Contains(".ship", texts(0))
            ' SPRITE_CNT counts the project's sprites, and here there is only "ship".
            Assert.Contains("SPRITE_CNT equ 1", texts(2))
            Assert.Contains(".tileSprites", texts(3))
            Assert.Contains(".sprite_colours", texts(4))
        End Using
    End Sub

    <Fact>
    Public Sub AnimationListsEveryGraphicAndPlaysTheSelectedOnesInTurn()
        Using frm As MainFrm = openMain()
            Dim ship As Sprite = newSprite(frm, "ship", 4, 2)
            newGraphic(frm, Sub(d) d.radLoadingScreen.Checked = True)
            Dim screen As AmstradGraphic = frm.SpriteEditor1.SelectedSprite
            newGraphic(frm, Sub(d) d.radPlusSprite.Checked = True)
            Dim listed As New List(Of Object)
            Dim shown As New List(Of Object)
            ' The animation window lists every graphic, with each graphic held in its item's Tag.
            ' The test selects the first two, ship and the loading screen.
            Answer(Of AnimationFrm)(Sub(d)
                                        listed.AddRange(d.lvSprites.Items.Cast(Of ListViewItem).Select(Function(li) li.Tag))
                                        d.lvSprites.SelectedItems.Clear()
                                        d.lvSprites.Items(0).Selected = True
                                        d.lvSprites.Items(1).Selected = True
                                        ' This Timer's Tick runs while the dialog is open. Every 5
                                        ' ms it records the editor's selected graphic whenever
                                        ' that graphic changes, and after 3 seconds it stops and
                                        ' closes the dialog.
                                        Dim watch As New Timer With {.Interval = 5}
                                        Dim until As Date = Now.AddSeconds(3)
                                        AddHandler watch.Tick, Sub()
                                                                   If shown.Count = 0 OrElse shown.Last IsNot d.SpriteEditor1.SelectedSprite Then shown.Add(d.SpriteEditor1.SelectedSprite)
                                                                   If Now > until Then
                                                                       watch.Stop()
                                                                       d.Close()
                                                                   End If
                                                               End Sub
                                        watch.Start()
                                    End Sub)
            frm.mnuAnimation.PerformClick()
            ' The list holds the same objects in the same order as the project's ImageList.
            Assert.Equal(frm.SpriteEditor1.SelectedSpriteSet.ImageList.Cast(Of Object), listed)
            Assert.Equal(3, listed.Count)
            ' after the first frame, the two selected graphics take turns
            Dim played As List(Of Object) = shown.Skip(1).ToList
            ' At least four changes of graphic in 3 seconds shows the two graphics are being
            ' played in turn.
            Assert.True(played.Count >= 4)
            Assert.Contains(ship, played)
            Assert.Contains(screen, played)
            Assert.All(played, Sub(g) Assert.True(g Is ship OrElse g Is screen))
        End Using
    End Sub
End Class
