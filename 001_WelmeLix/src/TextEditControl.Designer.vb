Imports System.Windows.Forms

Partial Class TextEditControl
    Inherits System.Windows.Forms.UserControl

    'UserControl ovescrive il metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents cbxFont As WelmeLix.ctlFontsCombo
    Friend WithEvents myColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents gpbFont As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents grbToolStrip As GroupBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents tsTextTool As ToolStrip
    Friend WithEvents tsbBold As ToolStripButton
    Friend WithEvents tsbItalic As ToolStripButton
    Friend WithEvents tsbUnderline As ToolStripButton
    Friend WithEvents tsbColorSelect As ToolStripButton
    Friend WithEvents tsbSampleColor As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsbLTR As ToolStripButton
    Friend WithEvents tsbRTL As ToolStripButton
    Friend WithEvents toolStripSeparator As ToolStripSeparator
    Friend WithEvents tsbAlignLeft As ToolStripButton
    Friend WithEvents tsbAlignCenter As ToolStripButton
    Friend WithEvents tsbAlignRight As ToolStripButton
    Friend WithEvents Timer1 As Timer
    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextEditControl))
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.myColorDialog = New System.Windows.Forms.ColorDialog()
        Me.gpbFont = New System.Windows.Forms.GroupBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbToolStrip = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tsTextTool = New System.Windows.Forms.ToolStrip()
        Me.tsbBold = New System.Windows.Forms.ToolStripButton()
        Me.tsbItalic = New System.Windows.Forms.ToolStripButton()
        Me.tsbUnderline = New System.Windows.Forms.ToolStripButton()
        Me.tsbColorSelect = New System.Windows.Forms.ToolStripButton()
        Me.tsbSampleColor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbLTR = New System.Windows.Forms.ToolStripButton()
        Me.tsbRTL = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAlignLeft = New System.Windows.Forms.ToolStripButton()
        Me.tsbAlignCenter = New System.Windows.Forms.ToolStripButton()
        Me.tsbAlignRight = New System.Windows.Forms.ToolStripButton()
        Me.cbxFont = New WelmeLix.ctlFontsCombo()
        Me.gpbFont.SuspendLayout()
        Me.grbToolStrip.SuspendLayout()
        Me.tsTextTool.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtText
        '
        Me.txtText.AcceptsReturn = True
        Me.txtText.AcceptsTab = True
        Me.txtText.Location = New System.Drawing.Point(0, 32)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtText.Size = New System.Drawing.Size(257, 102)
        Me.txtText.TabIndex = 24
        Me.txtText.Text = "Type Your Text Here"
        '
        'gpbFont
        '
        Me.gpbFont.Controls.Add(Me.cbxFont)
        Me.gpbFont.Location = New System.Drawing.Point(0, -5)
        Me.gpbFont.Name = "gpbFont"
        Me.gpbFont.Size = New System.Drawing.Size(59, 34)
        Me.gpbFont.TabIndex = 31
        Me.gpbFont.TabStop = False
        '
        'grbToolStrip
        '
        Me.grbToolStrip.Controls.Add(Me.Panel2)
        Me.grbToolStrip.Controls.Add(Me.tsTextTool)
        Me.grbToolStrip.Location = New System.Drawing.Point(59, -5)
        Me.grbToolStrip.Name = "grbToolStrip"
        Me.grbToolStrip.Size = New System.Drawing.Size(201, 34)
        Me.grbToolStrip.TabIndex = 44
        Me.grbToolStrip.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Location = New System.Drawing.Point(198, 7)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 24)
        Me.Panel2.TabIndex = 38
        '
        'tsTextTool
        '
        Me.tsTextTool.AutoSize = False
        Me.tsTextTool.BackColor = System.Drawing.Color.Silver
        Me.tsTextTool.CanOverflow = False
        Me.tsTextTool.Dock = System.Windows.Forms.DockStyle.None
        Me.tsTextTool.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTextTool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBold, Me.tsbItalic, Me.tsbUnderline, Me.tsbSampleColor, Me.tsbColorSelect, Me.ToolStripSeparator2, Me.tsbLTR, Me.tsbRTL, Me.toolStripSeparator, Me.tsbAlignLeft, Me.tsbAlignCenter, Me.tsbAlignRight})
        Me.tsTextTool.Location = New System.Drawing.Point(1, 7)
        Me.tsTextTool.Name = "tsTextTool"
        Me.tsTextTool.Size = New System.Drawing.Size(198, 25)
        Me.tsTextTool.TabIndex = 36
        '
        'tsbBold
        '
        Me.tsbBold.AutoSize = False
        Me.tsbBold.CheckOnClick = True
        Me.tsbBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBold.Font = New System.Drawing.Font("Rod", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbBold.Image = CType(resources.GetObject("tsbBold.Image"), System.Drawing.Image)
        Me.tsbBold.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBold.Name = "tsbBold"
        Me.tsbBold.Size = New System.Drawing.Size(18, 18)
        Me.tsbBold.Text = "B"
        Me.tsbBold.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tsbBold.ToolTipText = "Bold"
        '
        'tsbItalic
        '
        Me.tsbItalic.AutoSize = False
        Me.tsbItalic.CheckOnClick = True
        Me.tsbItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbItalic.Font = New System.Drawing.Font("Rod", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.tsbItalic.Image = CType(resources.GetObject("tsbItalic.Image"), System.Drawing.Image)
        Me.tsbItalic.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbItalic.Name = "tsbItalic"
        Me.tsbItalic.Size = New System.Drawing.Size(18, 18)
        Me.tsbItalic.Text = "I"
        Me.tsbItalic.ToolTipText = "Italic"
        '
        'tsbUnderline
        '
        Me.tsbUnderline.AutoSize = False
        Me.tsbUnderline.CheckOnClick = True
        Me.tsbUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUnderline.Image = CType(resources.GetObject("tsbUnderline.Image"), System.Drawing.Image)
        Me.tsbUnderline.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUnderline.Name = "tsbUnderline"
        Me.tsbUnderline.Size = New System.Drawing.Size(18, 18)
        Me.tsbUnderline.Text = "ToolStripButton9"
        Me.tsbUnderline.ToolTipText = "Underline"
        '
        'tsbColorSelect
        '
        Me.tsbColorSelect.AutoSize = False
        Me.tsbColorSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbColorSelect.Image = CType(resources.GetObject("tsbColorSelect.Image"), System.Drawing.Image)
        Me.tsbColorSelect.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbColorSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbColorSelect.Name = "tsbColorSelect"
        Me.tsbColorSelect.Size = New System.Drawing.Size(18, 18)
        Me.tsbColorSelect.Text = "ToolStripButton9"
        Me.tsbColorSelect.ToolTipText = "Select Font Color"
        '
        'tsbSampleColor
        '
        Me.tsbSampleColor.AutoSize = False
        Me.tsbSampleColor.CheckOnClick = True
        Me.tsbSampleColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSampleColor.Image = CType(resources.GetObject("tsbSampleColor.Image"), System.Drawing.Image)
        Me.tsbSampleColor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSampleColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSampleColor.Name = "tsbSampleColor"
        Me.tsbSampleColor.Size = New System.Drawing.Size(18, 18)
        Me.tsbSampleColor.ToolTipText = "Sample Font Color"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLTR
        '
        Me.tsbLTR.AutoSize = False
        Me.tsbLTR.Checked = True
        Me.tsbLTR.CheckOnClick = True
        Me.tsbLTR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbLTR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLTR.Image = CType(resources.GetObject("tsbLTR.Image"), System.Drawing.Image)
        Me.tsbLTR.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLTR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLTR.Name = "tsbLTR"
        Me.tsbLTR.Size = New System.Drawing.Size(19, 20)
        Me.tsbLTR.ToolTipText = "Left to Right"
        '
        'tsbRTL
        '
        Me.tsbRTL.AutoSize = False
        Me.tsbRTL.CheckOnClick = True
        Me.tsbRTL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRTL.Image = CType(resources.GetObject("tsbRTL.Image"), System.Drawing.Image)
        Me.tsbRTL.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRTL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRTL.Name = "tsbRTL"
        Me.tsbRTL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsbRTL.Size = New System.Drawing.Size(19, 20)
        Me.tsbRTL.ToolTipText = "Right to Left"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.AutoSize = False
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'tsbAlignLeft
        '
        Me.tsbAlignLeft.AutoSize = False
        Me.tsbAlignLeft.Checked = True
        Me.tsbAlignLeft.CheckOnClick = True
        Me.tsbAlignLeft.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAlignLeft.Image = CType(resources.GetObject("tsbAlignLeft.Image"), System.Drawing.Image)
        Me.tsbAlignLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAlignLeft.Name = "tsbAlignLeft"
        Me.tsbAlignLeft.Size = New System.Drawing.Size(19, 20)
        Me.tsbAlignLeft.ToolTipText = "Align Lefts"
        '
        'tsbAlignCenter
        '
        Me.tsbAlignCenter.AutoSize = False
        Me.tsbAlignCenter.CheckOnClick = True
        Me.tsbAlignCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAlignCenter.Image = CType(resources.GetObject("tsbAlignCenter.Image"), System.Drawing.Image)
        Me.tsbAlignCenter.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAlignCenter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAlignCenter.Name = "tsbAlignCenter"
        Me.tsbAlignCenter.Size = New System.Drawing.Size(19, 20)
        Me.tsbAlignCenter.ToolTipText = "Align Centers"
        '
        'tsbAlignRight
        '
        Me.tsbAlignRight.AutoSize = False
        Me.tsbAlignRight.CheckOnClick = True
        Me.tsbAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAlignRight.Image = CType(resources.GetObject("tsbAlignRight.Image"), System.Drawing.Image)
        Me.tsbAlignRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAlignRight.Name = "tsbAlignRight"
        Me.tsbAlignRight.Size = New System.Drawing.Size(19, 20)
        Me.tsbAlignRight.ToolTipText = "Align Rights"
        '
        'cbxFont
        '
        Me.cbxFont.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cbxFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFont.DropDownWidth = 300
        Me.cbxFont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxFont.Location = New System.Drawing.Point(2, 9)
        Me.cbxFont.MaxDropDownItems = 14
        Me.cbxFont.Name = "cbxFont"
        Me.cbxFont.Size = New System.Drawing.Size(55, 21)
        Me.cbxFont.TabIndex = 19
        '
        'TextEditControl
        '
        Me.Controls.Add(Me.grbToolStrip)
        Me.Controls.Add(Me.gpbFont)
        Me.Controls.Add(Me.txtText)
        Me.Name = "TextEditControl"
        Me.Size = New System.Drawing.Size(260, 139)
        Me.gpbFont.ResumeLayout(False)
        Me.grbToolStrip.ResumeLayout(False)
        Me.tsTextTool.ResumeLayout(False)
        Me.tsTextTool.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
