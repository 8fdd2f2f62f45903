Option Compare Text

''' <summary>
''' The main window: holds the open project and joins the graphics list, the editor, the pens and
''' the tool windows to it.
''' </summary>
Public Class MainFrm

    ''' <summary>
    ''' The open project. Every handler works on it, and only setSpriteSet replaces it.
    ''' </summary>
    Private _spriteSet As SpriteSet = Nothing
    ''' <summary>
    ''' Pens are pen numbers, not colours. Left and right clicks on a swatch set them, and buildPens
    ''' keeps them within the mode's pen count. Drawing uses either pen, fill uses the foreground
    ''' pen and Clear uses the background pen.
    ''' </summary>
    Private _foregroundPen As Byte = 1
    Private _backgroundPen As Byte = 0

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' start on an empty project
        setSpriteSet(New SpriteSet)
    End Sub

    ''' <summary>
    ''' The editor's selection is cleared before refreshing, so no graphic of the old project stays
    ''' selected, and buildPens counts pens for the new project's mode.
    ''' </summary>
    Private Sub setSpriteSet(ByVal aSpriteSet As SpriteSet)
        _spriteSet = aSpriteSet
        SpriteEditor1.SelectedSpriteSet = aSpriteSet
        SpriteEditor1.SelectedSprite = Nothing
        refreshAll()
    End Sub

    ''' <summary>
    ''' Rebuilds everything that shows project state: the list, the swatches, the mode ticks, the
    ''' title and the editor. It is called after any command that may change the project.
    ''' </summary>
    Private Sub refreshAll()
        populateSpriteList()
        buildPens()
        mnuMode0.Checked = _spriteSet.Mode = EMode.Mode0
        mnuMode1.Checked = _spriteSet.Mode = EMode.Mode1
        mnuMode2.Checked = _spriteSet.Mode = EMode.Mode2Spectrum
        ' The title shows only the file name, or Untitled until the project has a file.
        Me.Text = "Amstrad Sprite Editor - " & If(_spriteSet.Filename Is Nothing, "Untitled", IO.Path.GetFileName(_spriteSet.Filename))
        SpriteEditor1.Refresh()
    End Sub

    Private Sub populateSpriteList()
        lvSprites.Items.Clear()
        For Each s As AmstradGraphic In _spriteSet.ImageList
            Dim li As ListViewItem = lvSprites.Items.Add(s.Name)
            ' A graphic that is neither a Sprite nor a PlusSprite is labelled Loading.
            li.SubItems.Add(If(TypeOf s Is Sprite, "Sprite", If(TypeOf s Is PlusSprite, "Plus Sprite", "Loading")))
            li.SubItems.Add(s.Width.ToString & "*" & s.Height.ToString)
            li.Tag = s
            ' Keeps the list selection on the graphic being edited across the rebuild.
            If s Is SpriteEditor1.SelectedSprite Then li.Selected = True
        Next
    End Sub

    ''' <summary>
    ''' One swatch per pen that the mode has, or the 16 Plus inks while a PlusSprite is selected. F
    ''' marks the foreground pen and B the background pen.
    ''' </summary>
    Private Sub buildPens()
        Dim isPlus As Boolean = TypeOf SpriteEditor1.SelectedSprite Is PlusSprite
        ' Sixteen pens for mode 0 or any selected PlusSprite, four for mode 1 and two for mode 2.
        ' For example, a mode 1 project with a plain Sprite selected gets swatches for pens 0 to
        ' 3.
        Dim penCount As Integer = If(isPlus OrElse _spriteSet.Mode = EMode.Mode0, 16, If(_spriteSet.Mode = EMode.Mode1, 4, 2))
        ' Clamping keeps the pens in range after the count shrinks. A foreground pen of 9 in mode
        ' 0 becomes 3 on switching to mode 1, and stays 3 on switching back.
        _foregroundPen = Math.Min(_foregroundPen, penCount - 1)
        _backgroundPen = Math.Min(_backgroundPen, penCount - 1)
        ' Each rebuild makes new labels, so each swatch gets its MouseDown handler exactly once.
        flpPens.Controls.Clear()
        For pen As Integer = 0 To penCount - 1
            Dim swatch As New Label
            swatch.Size = New Size(26, 26)
            swatch.BorderStyle = BorderStyle.FixedSingle
            swatch.TextAlign = ContentAlignment.MiddleCenter
            ' A PlusSprite shows the PlusInks converted by PlusColourToColour. Other graphics look
            ' up the Palette entry for the ink the pen holds in Inks.
            swatch.BackColor = If(isPlus, SpriteSet.PlusColourToColour(_spriteSet.PlusInks(pen)), SpriteSet.Palette(_spriteSet.Inks(pen)))
            ' The mark stays readable: black text when the swatch's brightness is 0.5 or more,
            ' white text otherwise.
            swatch.ForeColor = If(swatch.BackColor.GetBrightness >= 0.5, Color.Black, Color.White)
            ' When both pens are the same, one swatch shows FB.
            swatch.Text = If(pen = _foregroundPen, "F", "") & If(pen = _backgroundPen, "B", "")
            ' Tag holds the pen number that pen_MouseDown reads back.
            swatch.Tag = pen
            AddHandler swatch.MouseDown, AddressOf pen_MouseDown
            flpPens.Controls.Add(swatch)
        Next
    End Sub

    Private Sub pen_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            ' Tag holds an Integer boxed as Object, and CByte converts it. Other mouse buttons
            ' change neither pen but still rebuild the swatches.
            _foregroundPen = CByte(sender.Tag)
        ElseIf e.Button = MouseButtons.Right Then
            _backgroundPen = CByte(sender.Tag)
        End If
        ' Rebuilding is what moves the F and B marks.
        buildPens()
    End Sub

    ''' <summary>
    ''' Graphic commands need a graphic: without one they are refused with a message.
    ''' </summary>
    Private Function requireGraphic() As Boolean
        If SpriteEditor1.SelectedSprite Is Nothing Then
            MsgBox("Select a graphic first.", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    Private Sub lvSprites_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSprites.SelectedIndexChanged
        ' Only a single selection changes the editor. When the list has no selection, for example
        ' while it is being rebuilt, the editor keeps its graphic.
        If lvSprites.SelectedItems.Count = 1 Then
            SpriteEditor1.SelectedSprite = lvSprites.SelectedItems(0).Tag
            ' The pen count depends on whether the new graphic is a PlusSprite.
            buildPens()
        End If
    End Sub

#Region " editor events "
    Private Sub SpriteEditor1_PixelDrawn(ByVal aSprite As AmstradGraphic, ByVal pixelX As Integer, ByVal pixelY As Integer, ByVal isForeground As Boolean) Handles SpriteEditor1.PixelDrawn
        ' isForeground picks which of the two current pens is painted.
        aSprite.SetPixel(pixelX, pixelY, If(isForeground, _foregroundPen, _backgroundPen))
    End Sub

    Private Sub SpriteEditor1_PixelFill(ByVal aSprite As AmstradGraphic, ByVal pixelX As Integer, ByVal pixelY As Integer) Handles SpriteEditor1.PixelFill
        ' Fill always uses the foreground pen.
        aSprite.FillFromPixel(pixelX, pixelY, _foregroundPen)
    End Sub

    Private Sub SpriteEditor1_RefreshForm() Handles SpriteEditor1.RefreshForm
        ' Only the list is rebuilt here; the pens, the mode ticks and the title stay as they are.
        populateSpriteList()
    End Sub
#End Region

#Region " file "
    ''' <summary>
    ''' Asks to save while there are unsaved changes; False means the user cancelled.
    ''' </summary>
    Private Function askToSave() As Boolean
        ' A project with no unsaved changes passes straight through.
        If Not _spriteSet.HasUnsavedChanges Then Return True
        Select Case MsgBox("Save the changes to the current project?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
            Case MsgBoxResult.Yes
                ' Yes saves, and cancelling the save dialog then cancels the calling command as
                ' well.
                Return saveProject(False)
            Case MsgBoxResult.No
                Return True
        End Select
        ' Cancel, or closing the box another way, gives False.
        Return False
    End Function

    Private Function saveProject(ByVal saveAs As Boolean) As Boolean
        ' Save As, or a project that has no file yet, asks for a path. Cancelling leaves Filename
        ' unchanged and gives False.
        If saveAs OrElse _spriteSet.Filename Is Nothing Then
            If dlgSaveProject.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
            _spriteSet.Filename = dlgSaveProject.FileName
        End If
        IO.File.WriteAllText(_spriteSet.Filename, _spriteSet.toXML)
        ' The checkpoint follows the write, so it is not taken if writing throws. refreshAll then
        ' puts the new file name in the title.
        _spriteSet.SetVersionCheckpoint()
        refreshAll()
        Return True
    End Function

    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        ' The old project is replaced only once it has been saved or discarded.
        If askToSave() Then setSpriteSet(New SpriteSet)
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        ' askToSave runs first, so the file dialog opens only once the current project has been
        ' dealt with. Cancelling either one leaves the project as it is.
        If askToSave() AndAlso dlgOpenProject.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                Dim loaded As SpriteSet = SpriteSet.FromXML(IO.File.ReadAllText(dlgOpenProject.FileName))
                ' Setting the path and taking the same checkpoint a save takes, before the project
                ' is shown, makes Save write back to this file and lets askToSave pass until
                ' something changes.
                loaded.Filename = dlgOpenProject.FileName
                loaded.SetVersionCheckpoint()
                setSpriteSet(loaded)
            Catch ex As Exception
                ' If reading or parsing fails, the current project stays open.
                MsgBox("Error opening project : " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click, mnuSaveAs.Click
        ' Save and Save As share this handler; only Save As forces the file dialog.
        saveProject(sender Is mnuSaveAs)
    End Sub

    Private Sub mnuExportGIF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportGIF.Click
        If requireGraphic() AndAlso dlgSaveGIF.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim gfx As AmstradGraphic = SpriteEditor1.SelectedSprite
            ' The GIF written is the one MakeBlankGIF makes at the selected graphic's width and
            ' height.
            _spriteSet.MakeBlankGIF(gfx.Width, gfx.Height).Save(dlgSaveGIF.FileName, Imaging.ImageFormat.Gif)
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub MainFrm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is stopped if the user cancels either the save question or the save dialog.
        If Not askToSave() Then e.Cancel = True
    End Sub
#End Region

#Region " graphic "
    ''' <summary>
    ''' Name, mirrors and level use from the dialog. A sprite used in levels keeps its tile ID, or
    ''' gets the lowest one from 1 that no sprite holds; otherwise it gets 255.
    ''' </summary>
    Private Sub applyGraphicSettings(ByVal frm As NewSpriteFrm, ByVal gfx As AmstradGraphic)
        gfx.Name = frm.txtName.Text
        gfx.GenerateHorizontalMirror = frm.radHorizMirror.Checked
        gfx.GenerateVerticalMirror = frm.radVertMirror.Checked
        If TypeOf gfx Is Sprite Then
            Dim spr As Sprite = DirectCast(gfx, Sprite)
            If Not frm.chkIncludeInLevels.Checked Then
                ' 255 (Byte.MaxValue) marks a sprite that is not used in levels.
                spr.LevelTileID = Byte.MaxValue
            ElseIf spr.LevelTileID = Byte.MaxValue Then
                ' Search for a free tile ID. For example, with IDs 1 and 2 taken it picks 3. If 1
                ' to 254 are all taken, the loop stops at 255, which again reads as not used in
                ' levels.
                Dim tileID As Byte = 1
                ' The ID is taken as free when _spriteSet(tileID) gives Nothing.
                While tileID < Byte.MaxValue AndAlso _spriteSet(tileID) IsNot Nothing
                    tileID += 1
                End While
                spr.LevelTileID = tileID
            End If
        End If
    End Sub

    ''' <summary>
    ''' A width or height that is not a whole number of at least 1 is refused with a message.
    ''' </summary>
    Private Function sizeIsValid(ByVal frm As NewSpriteFrm) As Boolean
        Dim w As Integer, h As Integer
        ' TryParse refuses text such as 8.5 or an empty box, and the > 0 tests refuse zero and
        ' negative sizes.
        If Integer.TryParse(frm.txtWidth.Text, w) AndAlso Integer.TryParse(frm.txtHeight.Text, h) AndAlso w > 0 AndAlso h > 0 Then Return True
        MsgBox("The width and height must be whole numbers of pixels.", MsgBoxStyle.Exclamation)
        Return False
    End Function

    Private Sub mnuNewGraphic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewGraphic.Click
        Dim frm As New NewSpriteFrm
        If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim gfx As AmstradGraphic
        ' Only a plain Sprite takes its size from the dialog. A loading screen is built from the
        ' project's mode, and a PlusSprite is built with no size given.
        If frm.radLoadingScreen.Checked Then
            gfx = New LoadingScreen(_spriteSet.Mode)
        ElseIf frm.radPlusSprite.Checked Then
            gfx = New PlusSprite
        ElseIf sizeIsValid(frm) Then
            gfx = New Sprite(CInt(frm.txtWidth.Text), CInt(frm.txtHeight.Text))
        Else
            ' An invalid size leaves the project untouched.
            Exit Sub
        End If
        ' Settings are applied before the graphic is added, so it enters the list with its name
        ' and tile ID.
        applyGraphicSettings(frm, gfx)
        _spriteSet.ImageList.Add(gfx)
        ' Selecting the graphic before refreshAll makes the list select it and the pens match its
        ' type.
        SpriteEditor1.SelectedSprite = gfx
        refreshAll()
    End Sub

    Private Sub mnuProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
        If Not requireGraphic() Then Exit Sub
        Dim gfx As AmstradGraphic = SpriteEditor1.SelectedSprite
        Dim frm As New NewSpriteFrm
        frm.Text = "Properties..."
        frm.txtName.Text = gfx.Name
        frm.txtWidth.Text = gfx.Width.ToString
        frm.txtHeight.Text = gfx.Height.ToString
        ' the type is fixed
        frm.radLoadingScreen.Checked = TypeOf gfx Is LoadingScreen
        frm.radPlusSprite.Checked = TypeOf gfx Is PlusSprite
        frm.GroupBox1.Enabled = False
        frm.radHorizMirror.Checked = gfx.GenerateHorizontalMirror
        ' With both mirror flags set, only the horizontal one is shown ticked, so OK writes the
        ' vertical flag back as False unless the user changes it.
        frm.radVertMirror.Checked = gfx.GenerateVerticalMirror AndAlso Not gfx.GenerateHorizontalMirror
        ' Level use shows ticked only for a Sprite whose tile ID is not 255.
        frm.chkIncludeInLevels.Checked = TypeOf gfx Is Sprite AndAlso DirectCast(gfx, Sprite).LevelTileID <> Byte.MaxValue
        If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        If TypeOf gfx Is Sprite Then
            ' Only Sprites are resized, and an invalid size drops the whole edit, the name and
            ' mirrors included.
            If Not sizeIsValid(frm) Then Exit Sub
            gfx.Resize(CInt(frm.txtWidth.Text), CInt(frm.txtHeight.Text))
        End If
        applyGraphicSettings(frm, gfx)
        refreshAll()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        If requireGraphic() Then
            ' The selection stays on the original graphic; the copy only joins the list.
            _spriteSet.addCopy(SpriteEditor1.SelectedSprite)
            refreshAll()
        End If
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        If requireGraphic() Then
            _spriteSet.ImageList.Remove(SpriteEditor1.SelectedSprite)
            ' The editor drops the deleted graphic before the list is rebuilt.
            SpriteEditor1.SelectedSprite = Nothing
            refreshAll()
        End If
    End Sub

    ''' <summary>
    ''' The import can be undone: Cancel in the import window goes back to the undo point.
    ''' </summary>
    Private Sub mnuImportImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportImage.Click
        If requireGraphic() AndAlso dlgOpenImage.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim gfx As AmstradGraphic = SpriteEditor1.SelectedSprite
            Dim bmp As New Bitmap(dlgOpenImage.FileName)
            ' The undo point is taken before the import window can change the graphic, so Undo on
            ' any result but OK restores it as it was.
            gfx.CreateUndoPoint()
            If New ImageImportFrm(bmp, _spriteSet, gfx).ShowDialog() <> Windows.Forms.DialogResult.OK Then gfx.Undo()
            refreshAll()
        End If
    End Sub
#End Region

#Region " edit and mode "
    ''' <summary>
    ''' All the edit commands share this handler. Any sender not matched earlier is treated as
    ''' Scroll Down.
    ''' </summary>
    Private Sub editCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click, mnuRedo.Click, mnuClear.Click, _
            mnuFlipHorizontal.Click, mnuFlipVertical.Click, mnuScrollLeft.Click, mnuScrollRight.Click, mnuScrollUp.Click, mnuScrollDown.Click
        If Not requireGraphic() Then Exit Sub
        Dim gfx As AmstradGraphic = SpriteEditor1.SelectedSprite
        If sender Is mnuUndo Then
            gfx.Undo()
        ElseIf sender Is mnuRedo Then
            gfx.Redo()
        ElseIf sender Is mnuClear Then
            ' Clear fills the graphic with the background pen.
            gfx.Clear(_backgroundPen)
        ElseIf sender Is mnuFlipHorizontal Then
            gfx.FlipHorizontal()
        ElseIf sender Is mnuFlipVertical Then
            gfx.FlipVertical()
        ElseIf sender Is mnuScrollLeft Then
            gfx.ScrollLeft()
        ElseIf sender Is mnuScrollRight Then
            gfx.ScrollRight()
        ElseIf sender Is mnuScrollUp Then
            gfx.ScrollUp()
        Else
            gfx.ScrollDown()
        End If
        ' Only the editor repaints; the list and the pens are not rebuilt.
        SpriteEditor1.Refresh()
    End Sub

    Private Sub mnuGridLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridLines.Click, mnuZoom.Click
        ' Both ticks are copied whichever of the two items was clicked.
        SpriteEditor1.Zoom = mnuZoom.Checked
        SpriteEditor1.ShowGridLines = mnuGridLines.Checked
    End Sub

    Private Sub mnuMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMode0.Click, mnuMode1.Click, mnuMode2.Click
        ' Only the mode changes here. refreshAll then re-ticks the menu and recounts the pens,
        ' clamping them if needed.
        _spriteSet.Mode = If(sender Is mnuMode0, EMode.Mode0, If(sender Is mnuMode1, EMode.Mode1, EMode.Mode2Spectrum))
        refreshAll()
    End Sub
#End Region

#Region " tools and assembly "
    Private Sub tool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInks.Click, mnuPlusInks.Click, mnuAnimation.Click, _
            mnuLevelDesigner.Click, mnuSound.Click, mnuVideo.Click
        ' Each tool window is given the open project. After the modal window closes, refreshAll
        ' shows whatever it changed.
        Dim frm As Form
        If sender Is mnuInks Then
            frm = New InkSelect(_spriteSet)
        ElseIf sender Is mnuPlusInks Then
            frm = New InkSelectPlus(_spriteSet)
        ElseIf sender Is mnuAnimation Then
            frm = New AnimationFrm(_spriteSet)
        ElseIf sender Is mnuLevelDesigner Then
            frm = New LevelDesigner(_spriteSet)
        ElseIf sender Is mnuSound Then
            frm = New SoundFrm(_spriteSet)
        Else
            frm = New VideoFrm(_spriteSet)
        End If
        frm.ShowDialog()
        refreshAll()
    End Sub

    Private Sub assembly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAsmSprites.Click, mnuAsmLoadingScreens.Click, _
            mnuAsmTestProgram.Click, mnuAsmLevels.Click, mnuAsmPlusSprites.Click
        ' SpritesPlus is the default, and it is kept for mnuAsmPlusSprites, the only sender not
        ' tested below.
        Dim assemblyType As SpriteSet.EAssemblyType = SpriteSet.EAssemblyType.SpritesPlus
        If sender Is mnuAsmSprites Then
            assemblyType = SpriteSet.EAssemblyType.Sprites
        ElseIf sender Is mnuAsmLoadingScreens Then
            assemblyType = SpriteSet.EAssemblyType.LoadingScreens
        ElseIf sender Is mnuAsmTestProgram Then
            assemblyType = SpriteSet.EAssemblyType.TestProg
        ElseIf sender Is mnuAsmLevels Then
            assemblyType = SpriteSet.EAssemblyType.Levels
        End If
        Dim frm As New binaryFrm
        ' The window shows whatever GenerateAssembly returns, which can be a message instead of
        ' assembly.
        frm.txtAssembly.Text = _spriteSet.GenerateAssembly(assemblyType)
        frm.ShowDialog()
    End Sub
#End Region

End Class
