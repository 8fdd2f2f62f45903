Imports System.Math
Imports System.Collections.Generic

<global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnimationFrm
    Inherits AmstradSpriteEditor.BaseForm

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
        Me.components = New System.ComponentModel.Container
        Me.lvSprites = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.tbSpeed = New System.Windows.Forms.TrackBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblHz = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SpriteEditor1 = New AmstradSpriteEditor.SpriteEditor
        CType(Me.tbSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvSprites
        '
        Me.lvSprites.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvSprites.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvSprites.HideSelection = False
        Me.lvSprites.Location = New System.Drawing.Point(2, 2)
        Me.lvSprites.Name = "lvSprites"
        Me.lvSprites.Size = New System.Drawing.Size(302, 386)
        Me.lvSprites.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.lvSprites, "Select sprite(s) to animate")
        Me.lvSprites.UseCompatibleStateImageBehavior = False
        Me.lvSprites.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 159
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Type"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Size"
        '
        'tbSpeed
        '
        Me.tbSpeed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbSpeed.Location = New System.Drawing.Point(311, 352)
        Me.tbSpeed.Maximum = 100
        Me.tbSpeed.Minimum = 1
        Me.tbSpeed.Name = "tbSpeed"
        Me.tbSpeed.Size = New System.Drawing.Size(170, 45)
        Me.tbSpeed.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.tbSpeed, "Animation Speed")
        Me.tbSpeed.Value = 50
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 20
        '
        'lblHz
        '
        Me.lblHz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblHz.AutoSize = True
        Me.lblHz.Location = New System.Drawing.Point(487, 370)
        Me.lblHz.Name = "lblHz"
        Me.lblHz.Size = New System.Drawing.Size(35, 13)
        Me.lblHz.TabIndex = 19
        Me.lblHz.Text = "50 Hz"
        '
        'SpriteEditor1
        '
        Me.SpriteEditor1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpriteEditor1.BackColor = System.Drawing.SystemColors.Window
        Me.SpriteEditor1.Location = New System.Drawing.Point(310, 2)
        Me.SpriteEditor1.Name = "SpriteEditor1"
        Me.SpriteEditor1.SelectedSprite = Nothing
        Me.SpriteEditor1.SelectedSpriteSet = Nothing
        Me.SpriteEditor1.Size = New System.Drawing.Size(407, 343)
        Me.SpriteEditor1.TabIndex = 5
        Me.SpriteEditor1.Text = "SpriteEditor1"
        Me.SpriteEditor1.Zoom = False
        '
        'AnimationFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(729, 392)
        Me.Controls.Add(Me.lblHz)
        Me.Controls.Add(Me.tbSpeed)
        Me.Controls.Add(Me.SpriteEditor1)
        Me.Controls.Add(Me.lvSprites)
        Me.Name = "AnimationFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Animation Preview"
        CType(Me.tbSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvSprites As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SpriteEditor1 As AmstradSpriteEditor.SpriteEditor
    Friend WithEvents tbSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblHz As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
