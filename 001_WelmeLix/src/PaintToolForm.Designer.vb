<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaintToolForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaintToolForm))
        Me.gbMode = New System.Windows.Forms.GroupBox
        Me.pnlDrawMode = New System.Windows.Forms.Panel
        Me.rbBrushPaint = New System.Windows.Forms.RadioButton
        Me.rbPencilPaint = New System.Windows.Forms.RadioButton
        Me.rbDelete = New System.Windows.Forms.RadioButton
        Me.grbBrushSize = New System.Windows.Forms.GroupBox
        Me.txtBrushSize = New System.Windows.Forms.TextBox
        Me.trbBrushSize = New System.Windows.Forms.TrackBar
        Me.grbBrushColor = New System.Windows.Forms.GroupBox
        Me.pbColor = New System.Windows.Forms.PictureBox
        Me.cbColorSelect = New System.Windows.Forms.Button
        Me.grbUndoDeleteAll = New System.Windows.Forms.GroupBox
        Me.cbUndo = New System.Windows.Forms.Button
        Me.cbDeleteAll = New System.Windows.Forms.Button
        Me.grbOKCancel = New System.Windows.Forms.GroupBox
        Me.cbOK = New System.Windows.Forms.Button
        Me.cbCancel = New System.Windows.Forms.Button
        Me.grbFeathering = New System.Windows.Forms.GroupBox
        Me.txtFeathering = New System.Windows.Forms.TextBox
        Me.trbFeathering = New System.Windows.Forms.TrackBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbBrushStyle = New System.Windows.Forms.GroupBox
        Me.grbBrushStyleToolStrip = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tsShadowTool = New System.Windows.Forms.ToolStrip
        Me.tsbBrushStyle = New System.Windows.Forms.ToolStripSplitButton
        Me.tsmiRoundBrush = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSquareBrush = New System.Windows.Forms.ToolStripMenuItem
        Me.gbMode.SuspendLayout()
        Me.pnlDrawMode.SuspendLayout()
        Me.grbBrushSize.SuspendLayout()
        CType(Me.trbBrushSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBrushColor.SuspendLayout()
        CType(Me.pbColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbUndoDeleteAll.SuspendLayout()
        Me.grbOKCancel.SuspendLayout()
        Me.grbFeathering.SuspendLayout()
        CType(Me.trbFeathering, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBrushStyle.SuspendLayout()
        Me.grbBrushStyleToolStrip.SuspendLayout()
        Me.tsShadowTool.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbMode
        '
        Me.gbMode.Controls.Add(Me.pnlDrawMode)
        Me.gbMode.ForeColor = System.Drawing.Color.Navy
        Me.gbMode.Location = New System.Drawing.Point(0, 0)
        Me.gbMode.Name = "gbMode"
        Me.gbMode.Size = New System.Drawing.Size(100, 51)
        Me.gbMode.TabIndex = 35
        Me.gbMode.TabStop = False
        Me.gbMode.Text = "Draw Mode"
        '
        'pnlDrawMode
        '
        Me.pnlDrawMode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDrawMode.Controls.Add(Me.rbBrushPaint)
        Me.pnlDrawMode.Controls.Add(Me.rbPencilPaint)
        Me.pnlDrawMode.Controls.Add(Me.rbDelete)
        Me.pnlDrawMode.Location = New System.Drawing.Point(5, 14)
        Me.pnlDrawMode.Name = "pnlDrawMode"
        Me.pnlDrawMode.Size = New System.Drawing.Size(91, 33)
        Me.pnlDrawMode.TabIndex = 39
        '
        'rbBrushPaint
        '
        Me.rbBrushPaint.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbBrushPaint.BackColor = System.Drawing.Color.Silver
        Me.rbBrushPaint.Font = New System.Drawing.Font("Wingdings 2", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.rbBrushPaint.ForeColor = System.Drawing.Color.MidnightBlue
        Me.rbBrushPaint.Image = CType(resources.GetObject("rbBrushPaint.Image"), System.Drawing.Image)
        Me.rbBrushPaint.Location = New System.Drawing.Point(31, 2)
        Me.rbBrushPaint.Name = "rbBrushPaint"
        Me.rbBrushPaint.Size = New System.Drawing.Size(27, 27)
        Me.rbBrushPaint.TabIndex = 8
        Me.rbBrushPaint.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.rbBrushPaint, "Brush Paint")
        Me.rbBrushPaint.UseVisualStyleBackColor = False
        '
        'rbPencilPaint
        '
        Me.rbPencilPaint.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPencilPaint.BackColor = System.Drawing.Color.Silver
        Me.rbPencilPaint.Checked = True
        Me.rbPencilPaint.Font = New System.Drawing.Font("Wingdings", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.rbPencilPaint.ForeColor = System.Drawing.Color.MidnightBlue
        Me.rbPencilPaint.Image = CType(resources.GetObject("rbPencilPaint.Image"), System.Drawing.Image)
        Me.rbPencilPaint.Location = New System.Drawing.Point(2, 2)
        Me.rbPencilPaint.Name = "rbPencilPaint"
        Me.rbPencilPaint.Size = New System.Drawing.Size(27, 27)
        Me.rbPencilPaint.TabIndex = 4
        Me.rbPencilPaint.TabStop = True
        Me.rbPencilPaint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.rbPencilPaint, "Pencil Paint")
        Me.rbPencilPaint.UseVisualStyleBackColor = False
        '
        'rbDelete
        '
        Me.rbDelete.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbDelete.BackColor = System.Drawing.Color.Silver
        Me.rbDelete.Font = New System.Drawing.Font("Wingdings 2", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.rbDelete.ForeColor = System.Drawing.Color.MidnightBlue
        Me.rbDelete.Image = CType(resources.GetObject("rbDelete.Image"), System.Drawing.Image)
        Me.rbDelete.Location = New System.Drawing.Point(60, 2)
        Me.rbDelete.Name = "rbDelete"
        Me.rbDelete.Size = New System.Drawing.Size(27, 27)
        Me.rbDelete.TabIndex = 7
        Me.rbDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.rbDelete, "Delete")
        Me.rbDelete.UseVisualStyleBackColor = False
        '
        'grbBrushSize
        '
        Me.grbBrushSize.BackColor = System.Drawing.SystemColors.Control
        Me.grbBrushSize.Controls.Add(Me.txtBrushSize)
        Me.grbBrushSize.Controls.Add(Me.trbBrushSize)
        Me.grbBrushSize.ForeColor = System.Drawing.Color.Navy
        Me.grbBrushSize.Location = New System.Drawing.Point(102, 0)
        Me.grbBrushSize.Name = "grbBrushSize"
        Me.grbBrushSize.Size = New System.Drawing.Size(110, 51)
        Me.grbBrushSize.TabIndex = 37
        Me.grbBrushSize.TabStop = False
        Me.grbBrushSize.Text = "Brush Size"
        '
        'txtBrushSize
        '
        Me.txtBrushSize.Location = New System.Drawing.Point(76, 17)
        Me.txtBrushSize.Name = "txtBrushSize"
        Me.txtBrushSize.Size = New System.Drawing.Size(25, 20)
        Me.txtBrushSize.TabIndex = 48
        Me.txtBrushSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'trbBrushSize
        '
        Me.trbBrushSize.AutoSize = False
        Me.trbBrushSize.Location = New System.Drawing.Point(3, 20)
        Me.trbBrushSize.Maximum = 50
        Me.trbBrushSize.Minimum = 1
        Me.trbBrushSize.Name = "trbBrushSize"
        Me.trbBrushSize.Size = New System.Drawing.Size(72, 20)
        Me.trbBrushSize.TabIndex = 47
        Me.trbBrushSize.TickFrequency = 10
        Me.trbBrushSize.Value = 5
        '
        'grbBrushColor
        '
        Me.grbBrushColor.BackColor = System.Drawing.SystemColors.Control
        Me.grbBrushColor.Controls.Add(Me.pbColor)
        Me.grbBrushColor.Controls.Add(Me.cbColorSelect)
        Me.grbBrushColor.ForeColor = System.Drawing.Color.Navy
        Me.grbBrushColor.Location = New System.Drawing.Point(302, 0)
        Me.grbBrushColor.Name = "grbBrushColor"
        Me.grbBrushColor.Size = New System.Drawing.Size(120, 51)
        Me.grbBrushColor.TabIndex = 38
        Me.grbBrushColor.TabStop = False
        Me.grbBrushColor.Text = "Brush Color"
        '
        'pbColor
        '
        Me.pbColor.BackColor = System.Drawing.Color.White
        Me.pbColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbColor.Location = New System.Drawing.Point(77, 20)
        Me.pbColor.Name = "pbColor"
        Me.pbColor.Size = New System.Drawing.Size(32, 20)
        Me.pbColor.TabIndex = 30
        Me.pbColor.TabStop = False
        '
        'cbColorSelect
        '
        Me.cbColorSelect.BackColor = System.Drawing.Color.Silver
        Me.cbColorSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbColorSelect.Location = New System.Drawing.Point(6, 19)
        Me.cbColorSelect.Name = "cbColorSelect"
        Me.cbColorSelect.Size = New System.Drawing.Size(62, 22)
        Me.cbColorSelect.TabIndex = 29
        Me.cbColorSelect.Text = "Select"
        Me.cbColorSelect.UseVisualStyleBackColor = False
        '
        'grbUndoDeleteAll
        '
        Me.grbUndoDeleteAll.Controls.Add(Me.cbUndo)
        Me.grbUndoDeleteAll.Controls.Add(Me.cbDeleteAll)
        Me.grbUndoDeleteAll.Location = New System.Drawing.Point(536, -4)
        Me.grbUndoDeleteAll.Name = "grbUndoDeleteAll"
        Me.grbUndoDeleteAll.Size = New System.Drawing.Size(75, 55)
        Me.grbUndoDeleteAll.TabIndex = 39
        Me.grbUndoDeleteAll.TabStop = False
        '
        'cbUndo
        '
        Me.cbUndo.BackColor = System.Drawing.Color.Silver
        Me.cbUndo.Location = New System.Drawing.Point(5, 8)
        Me.cbUndo.Name = "cbUndo"
        Me.cbUndo.Size = New System.Drawing.Size(65, 20)
        Me.cbUndo.TabIndex = 37
        Me.cbUndo.Text = "Undo"
        Me.cbUndo.UseVisualStyleBackColor = False
        '
        'cbDeleteAll
        '
        Me.cbDeleteAll.BackColor = System.Drawing.Color.Silver
        Me.cbDeleteAll.Location = New System.Drawing.Point(5, 31)
        Me.cbDeleteAll.Name = "cbDeleteAll"
        Me.cbDeleteAll.Size = New System.Drawing.Size(65, 20)
        Me.cbDeleteAll.TabIndex = 36
        Me.cbDeleteAll.Text = "Clear All"
        Me.cbDeleteAll.UseVisualStyleBackColor = False
        '
        'grbOKCancel
        '
        Me.grbOKCancel.Controls.Add(Me.cbOK)
        Me.grbOKCancel.Controls.Add(Me.cbCancel)
        Me.grbOKCancel.Location = New System.Drawing.Point(613, -4)
        Me.grbOKCancel.Name = "grbOKCancel"
        Me.grbOKCancel.Size = New System.Drawing.Size(75, 55)
        Me.grbOKCancel.TabIndex = 40
        Me.grbOKCancel.TabStop = False
        '
        'cbOK
        '
        Me.cbOK.BackColor = System.Drawing.Color.Silver
        Me.cbOK.Location = New System.Drawing.Point(5, 8)
        Me.cbOK.Name = "cbOK"
        Me.cbOK.Size = New System.Drawing.Size(65, 20)
        Me.cbOK.TabIndex = 37
        Me.cbOK.Text = "OK"
        Me.cbOK.UseVisualStyleBackColor = False
        '
        'cbCancel
        '
        Me.cbCancel.BackColor = System.Drawing.Color.Silver
        Me.cbCancel.Location = New System.Drawing.Point(5, 31)
        Me.cbCancel.Name = "cbCancel"
        Me.cbCancel.Size = New System.Drawing.Size(65, 20)
        Me.cbCancel.TabIndex = 36
        Me.cbCancel.Text = "Cancel"
        Me.cbCancel.UseVisualStyleBackColor = False
        '
        'grbFeathering
        '
        Me.grbFeathering.BackColor = System.Drawing.SystemColors.Control
        Me.grbFeathering.Controls.Add(Me.txtFeathering)
        Me.grbFeathering.Controls.Add(Me.trbFeathering)
        Me.grbFeathering.ForeColor = System.Drawing.Color.Navy
        Me.grbFeathering.Location = New System.Drawing.Point(424, 0)
        Me.grbFeathering.Name = "grbFeathering"
        Me.grbFeathering.Size = New System.Drawing.Size(110, 51)
        Me.grbFeathering.TabIndex = 41
        Me.grbFeathering.TabStop = False
        Me.grbFeathering.Text = "Feathering"
        Me.grbFeathering.Visible = False
        '
        'txtFeathering
        '
        Me.txtFeathering.Location = New System.Drawing.Point(76, 17)
        Me.txtFeathering.Name = "txtFeathering"
        Me.txtFeathering.Size = New System.Drawing.Size(25, 20)
        Me.txtFeathering.TabIndex = 48
        Me.txtFeathering.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'trbFeathering
        '
        Me.trbFeathering.AutoSize = False
        Me.trbFeathering.LargeChange = 1
        Me.trbFeathering.Location = New System.Drawing.Point(3, 20)
        Me.trbFeathering.Minimum = 1
        Me.trbFeathering.Name = "trbFeathering"
        Me.trbFeathering.Size = New System.Drawing.Size(72, 20)
        Me.trbFeathering.TabIndex = 47
        Me.trbFeathering.Value = 5
        '
        'grbBrushStyle
        '
        Me.grbBrushStyle.Controls.Add(Me.grbBrushStyleToolStrip)
        Me.grbBrushStyle.ForeColor = System.Drawing.Color.Navy
        Me.grbBrushStyle.Location = New System.Drawing.Point(214, 0)
        Me.grbBrushStyle.Name = "grbBrushStyle"
        Me.grbBrushStyle.Size = New System.Drawing.Size(86, 51)
        Me.grbBrushStyle.TabIndex = 42
        Me.grbBrushStyle.TabStop = False
        Me.grbBrushStyle.Text = "Brush Style"
        '
        'grbBrushStyleToolStrip
        '
        Me.grbBrushStyleToolStrip.Controls.Add(Me.Panel1)
        Me.grbBrushStyleToolStrip.Controls.Add(Me.tsShadowTool)
        Me.grbBrushStyleToolStrip.Location = New System.Drawing.Point(3, 13)
        Me.grbBrushStyleToolStrip.Name = "grbBrushStyleToolStrip"
        Me.grbBrushStyleToolStrip.Size = New System.Drawing.Size(79, 34)
        Me.grbBrushStyleToolStrip.TabIndex = 48
        Me.grbBrushStyleToolStrip.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Location = New System.Drawing.Point(76, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1, 24)
        Me.Panel1.TabIndex = 38
        '
        'tsShadowTool
        '
        Me.tsShadowTool.AutoSize = False
        Me.tsShadowTool.BackColor = System.Drawing.Color.Silver
        Me.tsShadowTool.CanOverflow = False
        Me.tsShadowTool.Dock = System.Windows.Forms.DockStyle.None
        Me.tsShadowTool.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsShadowTool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBrushStyle})
        Me.tsShadowTool.Location = New System.Drawing.Point(2, 7)
        Me.tsShadowTool.Name = "tsShadowTool"
        Me.tsShadowTool.Size = New System.Drawing.Size(75, 25)
        Me.tsShadowTool.TabIndex = 36
        '
        'tsbBrushStyle
        '
        Me.tsbBrushStyle.AutoSize = False
        Me.tsbBrushStyle.DropDownButtonWidth = 12
        Me.tsbBrushStyle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiRoundBrush, Me.tsmiSquareBrush})
        Me.tsbBrushStyle.Image = CType(resources.GetObject("tsbBrushStyle.Image"), System.Drawing.Image)
        Me.tsbBrushStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBrushStyle.Name = "tsbBrushStyle"
        Me.tsbBrushStyle.Size = New System.Drawing.Size(72, 18)
        Me.tsbBrushStyle.Text = "Round"
        Me.tsbBrushStyle.ToolTipText = "Shadow"
        '
        'tsmiRoundBrush
        '
        Me.tsmiRoundBrush.Checked = True
        Me.tsmiRoundBrush.CheckOnClick = True
        Me.tsmiRoundBrush.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiRoundBrush.Image = CType(resources.GetObject("tsmiRoundBrush.Image"), System.Drawing.Image)
        Me.tsmiRoundBrush.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiRoundBrush.Name = "tsmiRoundBrush"
        Me.tsmiRoundBrush.Size = New System.Drawing.Size(112, 26)
        Me.tsmiRoundBrush.Text = "Round"
        '
        'tsmiSquareBrush
        '
        Me.tsmiSquareBrush.CheckOnClick = True
        Me.tsmiSquareBrush.Image = CType(resources.GetObject("tsmiSquareBrush.Image"), System.Drawing.Image)
        Me.tsmiSquareBrush.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmiSquareBrush.Name = "tsmiSquareBrush"
        Me.tsmiSquareBrush.Size = New System.Drawing.Size(112, 26)
        Me.tsmiSquareBrush.Text = "Square"
        '
        'PaintToolForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(689, 51)
        Me.Controls.Add(Me.grbBrushStyle)
        Me.Controls.Add(Me.grbFeathering)
        Me.Controls.Add(Me.grbOKCancel)
        Me.Controls.Add(Me.grbUndoDeleteAll)
        Me.Controls.Add(Me.grbBrushColor)
        Me.Controls.Add(Me.grbBrushSize)
        Me.Controls.Add(Me.gbMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PaintToolForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Paint Toolbar"
        Me.gbMode.ResumeLayout(False)
        Me.pnlDrawMode.ResumeLayout(False)
        Me.grbBrushSize.ResumeLayout(False)
        Me.grbBrushSize.PerformLayout()
        CType(Me.trbBrushSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBrushColor.ResumeLayout(False)
        CType(Me.pbColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbUndoDeleteAll.ResumeLayout(False)
        Me.grbOKCancel.ResumeLayout(False)
        Me.grbFeathering.ResumeLayout(False)
        Me.grbFeathering.PerformLayout()
        CType(Me.trbFeathering, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBrushStyle.ResumeLayout(False)
        Me.grbBrushStyleToolStrip.ResumeLayout(False)
        Me.tsShadowTool.ResumeLayout(False)
        Me.tsShadowTool.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbDelete As System.Windows.Forms.RadioButton
    Friend WithEvents rbPencilPaint As System.Windows.Forms.RadioButton
    Friend WithEvents grbBrushSize As System.Windows.Forms.GroupBox
    Friend WithEvents txtBrushSize As System.Windows.Forms.TextBox
    Friend WithEvents trbBrushSize As System.Windows.Forms.TrackBar
    Friend WithEvents grbBrushColor As System.Windows.Forms.GroupBox
    Friend WithEvents pbColor As System.Windows.Forms.PictureBox
    Friend WithEvents cbColorSelect As System.Windows.Forms.Button
    Friend WithEvents pnlDrawMode As System.Windows.Forms.Panel
    Friend WithEvents grbUndoDeleteAll As System.Windows.Forms.GroupBox
    Friend WithEvents cbUndo As System.Windows.Forms.Button
    Friend WithEvents cbDeleteAll As System.Windows.Forms.Button
    Friend WithEvents grbOKCancel As System.Windows.Forms.GroupBox
    Friend WithEvents cbOK As System.Windows.Forms.Button
    Friend WithEvents cbCancel As System.Windows.Forms.Button
    Friend WithEvents rbBrushPaint As System.Windows.Forms.RadioButton
    Friend WithEvents grbFeathering As System.Windows.Forms.GroupBox
    Friend WithEvents txtFeathering As System.Windows.Forms.TextBox
    Friend WithEvents trbFeathering As System.Windows.Forms.TrackBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents grbBrushStyle As System.Windows.Forms.GroupBox
    Friend WithEvents grbBrushStyleToolStrip As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsShadowTool As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbBrushStyle As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmiRoundBrush As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSquareBrush As System.Windows.Forms.ToolStripMenuItem

End Class
