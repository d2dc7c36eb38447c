<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Image_EditForm
    Inherits Image_Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Image_EditForm))
        Me.pnlPicture = New System.Windows.Forms.Panel()
        Me.panlProgbar = New System.Windows.Forms.Panel()
        Me.gbPrgressBar = New System.Windows.Forms.GroupBox()
        Me.PrgrssBar = New System.Windows.Forms.ProgressBar()
        Me.gbProgressText = New System.Windows.Forms.GroupBox()
        Me.lblPrgressNum = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pbPictureBckGrnd = New System.Windows.Forms.Panel()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.pbPicture = New System.Windows.Forms.PictureBox()
        Me.grbControls = New System.Windows.Forms.GroupBox()
        Me.grbSelectTools = New System.Windows.Forms.GroupBox()
        Me.ucSelectionIF = New WelmeLix.SelectionIF()
        Me.grbSelectToolStrip = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tsSelectTool = New System.Windows.Forms.ToolStrip()
        Me.tsbSelect = New System.Windows.Forms.ToolStripButton()
        Me.grbZoom = New System.Windows.Forms.GroupBox()
        Me.cpiFullSize = New WelmeLix.ComandPressImage()
        Me.cpiFitSize = New WelmeLix.ComandPressImage()
        Me.grbZoomInOut = New System.Windows.Forms.GroupBox()
        Me.cpisZoomIn = New WelmeLix.ComandPressImageSquare()
        Me.cpisZoomOut = New WelmeLix.ComandPressImageSquare()
        Me.grbOKCancel = New System.Windows.Forms.GroupBox()
        Me.cbOriginal = New System.Windows.Forms.Button()
        Me.cbCancel = New System.Windows.Forms.Button()
        Me.cbOK = New System.Windows.Forms.Button()
        Me.pnlContolTools = New System.Windows.Forms.Panel()
        Me.pnlPicture.SuspendLayout()
        Me.panlProgbar.SuspendLayout()
        Me.gbPrgressBar.SuspendLayout()
        Me.gbProgressText.SuspendLayout()
        Me.pbPictureBckGrnd.SuspendLayout()
        CType(Me.pbPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbControls.SuspendLayout()
        Me.grbSelectTools.SuspendLayout()
        Me.grbSelectToolStrip.SuspendLayout()
        Me.tsSelectTool.SuspendLayout()
        Me.grbZoom.SuspendLayout()
        Me.grbZoomInOut.SuspendLayout()
        Me.grbOKCancel.SuspendLayout()
        Me.pnlContolTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPicture
        '
        Me.pnlPicture.BackColor = System.Drawing.Color.DimGray
        Me.pnlPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPicture.Controls.Add(Me.panlProgbar)
        Me.pnlPicture.Controls.Add(Me.pbPictureBckGrnd)
        Me.pnlPicture.Location = New System.Drawing.Point(5, 40)
        Me.pnlPicture.Name = "pnlPicture"
        Me.pnlPicture.Size = New System.Drawing.Size(650, 650)
        Me.pnlPicture.TabIndex = 10
        '
        'panlProgbar
        '
        Me.panlProgbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panlProgbar.BackColor = System.Drawing.Color.LightSlateGray
        Me.panlProgbar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panlProgbar.Controls.Add(Me.gbPrgressBar)
        Me.panlProgbar.Controls.Add(Me.gbProgressText)
        Me.panlProgbar.Location = New System.Drawing.Point(8, 560)
        Me.panlProgbar.Name = "panlProgbar"
        Me.panlProgbar.Size = New System.Drawing.Size(632, 88)
        Me.panlProgbar.TabIndex = 23
        Me.panlProgbar.Visible = False
        '
        'gbPrgressBar
        '
        Me.gbPrgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPrgressBar.Controls.Add(Me.PrgrssBar)
        Me.gbPrgressBar.Location = New System.Drawing.Point(3, 32)
        Me.gbPrgressBar.Name = "gbPrgressBar"
        Me.gbPrgressBar.Size = New System.Drawing.Size(624, 48)
        Me.gbPrgressBar.TabIndex = 22
        Me.gbPrgressBar.TabStop = False
        '
        'PrgrssBar
        '
        Me.PrgrssBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrgrssBar.Location = New System.Drawing.Point(7, 11)
        Me.PrgrssBar.Name = "PrgrssBar"
        Me.PrgrssBar.Size = New System.Drawing.Size(610, 32)
        Me.PrgrssBar.Step = 1
        Me.PrgrssBar.TabIndex = 18
        '
        'gbProgressText
        '
        Me.gbProgressText.Controls.Add(Me.lblPrgressNum)
        Me.gbProgressText.Controls.Add(Me.lblProgress)
        Me.gbProgressText.Location = New System.Drawing.Point(159, -1)
        Me.gbProgressText.Name = "gbProgressText"
        Me.gbProgressText.Size = New System.Drawing.Size(313, 33)
        Me.gbProgressText.TabIndex = 21
        Me.gbProgressText.TabStop = False
        '
        'lblPrgressNum
        '
        Me.lblPrgressNum.BackColor = System.Drawing.Color.Transparent
        Me.lblPrgressNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblPrgressNum.ForeColor = System.Drawing.Color.Navy
        Me.lblPrgressNum.Location = New System.Drawing.Point(232, 10)
        Me.lblPrgressNum.Name = "lblPrgressNum"
        Me.lblPrgressNum.Size = New System.Drawing.Size(72, 15)
        Me.lblPrgressNum.TabIndex = 20
        Me.lblPrgressNum.Text = "0 %"
        Me.lblPrgressNum.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblProgress
        '
        Me.lblProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblProgress.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.lblProgress.Location = New System.Drawing.Point(2, 10)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(208, 16)
        Me.lblProgress.TabIndex = 19
        Me.lblProgress.Text = "In Process. Please, wait..."
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbPictureBckGrnd
        '
        Me.pbPictureBckGrnd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbPictureBckGrnd.AutoScroll = True
        Me.pbPictureBckGrnd.BackColor = System.Drawing.Color.Gray
        Me.pbPictureBckGrnd.Controls.Add(Me.lblLoading)
        Me.pbPictureBckGrnd.Controls.Add(Me.pbPicture)
        Me.pbPictureBckGrnd.Location = New System.Drawing.Point(9, 9)
        Me.pbPictureBckGrnd.Name = "pbPictureBckGrnd"
        Me.pbPictureBckGrnd.Size = New System.Drawing.Size(630, 630)
        Me.pbPictureBckGrnd.TabIndex = 10
        '
        'lblLoading
        '
        Me.lblLoading.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblLoading.ForeColor = System.Drawing.Color.Blue
        Me.lblLoading.Location = New System.Drawing.Point(177, 295)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(277, 40)
        Me.lblLoading.TabIndex = 18
        Me.lblLoading.Text = "Loading Image ..."
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblLoading.Visible = False
        '
        'pbPicture
        '
        Me.pbPicture.BackColor = System.Drawing.Color.White
        Me.pbPicture.BackgroundImage = CType(resources.GetObject("pbPicture.BackgroundImage"), System.Drawing.Image)
        Me.pbPicture.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbPicture.Location = New System.Drawing.Point(33, 36)
        Me.pbPicture.Name = "pbPicture"
        Me.pbPicture.Size = New System.Drawing.Size(582, 576)
        Me.pbPicture.TabIndex = 11
        Me.pbPicture.TabStop = False
        Me.pbPicture.Visible = False
        '
        'grbControls
        '
        Me.grbControls.Controls.Add(Me.grbSelectTools)
        Me.grbControls.Controls.Add(Me.grbSelectToolStrip)
        Me.grbControls.Controls.Add(Me.grbZoom)
        Me.grbControls.Controls.Add(Me.grbOKCancel)
        Me.grbControls.Location = New System.Drawing.Point(2, 6)
        Me.grbControls.Name = "grbControls"
        Me.grbControls.Size = New System.Drawing.Size(265, 665)
        Me.grbControls.TabIndex = 11
        Me.grbControls.TabStop = False
        '
        'grbSelectTools
        '
        Me.grbSelectTools.Controls.Add(Me.ucSelectionIF)
        Me.grbSelectTools.Location = New System.Drawing.Point(0, 50)
        Me.grbSelectTools.Name = "grbSelectTools"
        Me.grbSelectTools.Size = New System.Drawing.Size(265, 421)
        Me.grbSelectTools.TabIndex = 49
        Me.grbSelectTools.TabStop = False
        Me.grbSelectTools.Visible = False
        '
        'ucSelectionIF
        '
        Me.ucSelectionIF.BackColor = System.Drawing.Color.SlateGray
        Me.ucSelectionIF.Location = New System.Drawing.Point(5, 55)
        Me.ucSelectionIF.Name = "ucSelectionIF"
        Me.ucSelectionIF.Size = New System.Drawing.Size(255, 407)
        Me.ucSelectionIF.TabIndex = 0
        '
        'grbSelectToolStrip
        '
        Me.grbSelectToolStrip.Controls.Add(Me.Panel2)
        Me.grbSelectToolStrip.Controls.Add(Me.tsSelectTool)
        Me.grbSelectToolStrip.Location = New System.Drawing.Point(219, 535)
        Me.grbSelectToolStrip.Name = "grbSelectToolStrip"
        Me.grbSelectToolStrip.Size = New System.Drawing.Size(38, 92)
        Me.grbSelectToolStrip.TabIndex = 48
        Me.grbSelectToolStrip.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Location = New System.Drawing.Point(35, 7)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 80)
        Me.Panel2.TabIndex = 38
        '
        'tsSelectTool
        '
        Me.tsSelectTool.AutoSize = False
        Me.tsSelectTool.BackColor = System.Drawing.Color.Silver
        Me.tsSelectTool.CanOverflow = False
        Me.tsSelectTool.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSelectTool.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSelectTool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSelect})
        Me.tsSelectTool.Location = New System.Drawing.Point(1, 7)
        Me.tsSelectTool.Name = "tsSelectTool"
        Me.tsSelectTool.Size = New System.Drawing.Size(35, 82)
        Me.tsSelectTool.TabIndex = 36
        '
        'tsbSelect
        '
        Me.tsbSelect.AutoSize = False
        Me.tsbSelect.BackColor = System.Drawing.Color.SlateGray
        Me.tsbSelect.CheckOnClick = True
        Me.tsbSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSelect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbSelect.ForeColor = System.Drawing.Color.Navy
        Me.tsbSelect.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelect.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.tsbSelect.Name = "tsbSelect"
        Me.tsbSelect.Size = New System.Drawing.Size(25, 70)
        Me.tsbSelect.Text = "Selection"
        Me.tsbSelect.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        Me.tsbSelect.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.tsbSelect.ToolTipText = "Selection Tools"
        '
        'grbZoom
        '
        Me.grbZoom.Controls.Add(Me.cpiFullSize)
        Me.grbZoom.Controls.Add(Me.cpiFitSize)
        Me.grbZoom.Controls.Add(Me.grbZoomInOut)
        Me.grbZoom.ForeColor = System.Drawing.Color.Navy
        Me.grbZoom.Location = New System.Drawing.Point(6, 535)
        Me.grbZoom.Name = "grbZoom"
        Me.grbZoom.Size = New System.Drawing.Size(210, 92)
        Me.grbZoom.TabIndex = 11
        Me.grbZoom.TabStop = False
        Me.grbZoom.Text = "Zoom"
        '
        'cpiFullSize
        '
        Me.cpiFullSize.BackColor = System.Drawing.Color.SlateGray
        Me.cpiFullSize.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiFullSize.Caption = "Full Size"
        Me.cpiFullSize.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiFullSize.CaptionFont = Nothing
        Me.cpiFullSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiFullSize.Image = CType(resources.GetObject("cpiFullSize.Image"), System.Drawing.Image)
        Me.cpiFullSize.Location = New System.Drawing.Point(92, 46)
        Me.cpiFullSize.Name = "cpiFullSize"
        Me.cpiFullSize.Size = New System.Drawing.Size(115, 43)
        Me.cpiFullSize.TabIndex = 7
        Me.cpiFullSize.ToolTipCaption = ""
        '
        'cpiFitSize
        '
        Me.cpiFitSize.BackColor = System.Drawing.Color.SlateGray
        Me.cpiFitSize.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiFitSize.Caption = "Fit Size"
        Me.cpiFitSize.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiFitSize.CaptionFont = Nothing
        Me.cpiFitSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiFitSize.Image = CType(resources.GetObject("cpiFitSize.Image"), System.Drawing.Image)
        Me.cpiFitSize.Location = New System.Drawing.Point(92, 9)
        Me.cpiFitSize.Name = "cpiFitSize"
        Me.cpiFitSize.Size = New System.Drawing.Size(115, 43)
        Me.cpiFitSize.TabIndex = 6
        Me.cpiFitSize.ToolTipCaption = ""
        '
        'grbZoomInOut
        '
        Me.grbZoomInOut.Controls.Add(Me.cpisZoomIn)
        Me.grbZoomInOut.Controls.Add(Me.cpisZoomOut)
        Me.grbZoomInOut.Location = New System.Drawing.Point(6, 18)
        Me.grbZoomInOut.Name = "grbZoomInOut"
        Me.grbZoomInOut.Size = New System.Drawing.Size(84, 65)
        Me.grbZoomInOut.TabIndex = 5
        Me.grbZoomInOut.TabStop = False
        Me.grbZoomInOut.Text = "In / Out"
        '
        'cpisZoomIn
        '
        Me.cpisZoomIn.BackColor = System.Drawing.Color.SlateGray
        Me.cpisZoomIn.BackGroundColor = System.Drawing.SystemColors.Control
        Me.cpisZoomIn.Caption = ""
        Me.cpisZoomIn.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpisZoomIn.CaptionFont = Nothing
        Me.cpisZoomIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpisZoomIn.Image = CType(resources.GetObject("cpisZoomIn.Image"), System.Drawing.Image)
        Me.cpisZoomIn.Location = New System.Drawing.Point(6, 20)
        Me.cpisZoomIn.Name = "cpisZoomIn"
        Me.cpisZoomIn.Size = New System.Drawing.Size(35, 35)
        Me.cpisZoomIn.TabIndex = 0
        '
        'cpisZoomOut
        '
        Me.cpisZoomOut.BackColor = System.Drawing.Color.SlateGray
        Me.cpisZoomOut.BackGroundColor = System.Drawing.SystemColors.Control
        Me.cpisZoomOut.Caption = ""
        Me.cpisZoomOut.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpisZoomOut.CaptionFont = Nothing
        Me.cpisZoomOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpisZoomOut.Image = CType(resources.GetObject("cpisZoomOut.Image"), System.Drawing.Image)
        Me.cpisZoomOut.Location = New System.Drawing.Point(43, 20)
        Me.cpisZoomOut.Name = "cpisZoomOut"
        Me.cpisZoomOut.Size = New System.Drawing.Size(35, 35)
        Me.cpisZoomOut.TabIndex = 1
        '
        'grbOKCancel
        '
        Me.grbOKCancel.Controls.Add(Me.cbOriginal)
        Me.grbOKCancel.Controls.Add(Me.cbCancel)
        Me.grbOKCancel.Controls.Add(Me.cbOK)
        Me.grbOKCancel.Location = New System.Drawing.Point(6, 624)
        Me.grbOKCancel.Name = "grbOKCancel"
        Me.grbOKCancel.Size = New System.Drawing.Size(255, 36)
        Me.grbOKCancel.TabIndex = 12
        Me.grbOKCancel.TabStop = False
        '
        'cbOriginal
        '
        Me.cbOriginal.BackColor = System.Drawing.Color.Silver
        Me.cbOriginal.Location = New System.Drawing.Point(169, 9)
        Me.cbOriginal.Name = "cbOriginal"
        Me.cbOriginal.Size = New System.Drawing.Size(80, 24)
        Me.cbOriginal.TabIndex = 2
        Me.cbOriginal.Text = "Original"
        Me.cbOriginal.UseVisualStyleBackColor = False
        '
        'cbCancel
        '
        Me.cbCancel.BackColor = System.Drawing.Color.Silver
        Me.cbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cbCancel.Location = New System.Drawing.Point(87, 9)
        Me.cbCancel.Name = "cbCancel"
        Me.cbCancel.Size = New System.Drawing.Size(80, 24)
        Me.cbCancel.TabIndex = 1
        Me.cbCancel.Text = "Cancel"
        Me.cbCancel.UseVisualStyleBackColor = False
        '
        'cbOK
        '
        Me.cbOK.BackColor = System.Drawing.Color.Silver
        Me.cbOK.Location = New System.Drawing.Point(5, 9)
        Me.cbOK.Name = "cbOK"
        Me.cbOK.Size = New System.Drawing.Size(80, 24)
        Me.cbOK.TabIndex = 0
        Me.cbOK.Text = "OK"
        Me.cbOK.UseVisualStyleBackColor = False
        '
        'pnlContolTools
        '
        Me.pnlContolTools.AutoScroll = True
        Me.pnlContolTools.BackColor = System.Drawing.Color.SlateGray
        Me.pnlContolTools.Controls.Add(Me.grbControls)
        Me.pnlContolTools.Location = New System.Drawing.Point(661, 28)
        Me.pnlContolTools.Name = "pnlContolTools"
        Me.pnlContolTools.Size = New System.Drawing.Size(289, 678)
        Me.pnlContolTools.TabIndex = 14
        '
        'Image_EditForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = False
        Me.ClientSize = New System.Drawing.Size(955, 706)
        Me.Controls.Add(Me.pnlContolTools)
        Me.Controls.Add(Me.pnlPicture)
        Me.Name = "Image_EditForm"
        Me.Text = "Image_EditForm"
        Me.Controls.SetChildIndex(Me.pnlPicture, 0)
        Me.Controls.SetChildIndex(Me.pnlContolTools, 0)
        Me.pnlPicture.ResumeLayout(False)
        Me.panlProgbar.ResumeLayout(False)
        Me.gbPrgressBar.ResumeLayout(False)
        Me.gbProgressText.ResumeLayout(False)
        Me.pbPictureBckGrnd.ResumeLayout(False)
        CType(Me.pbPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbControls.ResumeLayout(False)
        Me.grbSelectTools.ResumeLayout(False)
        Me.grbSelectToolStrip.ResumeLayout(False)
        Me.tsSelectTool.ResumeLayout(False)
        Me.tsSelectTool.PerformLayout()
        Me.grbZoom.ResumeLayout(False)
        Me.grbZoomInOut.ResumeLayout(False)
        Me.grbOKCancel.ResumeLayout(False)
        Me.pnlContolTools.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents panlProgbar As Panel
    Friend WithEvents gbPrgressBar As GroupBox
    Friend WithEvents PrgrssBar As ProgressBar
    Friend WithEvents gbProgressText As GroupBox
    Friend WithEvents lblPrgressNum As Label
    Friend WithEvents lblProgress As Label
    Friend WithEvents pbPictureBckGrnd As Panel
    Friend WithEvents grbZoom As GroupBox
    Friend WithEvents cpiFullSize As ComandPressImage
    Friend WithEvents cpiFitSize As ComandPressImage
    Friend WithEvents grbZoomInOut As GroupBox
    Friend WithEvents cpisZoomIn As ComandPressImageSquare
    Friend WithEvents cpisZoomOut As ComandPressImageSquare
    Friend WithEvents grbOKCancel As GroupBox
    Friend WithEvents cbCancel As Button
    Friend WithEvents cbOK As Button
    Protected WithEvents grbControls As GroupBox
    Protected WithEvents pnlPicture As Panel
    Protected WithEvents lblLoading As Label
    Protected WithEvents pbPicture As PictureBox
    Friend WithEvents cbOriginal As Button
    Friend WithEvents pnlContolTools As Panel
    Friend WithEvents grbSelectToolStrip As GroupBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents tsSelectTool As ToolStrip
    Friend WithEvents tsbSelect As ToolStripButton
    Friend WithEvents grbSelectTools As GroupBox
    Friend WithEvents ucSelectionIF As SelectionIF
End Class
