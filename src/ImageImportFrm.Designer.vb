<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageImportFrm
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.trackBrightness = New System.Windows.Forms.TrackBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.SpriteEditor1 = New AmstradSpriteEditor.SpriteEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.trackContrast = New System.Windows.Forms.TrackBar
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trackBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trackContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 350)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(195, 200)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(433, 527)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(351, 527)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'trackBrightness
        '
        Me.trackBrightness.Location = New System.Drawing.Point(75, 13)
        Me.trackBrightness.Maximum = 200
        Me.trackBrightness.Minimum = 10
        Me.trackBrightness.Name = "TrackBar1"
        Me.trackBrightness.Size = New System.Drawing.Size(414, 45)
        Me.trackBrightness.TabIndex = 6
        Me.trackBrightness.Value = 100
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Brightness"
        '
        'SpriteEditor1
        '
        Me.SpriteEditor1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpriteEditor1.BackColor = System.Drawing.Color.White
        Me.SpriteEditor1.Location = New System.Drawing.Point(13, 111)
        Me.SpriteEditor1.Name = "SpriteEditor1"
        Me.SpriteEditor1.SelectedSprite = Nothing
        Me.SpriteEditor1.SelectedSpriteSet = Nothing
        Me.SpriteEditor1.ShowGridLines = False
        Me.SpriteEditor1.Size = New System.Drawing.Size(495, 223)
        Me.SpriteEditor1.TabIndex = 3
        Me.SpriteEditor1.Text = "SpriteEditor1"
        Me.SpriteEditor1.Zoom = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Contrast"
        '
        'trackContrast
        '
        Me.trackContrast.Location = New System.Drawing.Point(75, 60)
        Me.trackContrast.Maximum = 200
        Me.trackContrast.Minimum = 10
        Me.trackContrast.Name = "trackContrast"
        Me.trackContrast.Size = New System.Drawing.Size(414, 45)
        Me.trackContrast.TabIndex = 8
        Me.trackContrast.Value = 100
        '
        'ImageImportFrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(520, 562)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.trackContrast)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.trackBrightness)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.SpriteEditor1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "ImageImportFrm"
        Me.Text = "Import Image"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trackBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trackContrast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SpriteEditor1 As AmstradSpriteEditor.SpriteEditor
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents trackBrightness As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents trackContrast As System.Windows.Forms.TrackBar
End Class
