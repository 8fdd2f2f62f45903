<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LevelDesigner
    Inherits BaseForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LevelDesigner))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnAddNewSprite = New System.Windows.Forms.Button()
        Me.btnDeleteSprite = New System.Windows.Forms.Button()
        Me.btnRenameSprite = New System.Windows.Forms.Button()
        Me.btnMoveSpriteDown = New System.Windows.Forms.Button()
        Me.btnMoveSpriteUp = New System.Windows.Forms.Button()
        Me.btnCopySprite = New System.Windows.Forms.Button()
        Me.lvLevels = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lvSpriteGallery = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tblLevel = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAddNewSprite)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnDeleteSprite)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRenameSprite)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnMoveSpriteDown)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnMoveSpriteUp)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnCopySprite)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvLevels)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(752, 562)
        Me.SplitContainer1.SplitterDistance = 240
        Me.SplitContainer1.TabIndex = 0
        '
        'btnAddNewSprite
        '
        Me.btnAddNewSprite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddNewSprite.Image = CType(resources.GetObject("btnAddNewSprite.Image"), System.Drawing.Image)
        Me.btnAddNewSprite.Location = New System.Drawing.Point(3, 520)
        Me.btnAddNewSprite.Name = "btnAddNewSprite"
        Me.btnAddNewSprite.Size = New System.Drawing.Size(33, 29)
        Me.btnAddNewSprite.TabIndex = 12
        Me.btnAddNewSprite.UseVisualStyleBackColor = True
        '
        'btnDeleteSprite
        '
        Me.btnDeleteSprite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteSprite.Image = CType(resources.GetObject("btnDeleteSprite.Image"), System.Drawing.Image)
        Me.btnDeleteSprite.Location = New System.Drawing.Point(42, 520)
        Me.btnDeleteSprite.Name = "btnDeleteSprite"
        Me.btnDeleteSprite.Size = New System.Drawing.Size(33, 29)
        Me.btnDeleteSprite.TabIndex = 13
        Me.btnDeleteSprite.UseVisualStyleBackColor = True
        '
        'btnRenameSprite
        '
        Me.btnRenameSprite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRenameSprite.Image = CType(resources.GetObject("btnRenameSprite.Image"), System.Drawing.Image)
        Me.btnRenameSprite.Location = New System.Drawing.Point(81, 520)
        Me.btnRenameSprite.Name = "btnRenameSprite"
        Me.btnRenameSprite.Size = New System.Drawing.Size(33, 29)
        Me.btnRenameSprite.TabIndex = 14
        Me.btnRenameSprite.UseVisualStyleBackColor = True
        '
        'btnMoveSpriteDown
        '
        Me.btnMoveSpriteDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoveSpriteDown.Image = CType(resources.GetObject("btnMoveSpriteDown.Image"), System.Drawing.Image)
        Me.btnMoveSpriteDown.Location = New System.Drawing.Point(120, 520)
        Me.btnMoveSpriteDown.Name = "btnMoveSpriteDown"
        Me.btnMoveSpriteDown.Size = New System.Drawing.Size(33, 29)
        Me.btnMoveSpriteDown.TabIndex = 15
        Me.btnMoveSpriteDown.UseVisualStyleBackColor = True
        '
        'btnMoveSpriteUp
        '
        Me.btnMoveSpriteUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoveSpriteUp.Image = CType(resources.GetObject("btnMoveSpriteUp.Image"), System.Drawing.Image)
        Me.btnMoveSpriteUp.Location = New System.Drawing.Point(159, 520)
        Me.btnMoveSpriteUp.Name = "btnMoveSpriteUp"
        Me.btnMoveSpriteUp.Size = New System.Drawing.Size(33, 29)
        Me.btnMoveSpriteUp.TabIndex = 16
        Me.btnMoveSpriteUp.UseVisualStyleBackColor = True
        '
        'btnCopySprite
        '
        Me.btnCopySprite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopySprite.Image = CType(resources.GetObject("btnCopySprite.Image"), System.Drawing.Image)
        Me.btnCopySprite.Location = New System.Drawing.Point(198, 520)
        Me.btnCopySprite.Name = "btnCopySprite"
        Me.btnCopySprite.Size = New System.Drawing.Size(33, 29)
        Me.btnCopySprite.TabIndex = 17
        Me.btnCopySprite.UseVisualStyleBackColor = True
        '
        'lvLevels
        '
        Me.lvLevels.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvLevels.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvLevels.HideSelection = False
        Me.lvLevels.Location = New System.Drawing.Point(3, 3)
        Me.lvLevels.MultiSelect = False
        Me.lvLevels.Name = "lvLevels"
        Me.lvLevels.Size = New System.Drawing.Size(232, 511)
        Me.lvLevels.TabIndex = 0
        Me.lvLevels.UseCompatibleStateImageBehavior = False
        Me.lvLevels.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Level"
        Me.ColumnHeader1.Width = 128
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Dimensions"
        Me.ColumnHeader2.Width = 95
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lvSpriteGallery)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.tblLevel)
        Me.SplitContainer2.Size = New System.Drawing.Size(508, 562)
        Me.SplitContainer2.SplitterDistance = 164
        Me.SplitContainer2.TabIndex = 0
        '
        'lvSpriteGallery
        '
        Me.lvSpriteGallery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSpriteGallery.HideSelection = False
        Me.lvSpriteGallery.LargeImageList = Me.ImageList1
        Me.lvSpriteGallery.Location = New System.Drawing.Point(0, 0)
        Me.lvSpriteGallery.MultiSelect = False
        Me.lvSpriteGallery.Name = "lvSpriteGallery"
        Me.lvSpriteGallery.Size = New System.Drawing.Size(506, 162)
        Me.lvSpriteGallery.TabIndex = 0
        Me.lvSpriteGallery.UseCompatibleStateImageBehavior = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'tblLevel
        '
        Me.tblLevel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblLevel.BackColor = System.Drawing.Color.Black
        Me.tblLevel.ColumnCount = 3
        Me.tblLevel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.31332!))
        Me.tblLevel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.34334!))
        Me.tblLevel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.34334!))
        Me.tblLevel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.tblLevel.Location = New System.Drawing.Point(3, 3)
        Me.tblLevel.Margin = New System.Windows.Forms.Padding(0)
        Me.tblLevel.Name = "tblLevel"
        Me.tblLevel.RowCount = 2
        Me.tblLevel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLevel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLevel.Size = New System.Drawing.Size(503, 389)
        Me.tblLevel.TabIndex = 0
        '
        'LevelDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 562)
        Me.Controls.Add(Me.SplitContainer1)
        Me.DoubleBuffered = True
        Me.Name = "LevelDesigner"
        Me.Text = "Level Designer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lvSpriteGallery As System.Windows.Forms.ListView
    Friend WithEvents lvLevels As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnAddNewSprite As System.Windows.Forms.Button
    Friend WithEvents btnDeleteSprite As System.Windows.Forms.Button
    Friend WithEvents btnRenameSprite As System.Windows.Forms.Button
    Friend WithEvents btnMoveSpriteDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveSpriteUp As System.Windows.Forms.Button
    Friend WithEvents btnCopySprite As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tblLevel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
