<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportGIF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGraphic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewGraphic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFlipHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFlipVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrollLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrollRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrollUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScrollDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGridLines = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMode0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMode1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMode2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlusInks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnimation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLevelDesigner = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSound = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVideo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAssembly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAsmSprites = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAsmLoadingScreens = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAsmTestProgram = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAsmLevels = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAsmPlusSprites = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvSprites = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colType = New System.Windows.Forms.ColumnHeader()
        Me.colSize = New System.Windows.Forms.ColumnHeader()
        Me.flpPens = New System.Windows.Forms.FlowLayoutPanel()
        Me.SpriteEditor1 = New AmstradSpriteEditor.SpriteEditor()
        Me.dlgOpenProject = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSaveProject = New System.Windows.Forms.SaveFileDialog()
        Me.dlgOpenImage = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSaveGIF = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuGraphic, Me.mnuEdit, Me.mnuMode, Me.mnuTools, Me.mnuAssembly})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.mnuExportGIF, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuNew.Text = "&New"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'mnuExportGIF
        '
        Me.mnuExportGIF.Name = "mnuExportGIF"
        Me.mnuExportGIF.Text = "Export Blank &GIF..."
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        '
        'mnuGraphic
        '
        Me.mnuGraphic.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewGraphic, Me.mnuProperties, Me.mnuCopy, Me.mnuDelete, Me.mnuImportImage})
        Me.mnuGraphic.Name = "mnuGraphic"
        Me.mnuGraphic.Text = "&Graphic"
        '
        'mnuNewGraphic
        '
        Me.mnuNewGraphic.Name = "mnuNewGraphic"
        Me.mnuNewGraphic.Text = "&New..."
        '
        'mnuProperties
        '
        Me.mnuProperties.Name = "mnuProperties"
        Me.mnuProperties.Text = "&Properties..."
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Text = "&Delete"
        '
        'mnuImportImage
        '
        Me.mnuImportImage.Name = "mnuImportImage"
        Me.mnuImportImage.Text = "&Import Image..."
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuRedo, Me.mnuClear, Me.mnuFlipHorizontal, Me.mnuFlipVertical, Me.mnuScrollLeft, Me.mnuScrollRight, Me.mnuScrollUp, Me.mnuScrollDown, Me.mnuGridLines, Me.mnuZoom})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuUndo
        '
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndo.Text = "&Undo"
        '
        'mnuRedo
        '
        Me.mnuRedo.Name = "mnuRedo"
        Me.mnuRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuRedo.Text = "&Redo"
        '
        'mnuClear
        '
        Me.mnuClear.Name = "mnuClear"
        Me.mnuClear.Text = "&Clear"
        '
        'mnuFlipHorizontal
        '
        Me.mnuFlipHorizontal.Name = "mnuFlipHorizontal"
        Me.mnuFlipHorizontal.Text = "Flip &Horizontal"
        '
        'mnuFlipVertical
        '
        Me.mnuFlipVertical.Name = "mnuFlipVertical"
        Me.mnuFlipVertical.Text = "Flip &Vertical"
        '
        'mnuScrollLeft
        '
        Me.mnuScrollLeft.Name = "mnuScrollLeft"
        Me.mnuScrollLeft.Text = "Scroll &Left"
        '
        'mnuScrollRight
        '
        Me.mnuScrollRight.Name = "mnuScrollRight"
        Me.mnuScrollRight.Text = "Scroll &Right"
        '
        'mnuScrollUp
        '
        Me.mnuScrollUp.Name = "mnuScrollUp"
        Me.mnuScrollUp.Text = "Scroll U&p"
        '
        'mnuScrollDown
        '
        Me.mnuScrollDown.Name = "mnuScrollDown"
        Me.mnuScrollDown.Text = "Scroll &Down"
        '
        'mnuGridLines
        '
        Me.mnuGridLines.Name = "mnuGridLines"
        Me.mnuGridLines.CheckOnClick = True
        Me.mnuGridLines.Text = "&Grid Lines"
        '
        'mnuZoom
        '
        Me.mnuZoom.Name = "mnuZoom"
        Me.mnuZoom.CheckOnClick = True
        Me.mnuZoom.Checked = True
        Me.mnuZoom.Text = "&Zoom"
        '
        'mnuMode
        '
        Me.mnuMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMode0, Me.mnuMode1, Me.mnuMode2})
        Me.mnuMode.Name = "mnuMode"
        Me.mnuMode.Text = "&Mode"
        '
        'mnuMode0
        '
        Me.mnuMode0.Name = "mnuMode0"
        Me.mnuMode0.Checked = True
        Me.mnuMode0.Text = "Mode &0"
        '
        'mnuMode1
        '
        Me.mnuMode1.Name = "mnuMode1"
        Me.mnuMode1.Text = "Mode &1"
        '
        'mnuMode2
        '
        Me.mnuMode2.Name = "mnuMode2"
        Me.mnuMode2.Text = "Mode &2"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInks, Me.mnuPlusInks, Me.mnuAnimation, Me.mnuLevelDesigner, Me.mnuSound, Me.mnuVideo})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuInks
        '
        Me.mnuInks.Name = "mnuInks"
        Me.mnuInks.Text = "&Inks..."
        '
        'mnuPlusInks
        '
        Me.mnuPlusInks.Name = "mnuPlusInks"
        Me.mnuPlusInks.Text = "&Plus Inks..."
        '
        'mnuAnimation
        '
        Me.mnuAnimation.Name = "mnuAnimation"
        Me.mnuAnimation.Text = "&Animation..."
        '
        'mnuLevelDesigner
        '
        Me.mnuLevelDesigner.Name = "mnuLevelDesigner"
        Me.mnuLevelDesigner.Text = "&Level Designer..."
        '
        'mnuSound
        '
        Me.mnuSound.Name = "mnuSound"
        Me.mnuSound.Text = "&Sound..."
        '
        'mnuVideo
        '
        Me.mnuVideo.Name = "mnuVideo"
        Me.mnuVideo.Text = "Compile &Video..."
        '
        'mnuAssembly
        '
        Me.mnuAssembly.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAsmSprites, Me.mnuAsmLoadingScreens, Me.mnuAsmTestProgram, Me.mnuAsmLevels, Me.mnuAsmPlusSprites})
        Me.mnuAssembly.Name = "mnuAssembly"
        Me.mnuAssembly.Text = "&Assembly"
        '
        'mnuAsmSprites
        '
        Me.mnuAsmSprites.Name = "mnuAsmSprites"
        Me.mnuAsmSprites.Text = "&Sprites"
        '
        'mnuAsmLoadingScreens
        '
        Me.mnuAsmLoadingScreens.Name = "mnuAsmLoadingScreens"
        Me.mnuAsmLoadingScreens.Text = "&Loading Screens"
        '
        'mnuAsmTestProgram
        '
        Me.mnuAsmTestProgram.Name = "mnuAsmTestProgram"
        Me.mnuAsmTestProgram.Text = "&Test Program"
        '
        'mnuAsmLevels
        '
        Me.mnuAsmLevels.Name = "mnuAsmLevels"
        Me.mnuAsmLevels.Text = "Le&vels"
        '
        'mnuAsmPlusSprites
        '
        Me.mnuAsmPlusSprites.Name = "mnuAsmPlusSprites"
        Me.mnuAsmPlusSprites.Text = "&Plus Sprites"
        '
        'lvSprites
        '
        Me.lvSprites.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colType, Me.colSize})
        Me.lvSprites.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvSprites.FullRowSelect = True
        Me.lvSprites.HideSelection = False
        Me.lvSprites.MultiSelect = False
        Me.lvSprites.Name = "lvSprites"
        Me.lvSprites.Size = New System.Drawing.Size(260, 538)
        Me.lvSprites.TabIndex = 1
        Me.lvSprites.UseCompatibleStateImageBehavior = False
        Me.lvSprites.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 110
        '
        'colType
        '
        Me.colType.Text = "Type"
        Me.colType.Width = 80
        '
        'colSize
        '
        Me.colSize.Text = "Size"
        Me.colSize.Width = 60
        '
        'flpPens
        '
        Me.flpPens.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpPens.Name = "flpPens"
        Me.flpPens.Size = New System.Drawing.Size(524, 32)
        Me.flpPens.TabIndex = 2
        '
        'SpriteEditor1
        '
        Me.SpriteEditor1.BackColor = System.Drawing.SystemColors.Window
        Me.SpriteEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpriteEditor1.Name = "SpriteEditor1"
        Me.SpriteEditor1.TabIndex = 3
        '
        'dlgOpenProject
        '
        Me.dlgOpenProject.Filter = "Sprite projects (*.xml)|*.xml|All files (*.*)|*.*"
        '
        'dlgSaveProject
        '
        Me.dlgSaveProject.Filter = "Sprite projects (*.xml)|*.xml|All files (*.*)|*.*"
        '
        'dlgOpenImage
        '
        Me.dlgOpenImage.Filter = "Images (*.bmp;*.gif;*.jpg;*.png)|*.bmp;*.gif;*.jpg;*.png|All files (*.*)|*.*"
        '
        'dlgSaveGIF
        '
        Me.dlgSaveGIF.Filter = "GIF images (*.gif)|*.gif"
        '
        'MainFrm
        '
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.SpriteEditor1)
        Me.Controls.Add(Me.flpPens)
        Me.Controls.Add(Me.lvSprites)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainFrm"
        Me.Text = "Amstrad Sprite Editor"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportGIF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGraphic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewGraphic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFlipHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFlipVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrollLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrollRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrollUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScrollDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGridLines As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMode0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMode1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMode2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPlusInks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnimation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLevelDesigner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVideo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAssembly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAsmSprites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAsmLoadingScreens As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAsmTestProgram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAsmLevels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAsmPlusSprites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lvSprites As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents flpPens As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents SpriteEditor1 As AmstradSpriteEditor.SpriteEditor
    Friend WithEvents dlgOpenProject As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSaveProject As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgOpenImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSaveGIF As System.Windows.Forms.SaveFileDialog
End Class
