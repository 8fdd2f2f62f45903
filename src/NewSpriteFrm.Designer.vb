Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewSpriteFrm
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.radSprite = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.radLoadingScreen = New System.Windows.Forms.RadioButton()
        Me.radPlusSprite = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkIncludeInLevels = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radHorizMirror = New System.Windows.Forms.RadioButton()
        Me.radNoMirror = New System.Windows.Forms.RadioButton()
        Me.radVertMirror = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(89, 10)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(404, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = "NewSprite"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(89, 36)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(74, 20)
        Me.txtWidth.TabIndex = 3
        Me.txtWidth.Text = "24"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Width(Pixels)"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(89, 62)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(74, 20)
        Me.txtHeight.TabIndex = 5
        Me.txtHeight.Text = "48"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Height(Pixels)"
        '
        'radSprite
        '
        Me.radSprite.AutoSize = True
        Me.radSprite.Checked = True
        Me.radSprite.Location = New System.Drawing.Point(6, 19)
        Me.radSprite.Name = "radSprite"
        Me.radSprite.Size = New System.Drawing.Size(52, 17)
        Me.radSprite.TabIndex = 6
        Me.radSprite.TabStop = True
        Me.radSprite.Text = "Sprite"
        Me.ToolTip1.SetToolTip(Me.radSprite, "Rows will be written sequentially from top to bottom")
        Me.radSprite.UseVisualStyleBackColor = True
        '
        'radLoadingScreen
        '
        Me.radLoadingScreen.AutoSize = True
        Me.radLoadingScreen.Location = New System.Drawing.Point(64, 19)
        Me.radLoadingScreen.Name = "radLoadingScreen"
        Me.radLoadingScreen.Size = New System.Drawing.Size(100, 17)
        Me.radLoadingScreen.TabIndex = 7
        Me.radLoadingScreen.Text = "Loading Screen"
        Me.ToolTip1.SetToolTip(Me.radLoadingScreen, "Rows are written in screen memory order for direct loading")
        Me.radLoadingScreen.UseVisualStyleBackColor = True
        '
        'radPlusSprite
        '
        Me.radPlusSprite.AutoSize = True
        Me.radPlusSprite.Location = New System.Drawing.Point(170, 19)
        Me.radPlusSprite.Name = "radPlusSprite"
        Me.radPlusSprite.Size = New System.Drawing.Size(61, 17)
        Me.radPlusSprite.TabIndex = 11
        Me.radPlusSprite.Text = "+ Sprite"
        Me.ToolTip1.SetToolTip(Me.radPlusSprite, "CPC Plus Hardware Sprite")
        Me.radPlusSprite.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(337, 260)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(418, 260)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkIncludeInLevels
        '
        Me.chkIncludeInLevels.AutoSize = True
        Me.chkIncludeInLevels.Location = New System.Drawing.Point(183, 38)
        Me.chkIncludeInLevels.Name = "chkIncludeInLevels"
        Me.chkIncludeInLevels.Size = New System.Drawing.Size(124, 17)
        Me.chkIncludeInLevels.TabIndex = 10
        Me.chkIncludeInLevels.Text = "Use in level designer"
        Me.chkIncludeInLevels.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radPlusSprite)
        Me.GroupBox1.Controls.Add(Me.radSprite)
        Me.GroupBox1.Controls.Add(Me.radLoadingScreen)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(241, 46)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sprite Type"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radHorizMirror)
        Me.GroupBox2.Controls.Add(Me.radNoMirror)
        Me.GroupBox2.Controls.Add(Me.radVertMirror)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 140)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(304, 46)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Automatically Generate"
        '
        'radHorizMirror
        '
        Me.radHorizMirror.AutoSize = True
        Me.radHorizMirror.Location = New System.Drawing.Point(159, 19)
        Me.radHorizMirror.Name = "radHorizMirror"
        Me.radHorizMirror.Size = New System.Drawing.Size(101, 17)
        Me.radHorizMirror.TabIndex = 11
        Me.radHorizMirror.Text = "Horizontal Mirror"
        Me.ToolTip1.SetToolTip(Me.radHorizMirror, "Generate assembly for a mirror image across the X axis")
        Me.radHorizMirror.UseVisualStyleBackColor = True
        '
        'radNoMirror
        '
        Me.radNoMirror.AutoSize = True
        Me.radNoMirror.Checked = True
        Me.radNoMirror.Location = New System.Drawing.Point(6, 19)
        Me.radNoMirror.Name = "radNoMirror"
        Me.radNoMirror.Size = New System.Drawing.Size(51, 17)
        Me.radNoMirror.TabIndex = 6
        Me.radNoMirror.TabStop = True
        Me.radNoMirror.Text = "None"
        Me.ToolTip1.SetToolTip(Me.radNoMirror, "Rows will be written sequentially from top to bottom")
        Me.radNoMirror.UseVisualStyleBackColor = True
        '
        'radVertMirror
        '
        Me.radVertMirror.AutoSize = True
        Me.radVertMirror.Location = New System.Drawing.Point(64, 19)
        Me.radVertMirror.Name = "radVertMirror"
        Me.radVertMirror.Size = New System.Drawing.Size(89, 17)
        Me.radVertMirror.TabIndex = 7
        Me.radVertMirror.Text = "Vertical Mirror"
        Me.ToolTip1.SetToolTip(Me.radVertMirror, "Generate assembly for a mirror image across the Y axis")
        Me.radVertMirror.UseVisualStyleBackColor = True
        '
        'NewSpriteFrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(505, 295)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkIncludeInLevels)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtWidth)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewSpriteFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Sprite..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents radSprite As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents radLoadingScreen As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkIncludeInLevels As System.Windows.Forms.CheckBox
    Friend WithEvents radPlusSprite As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radHorizMirror As System.Windows.Forms.RadioButton
    Friend WithEvents radNoMirror As System.Windows.Forms.RadioButton
    Friend WithEvents radVertMirror As System.Windows.Forms.RadioButton

End Class
