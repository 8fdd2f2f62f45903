<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SoundFrm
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnNewTune = New System.Windows.Forms.ToolStripButton()
        Me.btnNewSFX = New System.Windows.Forms.ToolStripButton()
        Me.btnAddLine = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.btnRename = New System.Windows.Forms.ToolStripButton()
        Me.btnTempo = New System.Windows.Forms.ToolStripButton()
        Me.btnPlay = New System.Windows.Forms.ToolStripButton()
        Me.btnAssembly = New System.Windows.Forms.ToolStripButton()
        Me.btnPlayYM = New System.Windows.Forms.ToolStripButton()
        Me.lvMusic = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colKind = New System.Windows.Forms.ColumnHeader()
        Me.dgvLines = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dlgOpenYM = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgvLines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewTune, Me.btnNewSFX, Me.btnAddLine, Me.btnDelete, Me.btnRename, Me.btnTempo, Me.btnPlay, Me.btnAssembly, Me.btnPlayYM})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.TabIndex = 0
        '
        'btnNewTune
        '
        Me.btnNewTune.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNewTune.Name = "btnNewTune"
        Me.btnNewTune.Text = "New Tune"
        '
        'btnNewSFX
        '
        Me.btnNewSFX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNewSFX.Name = "btnNewSFX"
        Me.btnNewSFX.Text = "New SFX"
        '
        'btnAddLine
        '
        Me.btnAddLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAddLine.Name = "btnAddLine"
        Me.btnAddLine.Text = "Add Line"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Text = "Delete"
        '
        'btnRename
        '
        Me.btnRename.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRename.Name = "btnRename"
        Me.btnRename.Text = "Rename"
        '
        'btnTempo
        '
        Me.btnTempo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTempo.Name = "btnTempo"
        Me.btnTempo.Text = "Tempo"
        '
        'btnPlay
        '
        Me.btnPlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Text = "Play"
        '
        'btnAssembly
        '
        Me.btnAssembly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAssembly.Name = "btnAssembly"
        Me.btnAssembly.Text = "Generate Assembly"
        '
        'btnPlayYM
        '
        Me.btnPlayYM.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPlayYM.Name = "btnPlayYM"
        Me.btnPlayYM.Text = "Play YM File..."
        '
        'lvMusic
        '
        Me.lvMusic.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colKind})
        Me.lvMusic.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvMusic.FullRowSelect = True
        Me.lvMusic.HideSelection = False
        Me.lvMusic.MultiSelect = False
        Me.lvMusic.Name = "lvMusic"
        Me.lvMusic.Size = New System.Drawing.Size(200, 400)
        Me.lvMusic.TabIndex = 1
        Me.lvMusic.UseCompatibleStateImageBehavior = False
        Me.lvMusic.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 120
        '
        'colKind
        '
        Me.colKind.Text = "Kind"
        Me.colKind.Width = 60
        '
        'dgvLines
        '
        Me.dgvLines.AllowUserToAddRows = False
        Me.dgvLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLines.Name = "dgvLines"
        Me.dgvLines.TabIndex = 2
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        '
        'dlgOpenYM
        '
        Me.dlgOpenYM.Filter = "YM files (*.ym)|*.ym|All files (*.*)|*.*"
        '
        'SoundFrm
        '
        Me.ClientSize = New System.Drawing.Size(760, 450)
        Me.Controls.Add(Me.dgvLines)
        Me.Controls.Add(Me.lvMusic)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "SoundFrm"
        Me.Text = "Sound"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgvLines, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNewTune As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNewSFX As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRename As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTempo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPlay As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAssembly As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPlayYM As System.Windows.Forms.ToolStripButton
    Friend WithEvents lvMusic As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colKind As System.Windows.Forms.ColumnHeader
    Friend WithEvents dgvLines As System.Windows.Forms.DataGridView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dlgOpenYM As System.Windows.Forms.OpenFileDialog
End Class
