<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class binaryFrm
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
        Me.txtAssembly = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtAssembly
        '
        Me.txtAssembly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAssembly.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.txtAssembly.MaxLength = 0
        Me.txtAssembly.Multiline = True
        Me.txtAssembly.Name = "txtAssembly"
        Me.txtAssembly.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAssembly.TabIndex = 0
        Me.txtAssembly.WordWrap = False
        '
        'binaryFrm
        '
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.txtAssembly)
        Me.Name = "binaryFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Assembly"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAssembly As System.Windows.Forms.TextBox
End Class
