Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Imports RotateFlipType = System.Drawing.RotateFlipType
Imports Color = System.Drawing.Color

Imports System.IO

Partial Public Class ImageSplitForm
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	'Required by the Windows Form Designer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageSplitForm))
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.grbOKCancel = New System.Windows.Forms.GroupBox()
		Me.cbCancel = New System.Windows.Forms.Button()
		Me.cbOK = New System.Windows.Forms.Button()
		Me.grbZoom = New System.Windows.Forms.GroupBox()
		Me.cpiFullSize = New WelmeLix.ComandPressImage()
		Me.cpiFitSize = New WelmeLix.ComandPressImage()
		Me.grbZoomInOut = New System.Windows.Forms.GroupBox()
		Me.cpisZoomIn = New WelmeLix.ComandPressImageSquare()
		Me.cpisZoomOut = New WelmeLix.ComandPressImageSquare()
		Me.grbDoSplit = New System.Windows.Forms.GroupBox()
		Me.cpiUnDo = New WelmeLix.ComandPressImage()
		Me.cpiDoSplit = New WelmeLix.ComandPressImage()
		Me.grbSetTemplates = New System.Windows.Forms.GroupBox()
		Me.cpiJoined = New WelmeLix.ComandPressImage()
		Me.cpiSpaced = New WelmeLix.ComandPressImage()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.panlProgbar = New System.Windows.Forms.Panel()
		Me.gbProgressText = New System.Windows.Forms.GroupBox()
		Me.lblPrgressNum = New System.Windows.Forms.Label()
		Me.lblProgress = New System.Windows.Forms.Label()
		Me.gbPrgressBar = New System.Windows.Forms.GroupBox()
		Me.PrgrssBar = New System.Windows.Forms.ProgressBar()
		Me.pbPictureBckGrnd = New System.Windows.Forms.Panel()
		Me.lblLoading = New System.Windows.Forms.Label()
		Me.pbShapeMask = New System.Windows.Forms.PictureBox()
		Me.pbPicture = New System.Windows.Forms.PictureBox()
		Me.pbTransparentBckGrd = New System.Windows.Forms.PictureBox()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ContextMenuSplitFrm = New System.Windows.Forms.ContextMenu()
		Me.mnuSplitFrmReset = New System.Windows.Forms.MenuItem()
		Me.mnuAllSplitReset = New System.Windows.Forms.MenuItem()
		Me.GroupBox1.SuspendLayout()
		Me.grbOKCancel.SuspendLayout()
		Me.grbZoom.SuspendLayout()
		Me.grbZoomInOut.SuspendLayout()
		Me.grbDoSplit.SuspendLayout()
		Me.grbSetTemplates.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.panlProgbar.SuspendLayout()
		Me.gbProgressText.SuspendLayout()
		Me.gbPrgressBar.SuspendLayout()
		Me.pbPictureBckGrnd.SuspendLayout()
		CType(Me.pbShapeMask, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbPicture, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbTransparentBckGrd, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.grbOKCancel)
		Me.GroupBox1.Controls.Add(Me.grbZoom)
		Me.GroupBox1.Controls.Add(Me.grbDoSplit)
		Me.GroupBox1.Controls.Add(Me.grbSetTemplates)
		Me.GroupBox1.Location = New System.Drawing.Point(663, 0)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(136, 656)
		Me.GroupBox1.TabIndex = 5
		Me.GroupBox1.TabStop = False
		'
		'grbOKCancel
		'
		Me.grbOKCancel.Controls.Add(Me.cbCancel)
		Me.grbOKCancel.Controls.Add(Me.cbOK)
		Me.grbOKCancel.Location = New System.Drawing.Point(8, 536)
		Me.grbOKCancel.Name = "grbOKCancel"
		Me.grbOKCancel.Size = New System.Drawing.Size(120, 96)
		Me.grbOKCancel.TabIndex = 8
		Me.grbOKCancel.TabStop = False
		'
		'cbCancel
		'
		Me.cbCancel.BackColor = System.Drawing.Color.Silver
		Me.cbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cbCancel.Location = New System.Drawing.Point(20, 56)
		Me.cbCancel.Name = "cbCancel"
		Me.cbCancel.Size = New System.Drawing.Size(80, 24)
		Me.cbCancel.TabIndex = 1
		Me.cbCancel.Text = "Cancel"
		Me.cbCancel.UseVisualStyleBackColor = False
		'
		'cbOK
		'
		Me.cbOK.BackColor = System.Drawing.Color.Silver
		Me.cbOK.Location = New System.Drawing.Point(20, 24)
		Me.cbOK.Name = "cbOK"
		Me.cbOK.Size = New System.Drawing.Size(80, 24)
		Me.cbOK.TabIndex = 0
		Me.cbOK.Text = "OK"
		Me.cbOK.UseVisualStyleBackColor = False
		'
		'grbZoom
		'
		Me.grbZoom.Controls.Add(Me.cpiFullSize)
		Me.grbZoom.Controls.Add(Me.cpiFitSize)
		Me.grbZoom.Controls.Add(Me.grbZoomInOut)
		Me.grbZoom.ForeColor = System.Drawing.Color.Navy
		Me.grbZoom.Location = New System.Drawing.Point(8, 336)
		Me.grbZoom.Name = "grbZoom"
		Me.grbZoom.Size = New System.Drawing.Size(120, 176)
		Me.grbZoom.TabIndex = 7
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
		Me.cpiFullSize.Location = New System.Drawing.Point(3, 122)
		Me.cpiFullSize.Name = "cpiFullSize"
		Me.cpiFullSize.Size = New System.Drawing.Size(115, 48)
		Me.cpiFullSize.TabIndex = 7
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
		Me.cpiFitSize.Location = New System.Drawing.Point(3, 77)
		Me.cpiFitSize.Name = "cpiFitSize"
		Me.cpiFitSize.Size = New System.Drawing.Size(115, 48)
		Me.cpiFitSize.TabIndex = 6
		'
		'grbZoomInOut
		'
		Me.grbZoomInOut.Controls.Add(Me.cpisZoomIn)
		Me.grbZoomInOut.Controls.Add(Me.cpisZoomOut)
		Me.grbZoomInOut.Location = New System.Drawing.Point(5, 19)
		Me.grbZoomInOut.Name = "grbZoomInOut"
		Me.grbZoomInOut.Size = New System.Drawing.Size(110, 56)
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
		Me.cpisZoomIn.Location = New System.Drawing.Point(12, 17)
		Me.cpisZoomIn.Name = "cpisZoomIn"
		Me.cpisZoomIn.Size = New System.Drawing.Size(35, 35)
		Me.cpisZoomIn.TabIndex = 0
		Me.ToolTip1.SetToolTip(Me.cpisZoomIn, "Zoom In")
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
		Me.cpisZoomOut.Location = New System.Drawing.Point(63, 17)
		Me.cpisZoomOut.Name = "cpisZoomOut"
		Me.cpisZoomOut.Size = New System.Drawing.Size(35, 35)
		Me.cpisZoomOut.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.cpisZoomOut, "Zoom Out")
		'
		'grbDoSplit
		'
		Me.grbDoSplit.Controls.Add(Me.cpiUnDo)
		Me.grbDoSplit.Controls.Add(Me.cpiDoSplit)
		Me.grbDoSplit.ForeColor = System.Drawing.Color.Navy
		Me.grbDoSplit.Location = New System.Drawing.Point(8, 184)
		Me.grbDoSplit.Name = "grbDoSplit"
		Me.grbDoSplit.Size = New System.Drawing.Size(120, 125)
		Me.grbDoSplit.TabIndex = 2
		Me.grbDoSplit.TabStop = False
		Me.grbDoSplit.Text = "Do / Undo Split"
		'
		'cpiUnDo
		'
		Me.cpiUnDo.BackColor = System.Drawing.Color.SlateGray
		Me.cpiUnDo.BackGroundColor = System.Drawing.Color.LightGray
		Me.cpiUnDo.Caption = "Reset All"
		Me.cpiUnDo.CaptionColor = System.Drawing.SystemColors.ControlText
		Me.cpiUnDo.CaptionFont = Nothing
		Me.cpiUnDo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.cpiUnDo.Image = CType(resources.GetObject("cpiUnDo.Image"), System.Drawing.Image)
		Me.cpiUnDo.Location = New System.Drawing.Point(3, 69)
		Me.cpiUnDo.Name = "cpiUnDo"
		Me.cpiUnDo.Size = New System.Drawing.Size(115, 48)
		Me.cpiUnDo.TabIndex = 6
		'
		'cpiDoSplit
		'
		Me.cpiDoSplit.BackColor = System.Drawing.Color.SlateGray
		Me.cpiDoSplit.BackGroundColor = System.Drawing.Color.LightGray
		Me.cpiDoSplit.Caption = "Split Preview"
		Me.cpiDoSplit.CaptionColor = System.Drawing.SystemColors.ControlText
		Me.cpiDoSplit.CaptionFont = Nothing
		Me.cpiDoSplit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.cpiDoSplit.Image = CType(resources.GetObject("cpiDoSplit.Image"), System.Drawing.Image)
		Me.cpiDoSplit.Location = New System.Drawing.Point(3, 24)
		Me.cpiDoSplit.Name = "cpiDoSplit"
		Me.cpiDoSplit.Size = New System.Drawing.Size(115, 48)
		Me.cpiDoSplit.TabIndex = 5
		'
		'grbSetTemplates
		'
		Me.grbSetTemplates.Controls.Add(Me.cpiJoined)
		Me.grbSetTemplates.Controls.Add(Me.cpiSpaced)
		Me.grbSetTemplates.ForeColor = System.Drawing.Color.Navy
		Me.grbSetTemplates.Location = New System.Drawing.Point(8, 32)
		Me.grbSetTemplates.Name = "grbSetTemplates"
		Me.grbSetTemplates.Size = New System.Drawing.Size(120, 120)
		Me.grbSetTemplates.TabIndex = 1
		Me.grbSetTemplates.TabStop = False
		Me.grbSetTemplates.Text = "Set Templates"
		'
		'cpiJoined
		'
		Me.cpiJoined.BackColor = System.Drawing.Color.SlateGray
		Me.cpiJoined.BackGroundColor = System.Drawing.Color.LightGray
		Me.cpiJoined.Caption = "Joined"
		Me.cpiJoined.CaptionColor = System.Drawing.SystemColors.ControlText
		Me.cpiJoined.CaptionFont = Nothing
		Me.cpiJoined.Enabled = False
		Me.cpiJoined.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.cpiJoined.Image = CType(resources.GetObject("cpiJoined.Image"), System.Drawing.Image)
		Me.cpiJoined.Location = New System.Drawing.Point(3, 65)
		Me.cpiJoined.Name = "cpiJoined"
		Me.cpiJoined.Size = New System.Drawing.Size(115, 48)
		Me.cpiJoined.TabIndex = 10
		'
		'cpiSpaced
		'
		Me.cpiSpaced.BackColor = System.Drawing.Color.SlateGray
		Me.cpiSpaced.BackGroundColor = System.Drawing.Color.LightGray
		Me.cpiSpaced.Caption = "Spaced"
		Me.cpiSpaced.CaptionColor = System.Drawing.SystemColors.ControlText
		Me.cpiSpaced.CaptionFont = Nothing
		Me.cpiSpaced.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
		Me.cpiSpaced.Image = CType(resources.GetObject("cpiSpaced.Image"), System.Drawing.Image)
		Me.cpiSpaced.Location = New System.Drawing.Point(3, 19)
		Me.cpiSpaced.Name = "cpiSpaced"
		Me.cpiSpaced.Size = New System.Drawing.Size(115, 48)
		Me.cpiSpaced.TabIndex = 9
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.Black
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Panel1.Controls.Add(Me.panlProgbar)
		Me.Panel1.Controls.Add(Me.pbPictureBckGrnd)
		Me.Panel1.Location = New System.Drawing.Point(5, 5)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(650, 650)
		Me.Panel1.TabIndex = 6
		'
		'panlProgbar
		'
		Me.panlProgbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.panlProgbar.BackColor = System.Drawing.Color.LightSlateGray
		Me.panlProgbar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.panlProgbar.Controls.Add(Me.gbProgressText)
		Me.panlProgbar.Controls.Add(Me.gbPrgressBar)
		Me.panlProgbar.Location = New System.Drawing.Point(8, 560)
		Me.panlProgbar.Name = "panlProgbar"
		Me.panlProgbar.Size = New System.Drawing.Size(632, 88)
		Me.panlProgbar.TabIndex = 21
		Me.panlProgbar.Visible = False
		'
		'gbProgressText
		'
		Me.gbProgressText.Controls.Add(Me.lblPrgressNum)
		Me.gbProgressText.Controls.Add(Me.lblProgress)
		Me.gbProgressText.Location = New System.Drawing.Point(159, -1)
		Me.gbProgressText.Name = "gbProgressText"
		Me.gbProgressText.Size = New System.Drawing.Size(313, 33)
		Me.gbProgressText.TabIndex = 24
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
		'gbPrgressBar
		'
		Me.gbPrgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
		'pbPictureBckGrnd
		'
		Me.pbPictureBckGrnd.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
		Me.pbPictureBckGrnd.AutoScroll = True
		Me.pbPictureBckGrnd.BackColor = System.Drawing.SystemColors.AppWorkspace
		Me.pbPictureBckGrnd.Controls.Add(Me.lblLoading)
		Me.pbPictureBckGrnd.Controls.Add(Me.pbShapeMask)
		Me.pbPictureBckGrnd.Controls.Add(Me.pbPicture)
		Me.pbPictureBckGrnd.Controls.Add(Me.pbTransparentBckGrd)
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
		Me.lblLoading.TabIndex = 17
		Me.lblLoading.Text = "Loading Image ..."
		Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'pbShapeMask
		'
		Me.pbShapeMask.BackColor = System.Drawing.Color.Transparent
		Me.pbShapeMask.Location = New System.Drawing.Point(56, 16)
		Me.pbShapeMask.Name = "pbShapeMask"
		Me.pbShapeMask.Size = New System.Drawing.Size(40, 50)
		Me.pbShapeMask.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pbShapeMask.TabIndex = 12
		Me.pbShapeMask.TabStop = False
		Me.pbShapeMask.Visible = False
		'
		'pbPicture
		'
		Me.pbPicture.BackColor = System.Drawing.Color.White
		Me.pbPicture.Cursor = System.Windows.Forms.Cursors.Default
		Me.pbPicture.Location = New System.Drawing.Point(33, 36)
		Me.pbPicture.Name = "pbPicture"
		Me.pbPicture.Size = New System.Drawing.Size(582, 576)
		Me.pbPicture.TabIndex = 11
		Me.pbPicture.TabStop = False
		Me.pbPicture.Visible = False
		'
		'pbTransparentBckGrd
		'
		Me.pbTransparentBckGrd.BackgroundImage = CType(resources.GetObject("pbTransparentBckGrd.BackgroundImage"), System.Drawing.Image)
		Me.pbTransparentBckGrd.Location = New System.Drawing.Point(-8, -16)
		Me.pbTransparentBckGrd.Name = "pbTransparentBckGrd"
		Me.pbTransparentBckGrd.Size = New System.Drawing.Size(56, 50)
		Me.pbTransparentBckGrd.TabIndex = 11
		Me.pbTransparentBckGrd.TabStop = False
		Me.pbTransparentBckGrd.Visible = False
		'
		'ContextMenuSplitFrm
		'
		Me.ContextMenuSplitFrm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSplitFrmReset, Me.mnuAllSplitReset})
		'
		'mnuSplitFrmReset
		'
		Me.mnuSplitFrmReset.Index = 0
		Me.mnuSplitFrmReset.Text = "Reset Frame"
		'
		'mnuAllSplitReset
		'
		Me.mnuAllSplitReset.Index = 1
		Me.mnuAllSplitReset.Text = "Reset All"
		'
		'ImageSplitForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.SlateGray
		Me.CancelButton = Me.cbCancel
		Me.ClientSize = New System.Drawing.Size(806, 659)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.GroupBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.Name = "ImageSplitForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Image Split Functions"
		Me.GroupBox1.ResumeLayout(False)
		Me.grbOKCancel.ResumeLayout(False)
		Me.grbZoom.ResumeLayout(False)
		Me.grbZoomInOut.ResumeLayout(False)
		Me.grbDoSplit.ResumeLayout(False)
		Me.grbSetTemplates.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.panlProgbar.ResumeLayout(False)
		Me.gbProgressText.ResumeLayout(False)
		Me.gbPrgressBar.ResumeLayout(False)
		Me.pbPictureBckGrnd.ResumeLayout(False)
		CType(Me.pbShapeMask, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbPicture, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbTransparentBckGrd, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

#End Region

#Region "Variables declaration"

#End Region

	''' <summary>
	''' Runs the one-time read and display for the image chosen by SetImage. The read must come
	''' first, because LoadImage clones PictureBitMap, which ReadImage fills from mSrcPath.
	''' </summary>
	Private Sub ImageSplitForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		' Each flag is set before its step, so an Activated event raised during DoEvents does not
		' repeat the read or load.
		If Not isImageRead Then
			isImageRead = True
			Application.DoEvents()
			ImageFunctions.ReadImage(PictureBitMap, mSrcPath)
			Application.DoEvents()
		End If
		If Not isImageLoaded Then
			isImageLoaded = True
			Application.DoEvents()
			LoadImage()
			Application.DoEvents()
		End If
	End Sub

	Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Gives the image panel the starting focus instead of the first control in tab order.
		Panel1.Select()
	End Sub

#Region "Find destination templates"

	''' <summary>
	''' Records the template list and source template and builds one entry per destination in four
	''' parallel arrays. An out-of-range TemplateIndex returns before any state changes. For
	''' example, 4 templates with TemplateIndex 2 give DestNum 3. Indices 0 to 2 map to templates 1
	''' to 3, and index 1 is the source frame.
	''' </summary>
	Public Sub SetImage(ByVal Templates As ArrayList, ByVal TemplateIndex As Integer, Optional ByVal ifIntervalSplit As Boolean = True)
		If TemplateIndex < 0 Or TemplateIndex >= Templates.Count Then Exit Sub
		Dim i As Integer
		TemplatesArray = Templates
		mTemplate = TemplatesArray(TemplateIndex)
		mSrcPath = mTemplate.FileName
		' Template 0 is never a destination. With only one template, DestNum is 0 and the arrays
		' below are empty.
		DestNum = Templates.Count - 1
		ReDim TemplateSize(DestNum - 1)
		ReDim TemplateLocation(DestNum - 1)
		ReDim ifNotFreeTemplate(DestNum - 1)
		ReDim DestPathArray(DestNum - 1)
		For i = 0 To DestNum - 1
			mTemplate = TemplatesArray(i + 1)
			CalcRealSizeLocat(TemplateSize(i), TemplateLocation(i))
			' A frame with no file name is free. Free frames are given the source path below.
			ifNotFreeTemplate(i) = (mTemplate.FileName <> "")
			' The source frame keeps its file name but is marked free, so it too takes the source
			' path. Destination i is template i + 1, so the source frame is index TemplateIndex -
			' 1.
			If i = TemplateIndex - 1 Then ifNotFreeTemplate(i) = False
			If Not ifNotFreeTemplate(i) Then
				DestPathArray(i) = mSrcPath
			End If
		Next
		' CalcRealSizeLocat reads mTemplate, so the loop moves it; this puts it back to the source
		' template.
		mTemplate = TemplatesArray(TemplateIndex)
		' Read by LoadImage to choose between the spaced and the joined frame layout.
		If ifIntervalSplit Then ifSpaced = True Else ifSpaced = False
		' Clearing this makes the next Activated event read the image again.
		isImageRead = False
	End Sub

	''' <summary>
	''' Returns, through its ByRef arguments, the axis-aligned box that the current mTemplate covers
	''' once rotated. With no rotation, the box is the frame itself.
	''' </summary>
	Private Sub CalcRealSizeLocat(ByRef tSize As SizeF, ByRef tLocat As PointF)
		If mTemplate.RotateAngle = 0 Then
			tSize = New Size(mTemplate.Width, mTemplate.Height)
			tLocat = New PointF(mTemplate.X, mTemplate.Y)
		Else
			Dim aM As New Matrix
			' Rotation is about the centre of a rectangle at the origin. Only the width and height
			' of its bounds are used, and the position is rebuilt from X and Y below.
			aM.RotateAt(mTemplate.RotateAngle, New PointF(mTemplate.Width / 2, mTemplate.Height / 2))
			Dim aGraphicsPath As New GraphicsPath
			Dim aR As New Rectangle(0, 0, mTemplate.Width, mTemplate.Height)
			aGraphicsPath.AddRectangle(aR)
			aGraphicsPath.Transform(aM)
			' The box is the bounds of the frame rotated about its centre, rounded to whole
			' pixels. For example, 100 x 50 at 90 degrees gives 50 x 100.
			tSize = New Size(aGraphicsPath.GetBounds.Width, aGraphicsPath.GetBounds.Height)
			' This shifts the box so it stays centred on the frame. In the same example, X moves
			' by +25 and Y by -25.
			tLocat = New PointF(mTemplate.X - (tSize.Width - mTemplate.Width) / 2, mTemplate.Y - (tSize.Height - mTemplate.Height) / 2)
			aM.Dispose()
			aM = Nothing
			aGraphicsPath.Dispose()
			aGraphicsPath = Nothing
			aR = Nothing
		End If
	End Sub

#End Region

#Region "Load Image"

	''' <summary>
	''' Expects PictureBitMap to be filled already. It keeps two copies of that bitmap, then shows
	''' it and draws the split frames.
	''' </summary>
	Private Sub LoadImage()
		' Me.Activated
		If OrigPictureBitMap IsNot Nothing Then
			OrigPictureBitMap.Dispose()
		End If
		If PrevPictureBitMap IsNot Nothing Then
			PrevPictureBitMap.Dispose()
		End If
		' These are separate copies, so later changes to PictureBitMap leave them as loaded. The
		' old copies are disposed first.
		OrigPictureBitMap = PictureBitMap.Clone
		PrevPictureBitMap = PictureBitMap.Clone
		' Prepare PictureBox
		If pbPicture.Image IsNot Nothing Then
			' The old displayed image is disposed before InsertImageInPicBox replaces it.
			pbPicture.Image.Dispose()
		End If
		' The picture box is first stretched over the whole background panel, before the image is
		' inserted.
		pbPicture.Height = pbPictureBckGrnd.Height
		pbPicture.Width = pbPictureBckGrnd.Width
		pbPicture.Top = pbPictureBckGrnd.Top
		pbPicture.Left = pbPictureBckGrnd.Left

		' Load Image to PictureBox
		InsertImageInPicBox()

		' The hidden pbTransparentBckGrd only supplies this background image, which shows through
		' transparent parts of the photo.
		pbPicture.BackgroundImage = pbTransparentBckGrd.BackgroundImage
		pbPicture.Visible = True
		pbPicture.BringToFront()

		' ifSpaced comes from SetImage's ifIntervalSplit and picks the spaced or the joined
		' layout.
		If ifSpaced Then
			ShowIntervalSplitImageFrame()
		Else
			ShowSplitImageFrame()
		End If

		' The title shows the caption and the source file name, without its folder.
		Text = "  " & TRE(mCaption) & "  -  " & System.IO.Path.GetFileName(mSrcPath)
		lblLoading.Visible = False
	End Sub

#End Region

End Class
