<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Image_ChangeEditForm
    Inherits WelmeLix.Image_EditForm

    Friend WithEvents tabEditors As System.Windows.Forms.TabControl
    ' Control Crop
    Friend WithEvents tpCrop As System.Windows.Forms.TabPage
    Friend WithEvents ucImageCrop As WelmeLix.CropControl
    ' Control Rotate
    Friend WithEvents tpRotate As System.Windows.Forms.TabPage
    Friend WithEvents tpMask As System.Windows.Forms.TabPage
    Friend WithEvents tpFrame As System.Windows.Forms.TabPage
    Friend WithEvents tpColor As System.Windows.Forms.TabPage
    Friend WithEvents tpEffect As System.Windows.Forms.TabPage
    Friend WithEvents tpText As System.Windows.Forms.TabPage
    Friend WithEvents tpPaint As System.Windows.Forms.TabPage
    Friend WithEvents ucImageRotate As WelmeLix.RotateControl
    Friend WithEvents ucImageMaskCrop As WelmeLix.MaskCropControl
    Friend WithEvents ucImageAddFrame As WelmeLix.AddFrameControl
    Friend WithEvents ucImageText As WelmeLix.TextControl
    Friend WithEvents ucImagePaint As WelmeLix.PaintControl
    Friend WithEvents ucImageColor As WelmeLix.ColorControl
    Friend WithEvents ucImageEffect As WelmeLix.EffectControl
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Image_ChangeEditForm))
        Me.tabEditors = New System.Windows.Forms.TabControl()
        Me.tpCrop = New System.Windows.Forms.TabPage()
        Me.ucImageCrop = New WelmeLix.CropControl()
        Me.tpRotate = New System.Windows.Forms.TabPage()
        Me.ucImageRotate = New WelmeLix.RotateControl()
        Me.tpMask = New System.Windows.Forms.TabPage()
        Me.ucImageMaskCrop = New WelmeLix.MaskCropControl()
        Me.tpFrame = New System.Windows.Forms.TabPage()
        Me.ucImageAddFrame = New WelmeLix.AddFrameControl()
        Me.tpColor = New System.Windows.Forms.TabPage()
        Me.ucImageColor = New WelmeLix.ColorControl()
        Me.tpEffect = New System.Windows.Forms.TabPage()
        Me.ucImageEffect = New WelmeLix.EffectControl()
        Me.tpText = New System.Windows.Forms.TabPage()
        Me.ucImageText = New WelmeLix.TextControl()
        Me.tpPaint = New System.Windows.Forms.TabPage()
        Me.ucImagePaint = New WelmeLix.PaintControl()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbControls.SuspendLayout()
        CType(Me.pbPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditors.SuspendLayout()
        Me.tpCrop.SuspendLayout()
        Me.tpRotate.SuspendLayout()
        Me.tpMask.SuspendLayout()
        Me.tpFrame.SuspendLayout()
        Me.tpColor.SuspendLayout()
        Me.tpEffect.SuspendLayout()
        Me.tpText.SuspendLayout()
        Me.tpPaint.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbControls
        '
        Me.grbControls.Controls.Add(Me.tabEditors)
        Me.grbControls.Controls.SetChildIndex(Me.tabEditors, 0)
        '
        'pnlPicture
        '
        Me.pnlPicture.Size = New System.Drawing.Size(665, 665)
        '
        'lblLoading
        '
        Me.lblLoading.Location = New System.Drawing.Point(184, 302)
        '
        'pbPicture
        '
        Me.pbPicture.BackColor = System.Drawing.Color.Transparent
        Me.pbPicture.Location = New System.Drawing.Point(10, 10)
        Me.pbPicture.Size = New System.Drawing.Size(651, 651)
        '
        'tabEditors
        '
        Me.tabEditors.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tabEditors.Controls.Add(Me.tpCrop)
        Me.tabEditors.Controls.Add(Me.tpRotate)
        Me.tabEditors.Controls.Add(Me.tpMask)
        Me.tabEditors.Controls.Add(Me.tpFrame)
        Me.tabEditors.Controls.Add(Me.tpColor)
        Me.tabEditors.Controls.Add(Me.tpEffect)
        Me.tabEditors.Controls.Add(Me.tpText)
        Me.tabEditors.Controls.Add(Me.tpPaint)
        Me.tabEditors.Cursor = System.Windows.Forms.Cursors.Default
        Me.tabEditors.HotTrack = True
        Me.tabEditors.ImageList = Me.ImageList
        Me.tabEditors.ItemSize = New System.Drawing.Size(120, 18)
        Me.tabEditors.Location = New System.Drawing.Point(3, 12)
        Me.tabEditors.Multiline = True
        Me.tabEditors.Name = "tabEditors"
        Me.tabEditors.Padding = New System.Drawing.Point(15, 3)
        Me.tabEditors.SelectedIndex = 0
        Me.tabEditors.ShowToolTips = True
        Me.tabEditors.Size = New System.Drawing.Size(264, 535)
        Me.tabEditors.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabEditors.TabIndex = 47
        '
        'tpCrop
        '
        Me.tpCrop.BackColor = System.Drawing.Color.SlateGray
        Me.tpCrop.Controls.Add(Me.ucImageCrop)
        Me.tpCrop.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tpCrop.ImageIndex = 0
        Me.tpCrop.Location = New System.Drawing.Point(4, 85)
        Me.tpCrop.Name = "tpCrop"
        Me.tpCrop.Size = New System.Drawing.Size(256, 446)
        Me.tpCrop.TabIndex = 0
        Me.tpCrop.Text = "Crop"
        Me.tpCrop.UseVisualStyleBackColor = True
        '
        'ucImageCrop
        '
        Me.ucImageCrop.BackColor = System.Drawing.Color.SlateGray
        Me.ucImageCrop.Location = New System.Drawing.Point(65, 32)
        Me.ucImageCrop.Name = "ucImageCrop"
        Me.ucImageCrop.Size = New System.Drawing.Size(125, 349)
        Me.ucImageCrop.TabIndex = 10
        '
        'tpRotate
        '
        Me.tpRotate.BackColor = System.Drawing.Color.SlateGray
        Me.tpRotate.Controls.Add(Me.ucImageRotate)
        Me.tpRotate.Cursor = System.Windows.Forms.Cursors.Default
        Me.tpRotate.ImageIndex = 1
        Me.tpRotate.Location = New System.Drawing.Point(4, 85)
        Me.tpRotate.Name = "tpRotate"
        Me.tpRotate.Size = New System.Drawing.Size(256, 446)
        Me.tpRotate.TabIndex = 3
        Me.tpRotate.Text = "Rotate"
        Me.tpRotate.UseVisualStyleBackColor = True
        '
        'ucImageRotate
        '
        Me.ucImageRotate.BackColor = System.Drawing.Color.SlateGray
        Me.ucImageRotate.Location = New System.Drawing.Point(66, 44)
        Me.ucImageRotate.Name = "ucImageRotate"
        Me.ucImageRotate.Size = New System.Drawing.Size(123, 340)
        Me.ucImageRotate.TabIndex = 0
        '
        'tpMask
        '
        Me.tpMask.BackColor = System.Drawing.Color.SlateGray
        Me.tpMask.Controls.Add(Me.ucImageMaskCrop)
        Me.tpMask.Cursor = System.Windows.Forms.Cursors.Default
        Me.tpMask.ImageIndex = 2
        Me.tpMask.Location = New System.Drawing.Point(4, 85)
        Me.tpMask.Name = "tpMask"
        Me.tpMask.Size = New System.Drawing.Size(256, 446)
        Me.tpMask.TabIndex = 4
        Me.tpMask.Text = "Mask"
        Me.tpMask.UseVisualStyleBackColor = True
        '
        'ucImageMaskCrop
        '
        Me.ucImageMaskCrop.BackColor = System.Drawing.Color.SlateGray
        Me.ucImageMaskCrop.Location = New System.Drawing.Point(13, 1)
        Me.ucImageMaskCrop.Name = "ucImageMaskCrop"
        Me.ucImageMaskCrop.Size = New System.Drawing.Size(229, 472)
        Me.ucImageMaskCrop.TabIndex = 0
        '
        'tpFrame
        '
        Me.tpFrame.BackColor = System.Drawing.Color.SlateGray
        Me.tpFrame.Controls.Add(Me.ucImageAddFrame)
        Me.tpFrame.ImageIndex = 3
        Me.tpFrame.Location = New System.Drawing.Point(4, 85)
        Me.tpFrame.Name = "tpFrame"
        Me.tpFrame.Size = New System.Drawing.Size(256, 446)
        Me.tpFrame.TabIndex = 5
        Me.tpFrame.Text = "Frame"
        Me.tpFrame.UseVisualStyleBackColor = True
        '
        'ucImageAddFrame
        '
        Me.ucImageAddFrame.BackColor = System.Drawing.Color.SlateGray
        Me.ucImageAddFrame.Location = New System.Drawing.Point(23, 3)
        Me.ucImageAddFrame.Name = "ucImageAddFrame"
        Me.ucImageAddFrame.Size = New System.Drawing.Size(208, 472)
        Me.ucImageAddFrame.TabIndex = 0
        '
        'tpColor
        '
        Me.tpColor.BackColor = System.Drawing.Color.SlateGray
        Me.tpColor.Controls.Add(Me.ucImageColor)
        Me.tpColor.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tpColor.ImageIndex = 4
        Me.tpColor.Location = New System.Drawing.Point(4, 85)
        Me.tpColor.Name = "tpColor"
        Me.tpColor.Size = New System.Drawing.Size(256, 446)
        Me.tpColor.TabIndex = 1
        Me.tpColor.Text = "Color"
        Me.tpColor.UseVisualStyleBackColor = True
        Me.tpColor.Visible = False
        '
        'ucImageColor
        '
        Me.ucImageColor.BackColor = System.Drawing.Color.SlateGray
        Me.ucImageColor.Location = New System.Drawing.Point(7, 3)
        Me.ucImageColor.Name = "ucImageColor"
        Me.ucImageColor.Size = New System.Drawing.Size(243, 511)
        Me.ucImageColor.TabIndex = 0
        '
        'tpEffect
        '
        Me.tpEffect.BackColor = System.Drawing.Color.SlateGray
        Me.tpEffect.Controls.Add(Me.ucImageEffect)
        Me.tpEffect.ImageIndex = 5
        Me.tpEffect.Location = New System.Drawing.Point(4, 85)
        Me.tpEffect.Name = "tpEffect"
        Me.tpEffect.Size = New System.Drawing.Size(256, 446)
        Me.tpEffect.TabIndex = 2
        Me.tpEffect.Text = "Effect"
        Me.tpEffect.UseVisualStyleBackColor = True
        '
        'ucImageEffect
        '
        Me.ucImageEffect.BackColor = System.Drawing.Color.SlateGray
        Me.ucImageEffect.Location = New System.Drawing.Point(5, -3)
        Me.ucImageEffect.Name = "ucImageEffect"
        Me.ucImageEffect.Size = New System.Drawing.Size(247, 470)
        Me.ucImageEffect.TabIndex = 0
        '
        'tpText
        '
        Me.tpText.BackColor = System.Drawing.Color.SlateGray
        Me.tpText.Controls.Add(Me.ucImageText)
        Me.tpText.ImageIndex = 6
        Me.tpText.Location = New System.Drawing.Point(4, 85)
        Me.tpText.Name = "tpText"
        Me.tpText.Size = New System.Drawing.Size(256, 446)
        Me.tpText.TabIndex = 6
        Me.tpText.Text = "Text"
        Me.tpText.UseVisualStyleBackColor = True
        '
        'ucImageText
        '
        Me.ucImageText.BackColor = System.Drawing.Color.SlateGray
        Me.ucImageText.Location = New System.Drawing.Point(-4, 0)
        Me.ucImageText.Name = "ucImageText"
        Me.ucImageText.Size = New System.Drawing.Size(260, 551)
        Me.ucImageText.TabIndex = 0
        '
        'tpPaint
        '
        Me.tpPaint.BackColor = System.Drawing.Color.SlateGray
        Me.tpPaint.Controls.Add(Me.ucImagePaint)
        Me.tpPaint.ImageIndex = 7
        Me.tpPaint.Location = New System.Drawing.Point(4, 85)
        Me.tpPaint.Name = "tpPaint"
        Me.tpPaint.Size = New System.Drawing.Size(256, 446)
        Me.tpPaint.TabIndex = 8
        Me.tpPaint.Text = "Paint/PS"
        Me.tpPaint.UseVisualStyleBackColor = True
        '
        'ucImagePaint
        '
        Me.ucImagePaint.BackColor = System.Drawing.Color.SlateGray
        Me.ucImagePaint.Location = New System.Drawing.Point(15, 13)
        Me.ucImagePaint.Name = "ucImagePaint"
        Me.ucImagePaint.Size = New System.Drawing.Size(227, 421)
        Me.ucImagePaint.TabIndex = 0
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "Crop.jpg")
        Me.ImageList.Images.SetKeyName(1, "Rotate_1.jpg")
        Me.ImageList.Images.SetKeyName(2, "Masks_s.jpg")
        Me.ImageList.Images.SetKeyName(3, "layout_center.png")
        Me.ImageList.Images.SetKeyName(4, "monitor_rgb.png")
        Me.ImageList.Images.SetKeyName(5, "")
        Me.ImageList.Images.SetKeyName(6, "TextFont1.ico")
        Me.ImageList.Images.SetKeyName(7, "Pens.ico")
        Me.ImageList.Images.SetKeyName(8, "")
        '
        'Image_ChangeEditForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(966, 706)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Image_ChangeEditForm"
        Me.Text = "  Image Edit Functions  -  "
        Me.grbControls.ResumeLayout(False)
        CType(Me.pbPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditors.ResumeLayout(False)
        Me.tpCrop.ResumeLayout(False)
        Me.tpRotate.ResumeLayout(False)
        Me.tpMask.ResumeLayout(False)
        Me.tpFrame.ResumeLayout(False)
        Me.tpColor.ResumeLayout(False)
        Me.tpEffect.ResumeLayout(False)
        Me.tpText.ResumeLayout(False)
        Me.tpPaint.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
