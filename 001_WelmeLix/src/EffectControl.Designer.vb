<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EffectControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EffectControl))
        Me.grbEffect = New System.Windows.Forms.GroupBox()
        Me.ImageListShape = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListMask = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.pbPreview = New System.Windows.Forms.PictureBox()
        Me.tabOptionsEffects = New System.Windows.Forms.TabControl()
        Me.TabPageBlur = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.trbBlurAmount = New System.Windows.Forms.TrackBar()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPageOilPaint = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.trbBrushWidth = New System.Windows.Forms.TrackBar()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.trbVariance = New System.Windows.Forms.TrackBar()
        Me.TabPagePixelate = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.trbPixelateVal = New System.Windows.Forms.TrackBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPageSharpen = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.trbSharpenDepth = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.trbSharpenVal = New System.Windows.Forms.TrackBar()
        Me.lblSharpenVal = New System.Windows.Forms.Label()
        Me.TabPageEmboss = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.chbIsBW = New System.Windows.Forms.CheckBox()
        Me.trbEmbossVal = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPagePencil = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.trbPencilVal = New System.Windows.Forms.TrackBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.grbDoCrop = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cpiBlur = New WelmeLix.ComandPressImage()
        Me.cpiOilPaint = New WelmeLix.ComandPressImage()
        Me.cpiPixelate = New WelmeLix.ComandPressImage()
        Me.cpiSharpen = New WelmeLix.ComandPressImage()
        Me.cpiEmboss = New WelmeLix.ComandPressImage()
        Me.cpiPencil = New WelmeLix.ComandPressImage()
        Me.cpiSetOriginal = New WelmeLix.ComandPressImage()
        Me.cpiUndo = New WelmeLix.ComandPressImage()
        Me.cpiExitPreview = New WelmeLix.ComandPressImage()
        Me.cpiPreview = New WelmeLix.ComandPressImage()
        Me.grbEffect.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOptionsEffects.SuspendLayout()
        Me.TabPageBlur.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.trbBlurAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageOilPaint.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.trbBrushWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbVariance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPagePixelate.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.trbPixelateVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageSharpen.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.trbSharpenDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbSharpenVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageEmboss.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.trbEmbossVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPagePencil.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.trbPencilVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.grbDoCrop.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbEffect
        '
        Me.grbEffect.Controls.Add(Me.pnlPreview)
        Me.grbEffect.Controls.Add(Me.tabOptionsEffects)
        Me.grbEffect.Controls.Add(Me.GroupBox4)
        Me.grbEffect.Location = New System.Drawing.Point(0, -5)
        Me.grbEffect.Name = "grbEffect"
        Me.grbEffect.Size = New System.Drawing.Size(242, 402)
        Me.grbEffect.TabIndex = 12
        Me.grbEffect.TabStop = False
        '
        'ImageListShape
        '
        Me.ImageListShape.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListShape.ImageSize = New System.Drawing.Size(100, 100)
        Me.ImageListShape.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageListMask
        '
        Me.ImageListMask.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListMask.ImageSize = New System.Drawing.Size(104, 103)
        Me.ImageListMask.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlPreview
        '
        Me.pnlPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPreview.Controls.Add(Me.pbPreview)
        Me.pnlPreview.Location = New System.Drawing.Point(20, 66)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(203, 160)
        Me.pnlPreview.TabIndex = 42
        '
        'pbPreview
        '
        Me.pbPreview.BackColor = System.Drawing.Color.Transparent
        Me.pbPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbPreview.Location = New System.Drawing.Point(35, 18)
        Me.pbPreview.Name = "pbPreview"
        Me.pbPreview.Size = New System.Drawing.Size(100, 88)
        Me.pbPreview.TabIndex = 0
        Me.pbPreview.TabStop = False
        '
        'tabOptionsEffects
        '
        Me.tabOptionsEffects.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabOptionsEffects.Controls.Add(Me.TabPageBlur)
        Me.tabOptionsEffects.Controls.Add(Me.TabPageOilPaint)
        Me.tabOptionsEffects.Controls.Add(Me.TabPagePixelate)
        Me.tabOptionsEffects.Controls.Add(Me.TabPageSharpen)
        Me.tabOptionsEffects.Controls.Add(Me.TabPageEmboss)
        Me.tabOptionsEffects.Controls.Add(Me.TabPagePencil)
        Me.tabOptionsEffects.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tabOptionsEffects.HotTrack = True
        Me.tabOptionsEffects.ItemSize = New System.Drawing.Size(67, 21)
        Me.tabOptionsEffects.Location = New System.Drawing.Point(4, 8)
        Me.tabOptionsEffects.Multiline = True
        Me.tabOptionsEffects.Name = "tabOptionsEffects"
        Me.tabOptionsEffects.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tabOptionsEffects.SelectedIndex = 0
        Me.tabOptionsEffects.ShowToolTips = True
        Me.tabOptionsEffects.Size = New System.Drawing.Size(234, 320)
        Me.tabOptionsEffects.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabOptionsEffects.TabIndex = 39
        '
        'TabPageBlur
        '
        Me.TabPageBlur.BackColor = System.Drawing.Color.SlateGray
        Me.TabPageBlur.Controls.Add(Me.GroupBox3)
        Me.TabPageBlur.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TabPageBlur.Location = New System.Drawing.Point(4, 49)
        Me.TabPageBlur.Name = "TabPageBlur"
        Me.TabPageBlur.Size = New System.Drawing.Size(226, 267)
        Me.TabPageBlur.TabIndex = 0
        Me.TabPageBlur.Tag = "Blur"
        Me.TabPageBlur.Text = "Blur"
        Me.TabPageBlur.UseVisualStyleBackColor = True
        Me.TabPageBlur.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cpiBlur)
        Me.GroupBox3.Controls.Add(Me.trbBlurAmount)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(5, -2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(217, 265)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        '
        'trbBlurAmount
        '
        Me.trbBlurAmount.Location = New System.Drawing.Point(88, 186)
        Me.trbBlurAmount.Maximum = 15
        Me.trbBlurAmount.Name = "trbBlurAmount"
        Me.trbBlurAmount.Size = New System.Drawing.Size(112, 42)
        Me.trbBlurAmount.TabIndex = 32
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label6.Location = New System.Drawing.Point(8, 191)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Blur Radius"
        '
        'TabPageOilPaint
        '
        Me.TabPageOilPaint.BackColor = System.Drawing.Color.SlateGray
        Me.TabPageOilPaint.Controls.Add(Me.GroupBox2)
        Me.TabPageOilPaint.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TabPageOilPaint.Location = New System.Drawing.Point(4, 49)
        Me.TabPageOilPaint.Name = "TabPageOilPaint"
        Me.TabPageOilPaint.Size = New System.Drawing.Size(226, 267)
        Me.TabPageOilPaint.TabIndex = 2
        Me.TabPageOilPaint.Tag = "OilPaint"
        Me.TabPageOilPaint.Text = "Oil paint"
        Me.TabPageOilPaint.UseVisualStyleBackColor = True
        Me.TabPageOilPaint.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.trbBrushWidth)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.trbVariance)
        Me.GroupBox2.Controls.Add(Me.cpiOilPaint)
        Me.GroupBox2.Location = New System.Drawing.Point(5, -2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(217, 265)
        Me.GroupBox2.TabIndex = 38
        Me.GroupBox2.TabStop = False
        '
        'trbBrushWidth
        '
        Me.trbBrushWidth.AutoSize = False
        Me.trbBrushWidth.Location = New System.Drawing.Point(96, 177)
        Me.trbBrushWidth.Maximum = 30
        Me.trbBrushWidth.Name = "trbBrushWidth"
        Me.trbBrushWidth.Size = New System.Drawing.Size(112, 20)
        Me.trbBrushWidth.TabIndex = 34
        Me.trbBrushWidth.TickFrequency = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label8.Location = New System.Drawing.Point(8, 178)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 13)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Brush width"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label9.Location = New System.Drawing.Point(8, 199)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "Smoothness"
        '
        'trbVariance
        '
        Me.trbVariance.AutoSize = False
        Me.trbVariance.Location = New System.Drawing.Point(96, 197)
        Me.trbVariance.Maximum = 50
        Me.trbVariance.Minimum = 10
        Me.trbVariance.Name = "trbVariance"
        Me.trbVariance.Size = New System.Drawing.Size(112, 20)
        Me.trbVariance.TabIndex = 36
        Me.trbVariance.TickFrequency = 5
        Me.trbVariance.Value = 15
        '
        'TabPagePixelate
        '
        Me.TabPagePixelate.BackColor = System.Drawing.Color.SlateGray
        Me.TabPagePixelate.Controls.Add(Me.GroupBox8)
        Me.TabPagePixelate.Location = New System.Drawing.Point(4, 49)
        Me.TabPagePixelate.Name = "TabPagePixelate"
        Me.TabPagePixelate.Size = New System.Drawing.Size(226, 267)
        Me.TabPagePixelate.TabIndex = 5
        Me.TabPagePixelate.Tag = "Pixelate"
        Me.TabPagePixelate.Text = "Pixelate"
        Me.TabPagePixelate.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cpiPixelate)
        Me.GroupBox8.Controls.Add(Me.trbPixelateVal)
        Me.GroupBox8.Controls.Add(Me.Label2)
        Me.GroupBox8.Location = New System.Drawing.Point(5, -2)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(217, 265)
        Me.GroupBox8.TabIndex = 40
        Me.GroupBox8.TabStop = False
        '
        'trbPixelateVal
        '
        Me.trbPixelateVal.Location = New System.Drawing.Point(104, 186)
        Me.trbPixelateVal.Name = "trbPixelateVal"
        Me.trbPixelateVal.Size = New System.Drawing.Size(96, 42)
        Me.trbPixelateVal.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label2.Location = New System.Drawing.Point(8, 191)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Pixelize Value"
        '
        'TabPageSharpen
        '
        Me.TabPageSharpen.BackColor = System.Drawing.Color.SlateGray
        Me.TabPageSharpen.Controls.Add(Me.GroupBox5)
        Me.TabPageSharpen.Location = New System.Drawing.Point(4, 49)
        Me.TabPageSharpen.Name = "TabPageSharpen"
        Me.TabPageSharpen.Size = New System.Drawing.Size(226, 267)
        Me.TabPageSharpen.TabIndex = 3
        Me.TabPageSharpen.Tag = "Sharpen"
        Me.TabPageSharpen.Text = "Sharpen"
        Me.TabPageSharpen.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.trbSharpenDepth)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.cpiSharpen)
        Me.GroupBox5.Controls.Add(Me.trbSharpenVal)
        Me.GroupBox5.Controls.Add(Me.lblSharpenVal)
        Me.GroupBox5.Location = New System.Drawing.Point(5, -2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(217, 265)
        Me.GroupBox5.TabIndex = 36
        Me.GroupBox5.TabStop = False
        '
        'trbSharpenDepth
        '
        Me.trbSharpenDepth.AutoSize = False
        Me.trbSharpenDepth.Location = New System.Drawing.Point(96, 197)
        Me.trbSharpenDepth.Maximum = 5
        Me.trbSharpenDepth.Minimum = 1
        Me.trbSharpenDepth.Name = "trbSharpenDepth"
        Me.trbSharpenDepth.Size = New System.Drawing.Size(112, 20)
        Me.trbSharpenDepth.TabIndex = 36
        Me.trbSharpenDepth.Value = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label4.Location = New System.Drawing.Point(8, 199)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Sharp Depth"
        '
        'trbSharpenVal
        '
        Me.trbSharpenVal.AutoSize = False
        Me.trbSharpenVal.Location = New System.Drawing.Point(96, 176)
        Me.trbSharpenVal.Maximum = 11
        Me.trbSharpenVal.Name = "trbSharpenVal"
        Me.trbSharpenVal.Size = New System.Drawing.Size(112, 20)
        Me.trbSharpenVal.TabIndex = 2
        '
        'lblSharpenVal
        '
        Me.lblSharpenVal.AutoSize = True
        Me.lblSharpenVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSharpenVal.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblSharpenVal.Location = New System.Drawing.Point(8, 177)
        Me.lblSharpenVal.Name = "lblSharpenVal"
        Me.lblSharpenVal.Size = New System.Drawing.Size(65, 13)
        Me.lblSharpenVal.TabIndex = 34
        Me.lblSharpenVal.Text = "Sharp Value"
        '
        'TabPageEmboss
        '
        Me.TabPageEmboss.BackColor = System.Drawing.Color.SlateGray
        Me.TabPageEmboss.Controls.Add(Me.GroupBox7)
        Me.TabPageEmboss.Location = New System.Drawing.Point(4, 49)
        Me.TabPageEmboss.Name = "TabPageEmboss"
        Me.TabPageEmboss.Size = New System.Drawing.Size(226, 267)
        Me.TabPageEmboss.TabIndex = 4
        Me.TabPageEmboss.Tag = "Emboss"
        Me.TabPageEmboss.Text = "Emboss"
        Me.TabPageEmboss.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.chbIsBW)
        Me.GroupBox7.Controls.Add(Me.cpiEmboss)
        Me.GroupBox7.Controls.Add(Me.trbEmbossVal)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Location = New System.Drawing.Point(5, -2)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(217, 265)
        Me.GroupBox7.TabIndex = 39
        Me.GroupBox7.TabStop = False
        '
        'chbIsBW
        '
        Me.chbIsBW.ForeColor = System.Drawing.Color.DarkBlue
        Me.chbIsBW.Location = New System.Drawing.Point(10, 201)
        Me.chbIsBW.Name = "chbIsBW"
        Me.chbIsBW.Size = New System.Drawing.Size(104, 18)
        Me.chbIsBW.TabIndex = 35
        Me.chbIsBW.Text = "Gray Scale"
        '
        'trbEmbossVal
        '
        Me.trbEmbossVal.AutoSize = False
        Me.trbEmbossVal.Location = New System.Drawing.Point(120, 183)
        Me.trbEmbossVal.Maximum = 5
        Me.trbEmbossVal.Name = "trbEmbossVal"
        Me.trbEmbossVal.Size = New System.Drawing.Size(80, 20)
        Me.trbEmbossVal.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label1.Location = New System.Drawing.Point(8, 183)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Emboss Value"
        '
        'TabPagePencil
        '
        Me.TabPagePencil.BackColor = System.Drawing.Color.SlateGray
        Me.TabPagePencil.Controls.Add(Me.GroupBox9)
        Me.TabPagePencil.Location = New System.Drawing.Point(4, 49)
        Me.TabPagePencil.Name = "TabPagePencil"
        Me.TabPagePencil.Size = New System.Drawing.Size(226, 267)
        Me.TabPagePencil.TabIndex = 6
        Me.TabPagePencil.Text = "Pencil"
        Me.TabPagePencil.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cpiPencil)
        Me.GroupBox9.Controls.Add(Me.trbPencilVal)
        Me.GroupBox9.Controls.Add(Me.Label3)
        Me.GroupBox9.Location = New System.Drawing.Point(5, -2)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(217, 265)
        Me.GroupBox9.TabIndex = 40
        Me.GroupBox9.TabStop = False
        '
        'trbPencilVal
        '
        Me.trbPencilVal.Location = New System.Drawing.Point(104, 186)
        Me.trbPencilVal.Name = "trbPencilVal"
        Me.trbPencilVal.Size = New System.Drawing.Size(96, 42)
        Me.trbPencilVal.TabIndex = 32
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label3.Location = New System.Drawing.Point(8, 191)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Pencil Value"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cpiSetOriginal)
        Me.GroupBox4.Controls.Add(Me.cpiUndo)
        Me.GroupBox4.Location = New System.Drawing.Point(17, 337)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(208, 53)
        Me.GroupBox4.TabIndex = 41
        Me.GroupBox4.TabStop = False
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "")
        Me.ImageList.Images.SetKeyName(1, "")
        Me.ImageList.Images.SetKeyName(2, "")
        Me.ImageList.Images.SetKeyName(3, "")
        Me.ImageList.Images.SetKeyName(4, "")
        Me.ImageList.Images.SetKeyName(5, "")
        Me.ImageList.Images.SetKeyName(6, "")
        Me.ImageList.Images.SetKeyName(7, "")
        Me.ImageList.Images.SetKeyName(8, "")
        '
        'grbDoCrop
        '
        Me.grbDoCrop.Controls.Add(Me.cpiExitPreview)
        Me.grbDoCrop.Controls.Add(Me.cpiPreview)
        Me.grbDoCrop.Location = New System.Drawing.Point(0, 393)
        Me.grbDoCrop.Name = "grbDoCrop"
        Me.grbDoCrop.Size = New System.Drawing.Size(242, 53)
        Me.grbDoCrop.TabIndex = 11
        Me.grbDoCrop.TabStop = False
        '
        'cpiBlur
        '
        Me.cpiBlur.BackColor = System.Drawing.Color.SlateGray
        Me.cpiBlur.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiBlur.Caption = "Blur"
        Me.cpiBlur.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiBlur.CaptionFont = Nothing
        Me.cpiBlur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiBlur.Image = CType(resources.GetObject("cpiBlur.Image"), System.Drawing.Image)
        Me.cpiBlur.Location = New System.Drawing.Point(44, 215)
        Me.cpiBlur.Name = "cpiBlur"
        Me.cpiBlur.Size = New System.Drawing.Size(120, 48)
        Me.cpiBlur.TabIndex = 34
        Me.cpiBlur.ToolTipCaption = ""
        '
        'cpiOilPaint
        '
        Me.cpiOilPaint.BackColor = System.Drawing.Color.SlateGray
        Me.cpiOilPaint.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiOilPaint.Caption = "Oil Paint"
        Me.cpiOilPaint.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiOilPaint.CaptionFont = Nothing
        Me.cpiOilPaint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiOilPaint.Image = CType(resources.GetObject("cpiOilPaint.Image"), System.Drawing.Image)
        Me.cpiOilPaint.Location = New System.Drawing.Point(44, 215)
        Me.cpiOilPaint.Name = "cpiOilPaint"
        Me.cpiOilPaint.Size = New System.Drawing.Size(120, 48)
        Me.cpiOilPaint.TabIndex = 5
        Me.cpiOilPaint.ToolTipCaption = ""
        '
        'cpiPixelate
        '
        Me.cpiPixelate.BackColor = System.Drawing.Color.SlateGray
        Me.cpiPixelate.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiPixelate.Caption = "Pixelate"
        Me.cpiPixelate.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiPixelate.CaptionFont = Nothing
        Me.cpiPixelate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiPixelate.Image = CType(resources.GetObject("cpiPixelate.Image"), System.Drawing.Image)
        Me.cpiPixelate.Location = New System.Drawing.Point(44, 215)
        Me.cpiPixelate.Name = "cpiPixelate"
        Me.cpiPixelate.Size = New System.Drawing.Size(120, 48)
        Me.cpiPixelate.TabIndex = 34
        Me.cpiPixelate.ToolTipCaption = ""
        '
        'cpiSharpen
        '
        Me.cpiSharpen.BackColor = System.Drawing.Color.SlateGray
        Me.cpiSharpen.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiSharpen.Caption = "Sharpen"
        Me.cpiSharpen.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiSharpen.CaptionFont = Nothing
        Me.cpiSharpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiSharpen.Image = CType(resources.GetObject("cpiSharpen.Image"), System.Drawing.Image)
        Me.cpiSharpen.Location = New System.Drawing.Point(44, 215)
        Me.cpiSharpen.Name = "cpiSharpen"
        Me.cpiSharpen.Size = New System.Drawing.Size(120, 48)
        Me.cpiSharpen.TabIndex = 35
        Me.cpiSharpen.ToolTipCaption = ""
        '
        'cpiEmboss
        '
        Me.cpiEmboss.BackColor = System.Drawing.Color.SlateGray
        Me.cpiEmboss.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiEmboss.Caption = "Emboss"
        Me.cpiEmboss.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiEmboss.CaptionFont = Nothing
        Me.cpiEmboss.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiEmboss.Image = CType(resources.GetObject("cpiEmboss.Image"), System.Drawing.Image)
        Me.cpiEmboss.Location = New System.Drawing.Point(44, 215)
        Me.cpiEmboss.Name = "cpiEmboss"
        Me.cpiEmboss.Size = New System.Drawing.Size(120, 48)
        Me.cpiEmboss.TabIndex = 34
        Me.cpiEmboss.ToolTipCaption = ""
        '
        'cpiPencil
        '
        Me.cpiPencil.BackColor = System.Drawing.Color.SlateGray
        Me.cpiPencil.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiPencil.Caption = "Pencil"
        Me.cpiPencil.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiPencil.CaptionFont = Nothing
        Me.cpiPencil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiPencil.Image = CType(resources.GetObject("cpiPencil.Image"), System.Drawing.Image)
        Me.cpiPencil.Location = New System.Drawing.Point(44, 215)
        Me.cpiPencil.Name = "cpiPencil"
        Me.cpiPencil.Size = New System.Drawing.Size(120, 48)
        Me.cpiPencil.TabIndex = 34
        Me.cpiPencil.ToolTipCaption = ""
        '
        'cpiSetOriginal
        '
        Me.cpiSetOriginal.BackColor = System.Drawing.Color.SlateGray
        Me.cpiSetOriginal.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiSetOriginal.Caption = "Set Original"
        Me.cpiSetOriginal.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiSetOriginal.CaptionFont = Nothing
        Me.cpiSetOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiSetOriginal.Image = CType(resources.GetObject("cpiSetOriginal.Image"), System.Drawing.Image)
        Me.cpiSetOriginal.Location = New System.Drawing.Point(103, 8)
        Me.cpiSetOriginal.Name = "cpiSetOriginal"
        Me.cpiSetOriginal.Size = New System.Drawing.Size(100, 43)
        Me.cpiSetOriginal.TabIndex = 6
        Me.cpiSetOriginal.ToolTipCaption = ""
        '
        'cpiUndo
        '
        Me.cpiUndo.BackColor = System.Drawing.Color.SlateGray
        Me.cpiUndo.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiUndo.Caption = "Undo"
        Me.cpiUndo.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiUndo.CaptionFont = Nothing
        Me.cpiUndo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiUndo.Image = CType(resources.GetObject("cpiUndo.Image"), System.Drawing.Image)
        Me.cpiUndo.Location = New System.Drawing.Point(5, 8)
        Me.cpiUndo.Name = "cpiUndo"
        Me.cpiUndo.Size = New System.Drawing.Size(100, 43)
        Me.cpiUndo.TabIndex = 5
        Me.cpiUndo.ToolTipCaption = ""
        '
        'cpiExitPreview
        '
        Me.cpiExitPreview.BackColor = System.Drawing.Color.SlateGray
        Me.cpiExitPreview.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiExitPreview.Caption = "Back to the Work"
        Me.cpiExitPreview.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiExitPreview.CaptionFont = Nothing
        Me.cpiExitPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiExitPreview.Image = CType(resources.GetObject("cpiExitPreview.Image"), System.Drawing.Image)
        Me.cpiExitPreview.Location = New System.Drawing.Point(56, 8)
        Me.cpiExitPreview.Name = "cpiExitPreview"
        Me.cpiExitPreview.Size = New System.Drawing.Size(130, 43)
        Me.cpiExitPreview.TabIndex = 6
        Me.cpiExitPreview.ToolTipCaption = ""
        Me.cpiExitPreview.Visible = False
        '
        'cpiPreview
        '
        Me.cpiPreview.BackColor = System.Drawing.Color.SlateGray
        Me.cpiPreview.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiPreview.Caption = "Set Selection Invisible"
        Me.cpiPreview.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiPreview.CaptionFont = Nothing
        Me.cpiPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiPreview.Image = CType(resources.GetObject("cpiPreview.Image"), System.Drawing.Image)
        Me.cpiPreview.Location = New System.Drawing.Point(56, 8)
        Me.cpiPreview.Name = "cpiPreview"
        Me.cpiPreview.Size = New System.Drawing.Size(130, 43)
        Me.cpiPreview.TabIndex = 5
        Me.cpiPreview.ToolTipCaption = ""
        '
        'EffectControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.grbEffect)
        Me.Controls.Add(Me.grbDoCrop)
        Me.DoubleBuffered = True
        Me.Name = "EffectControl"
        Me.Size = New System.Drawing.Size(245, 470)
        Me.grbEffect.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOptionsEffects.ResumeLayout(False)
        Me.TabPageBlur.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.trbBlurAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageOilPaint.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.trbBrushWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbVariance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPagePixelate.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.trbPixelateVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageSharpen.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.trbSharpenDepth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbSharpenVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageEmboss.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.trbEmbossVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPagePencil.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.trbPencilVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.grbDoCrop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbEffect As System.Windows.Forms.GroupBox
    Friend WithEvents grbDoCrop As System.Windows.Forms.GroupBox
    Friend WithEvents cpiExitPreview As ComandPressImage
    Friend WithEvents cpiPreview As ComandPressImage
    Friend WithEvents ImageListMask As System.Windows.Forms.ImageList
    Friend WithEvents ImageListShape As System.Windows.Forms.ImageList
    Friend WithEvents tabOptionsEffects As System.Windows.Forms.TabControl
    Friend WithEvents TabPageBlur As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiBlur As ComandPressImage
    Friend WithEvents trbBlurAmount As System.Windows.Forms.TrackBar
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPageOilPaint As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents trbBrushWidth As System.Windows.Forms.TrackBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents trbVariance As System.Windows.Forms.TrackBar
    Friend WithEvents cpiOilPaint As ComandPressImage
    Friend WithEvents TabPagePixelate As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiPixelate As ComandPressImage
    Friend WithEvents trbPixelateVal As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPageSharpen As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents trbSharpenDepth As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cpiSharpen As ComandPressImage
    Friend WithEvents trbSharpenVal As System.Windows.Forms.TrackBar
    Friend WithEvents lblSharpenVal As System.Windows.Forms.Label
    Friend WithEvents TabPageEmboss As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents chbIsBW As System.Windows.Forms.CheckBox
    Friend WithEvents cpiEmboss As ComandPressImage
    Friend WithEvents trbEmbossVal As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPagePencil As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiPencil As ComandPressImage
    Friend WithEvents trbPencilVal As System.Windows.Forms.TrackBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiSetOriginal As ComandPressImage
    Friend WithEvents cpiUndo As ComandPressImage
    Friend WithEvents pbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
