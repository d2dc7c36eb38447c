<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorControl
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColorControl))
        Me.grbColor = New System.Windows.Forms.GroupBox
        Me.ImageListShape = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListMask = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chbColorize = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.nudSat = New System.Windows.Forms.NumericUpDown
        Me.nudHue = New System.Windows.Forms.NumericUpDown
        Me.trbHue = New System.Windows.Forms.TrackBar
        Me.trbSat = New System.Windows.Forms.TrackBar
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.cpiSepia1 = New WelmeLix.ComandPressImageSquare
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.cpiSepia2 = New WelmeLix.ComandPressImageSquare
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.cpiSepia3 = New WelmeLix.ComandPressImageSquare
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.cpiGrayScale = New WelmeLix.ComandPressImageSquare
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.nudTransparency = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.trbTransparency = New System.Windows.Forms.TrackBar
        Me.nudContrast = New System.Windows.Forms.NumericUpDown
        Me.nudBrightness = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.trbContrast = New System.Windows.Forms.TrackBar
        Me.trbBrightness = New System.Windows.Forms.TrackBar
        Me.grbColorful = New System.Windows.Forms.GroupBox
        Me.cpiColorful = New WelmeLix.ComandPressImage
        Me.cpiWaterMark = New WelmeLix.ComandPressImage
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.grbDoCrop = New System.Windows.Forms.GroupBox
        Me.cpiExitPreview = New WelmeLix.ComandPressImage
        Me.cpiPreview = New WelmeLix.ComandPressImage
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbColor.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nudSat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbHue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbSat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.nudTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbColorful.SuspendLayout()
        Me.grbDoCrop.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbColor
        '
        Me.grbColor.Controls.Add(Me.GroupBox2)
        Me.grbColor.Controls.Add(Me.GroupBox3)
        Me.grbColor.Controls.Add(Me.GroupBox4)
        Me.grbColor.Controls.Add(Me.grbColorful)
        Me.grbColor.Location = New System.Drawing.Point(0, -4)
        Me.grbColor.Name = "grbColor"
        Me.grbColor.Size = New System.Drawing.Size(236, 378)
        Me.grbColor.TabIndex = 12
        Me.grbColor.TabStop = False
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chbColorize)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.nudSat)
        Me.GroupBox2.Controls.Add(Me.nudHue)
        Me.GroupBox2.Controls.Add(Me.trbHue)
        Me.GroupBox2.Controls.Add(Me.trbSat)
        Me.GroupBox2.ForeColor = System.Drawing.Color.DarkBlue
        Me.GroupBox2.Location = New System.Drawing.Point(5, 147)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(224, 110)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        '
        'chbColorize
        '
        Me.chbColorize.AutoSize = True
        Me.chbColorize.Location = New System.Drawing.Point(72, 85)
        Me.chbColorize.Name = "chbColorize"
        Me.chbColorize.Size = New System.Drawing.Size(63, 17)
        Me.chbColorize.TabIndex = 50
        Me.chbColorize.Text = "Colorize"
        Me.chbColorize.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label2.Location = New System.Drawing.Point(5, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Saturation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label1.Location = New System.Drawing.Point(8, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Hue"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudSat
        '
        Me.nudSat.Location = New System.Drawing.Point(170, 50)
        Me.nudSat.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nudSat.Name = "nudSat"
        Me.nudSat.Size = New System.Drawing.Size(48, 20)
        Me.nudSat.TabIndex = 47
        Me.nudSat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudHue
        '
        Me.nudHue.Location = New System.Drawing.Point(170, 16)
        Me.nudHue.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.nudHue.Minimum = New Decimal(New Integer() {180, 0, 0, -2147483648})
        Me.nudHue.Name = "nudHue"
        Me.nudHue.Size = New System.Drawing.Size(48, 20)
        Me.nudHue.TabIndex = 46
        Me.nudHue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'trbHue
        '
        Me.trbHue.AutoSize = False
        Me.trbHue.Location = New System.Drawing.Point(66, 14)
        Me.trbHue.Maximum = 36
        Me.trbHue.Minimum = -36
        Me.trbHue.Name = "trbHue"
        Me.trbHue.Size = New System.Drawing.Size(108, 35)
        Me.trbHue.TabIndex = 44
        Me.trbHue.TickFrequency = 5
        '
        'trbSat
        '
        Me.trbSat.AutoSize = False
        Me.trbSat.Location = New System.Drawing.Point(66, 48)
        Me.trbSat.Maximum = 20
        Me.trbSat.Minimum = -20
        Me.trbSat.Name = "trbSat"
        Me.trbSat.Size = New System.Drawing.Size(108, 35)
        Me.trbSat.TabIndex = 45
        Me.trbSat.TickFrequency = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox9)
        Me.GroupBox3.Controls.Add(Me.GroupBox8)
        Me.GroupBox3.Controls.Add(Me.GroupBox7)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.ForeColor = System.Drawing.Color.DarkBlue
        Me.GroupBox3.Location = New System.Drawing.Point(5, 257)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(224, 66)
        Me.GroupBox3.TabIndex = 46
        Me.GroupBox3.TabStop = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cpiSepia1)
        Me.GroupBox9.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox9.Location = New System.Drawing.Point(4, 14)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(55, 48)
        Me.GroupBox9.TabIndex = 53
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Sepia1"
        '
        'cpiSepia1
        '
        Me.cpiSepia1.BackColor = System.Drawing.Color.SlateGray
        Me.cpiSepia1.BackGroundColor = System.Drawing.SystemColors.Control
        Me.cpiSepia1.Caption = ""
        Me.cpiSepia1.CaptionColor = System.Drawing.Color.DarkBlue
        Me.cpiSepia1.CaptionFont = Nothing
        Me.cpiSepia1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpiSepia1.Image = CType(resources.GetObject("cpiSepia1.Image"), System.Drawing.Image)
        Me.cpiSepia1.Location = New System.Drawing.Point(3, 13)
        Me.cpiSepia1.Name = "cpiSepia1"
        Me.cpiSepia1.Size = New System.Drawing.Size(45, 32)
        Me.cpiSepia1.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cpiSepia2)
        Me.GroupBox8.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox8.Location = New System.Drawing.Point(58, 14)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(55, 48)
        Me.GroupBox8.TabIndex = 52
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Sepia2"
        '
        'cpiSepia2
        '
        Me.cpiSepia2.BackColor = System.Drawing.Color.SlateGray
        Me.cpiSepia2.BackGroundColor = System.Drawing.SystemColors.Control
        Me.cpiSepia2.Caption = ""
        Me.cpiSepia2.CaptionColor = System.Drawing.Color.DarkBlue
        Me.cpiSepia2.CaptionFont = Nothing
        Me.cpiSepia2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpiSepia2.Image = CType(resources.GetObject("cpiSepia2.Image"), System.Drawing.Image)
        Me.cpiSepia2.Location = New System.Drawing.Point(3, 13)
        Me.cpiSepia2.Name = "cpiSepia2"
        Me.cpiSepia2.Size = New System.Drawing.Size(45, 32)
        Me.cpiSepia2.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cpiSepia3)
        Me.GroupBox7.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox7.Location = New System.Drawing.Point(112, 14)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(55, 48)
        Me.GroupBox7.TabIndex = 51
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Sepia3"
        '
        'cpiSepia3
        '
        Me.cpiSepia3.BackColor = System.Drawing.Color.SlateGray
        Me.cpiSepia3.BackGroundColor = System.Drawing.SystemColors.Control
        Me.cpiSepia3.Caption = ""
        Me.cpiSepia3.CaptionColor = System.Drawing.Color.DarkBlue
        Me.cpiSepia3.CaptionFont = Nothing
        Me.cpiSepia3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpiSepia3.Image = CType(resources.GetObject("cpiSepia3.Image"), System.Drawing.Image)
        Me.cpiSepia3.Location = New System.Drawing.Point(3, 13)
        Me.cpiSepia3.Name = "cpiSepia3"
        Me.cpiSepia3.Size = New System.Drawing.Size(45, 32)
        Me.cpiSepia3.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cpiGrayScale)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox5.Location = New System.Drawing.Point(166, 14)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(55, 48)
        Me.GroupBox5.TabIndex = 50
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Gray"
        '
        'cpiGrayScale
        '
        Me.cpiGrayScale.BackColor = System.Drawing.Color.SlateGray
        Me.cpiGrayScale.BackGroundColor = System.Drawing.SystemColors.Control
        Me.cpiGrayScale.Caption = ""
        Me.cpiGrayScale.CaptionColor = System.Drawing.Color.DarkBlue
        Me.cpiGrayScale.CaptionFont = Nothing
        Me.cpiGrayScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpiGrayScale.Image = CType(resources.GetObject("cpiGrayScale.Image"), System.Drawing.Image)
        Me.cpiGrayScale.Location = New System.Drawing.Point(3, 13)
        Me.cpiGrayScale.Name = "cpiGrayScale"
        Me.cpiGrayScale.Size = New System.Drawing.Size(45, 32)
        Me.cpiGrayScale.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.nudTransparency)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.trbTransparency)
        Me.GroupBox4.Controls.Add(Me.nudContrast)
        Me.GroupBox4.Controls.Add(Me.nudBrightness)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.trbContrast)
        Me.GroupBox4.Controls.Add(Me.trbBrightness)
        Me.GroupBox4.Location = New System.Drawing.Point(5, 10)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(224, 137)
        Me.GroupBox4.TabIndex = 47
        Me.GroupBox4.TabStop = False
        '
        'nudTransparency
        '
        Me.nudTransparency.Location = New System.Drawing.Point(172, 96)
        Me.nudTransparency.Name = "nudTransparency"
        Me.nudTransparency.Size = New System.Drawing.Size(48, 20)
        Me.nudTransparency.TabIndex = 45
        Me.nudTransparency.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label6.Location = New System.Drawing.Point(4, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Transparency"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'trbTransparency
        '
        Me.trbTransparency.AutoSize = False
        Me.trbTransparency.Location = New System.Drawing.Point(86, 94)
        Me.trbTransparency.Maximum = 100
        Me.trbTransparency.Name = "trbTransparency"
        Me.trbTransparency.Size = New System.Drawing.Size(89, 35)
        Me.trbTransparency.TabIndex = 43
        Me.trbTransparency.TickFrequency = 5
        Me.trbTransparency.Value = 100
        Me.nudTransparency.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'nudContrast
        '
        Me.nudContrast.Location = New System.Drawing.Point(171, 56)
        Me.nudContrast.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudContrast.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.nudContrast.Name = "nudContrast"
        Me.nudContrast.Size = New System.Drawing.Size(48, 20)
        Me.nudContrast.TabIndex = 42
        Me.nudContrast.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudBrightness
        '
        Me.nudBrightness.Location = New System.Drawing.Point(171, 16)
        Me.nudBrightness.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudBrightness.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.nudBrightness.Name = "nudBrightness"
        Me.nudBrightness.Size = New System.Drawing.Size(48, 20)
        Me.nudBrightness.TabIndex = 41
        Me.nudBrightness.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label5.Location = New System.Drawing.Point(3, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Contrast"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label4.Location = New System.Drawing.Point(3, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Brightness"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'trbContrast
        '
        Me.trbContrast.Location = New System.Drawing.Point(66, 54)
        Me.trbContrast.Minimum = -10
        Me.trbContrast.Name = "trbContrast"
        Me.trbContrast.Size = New System.Drawing.Size(108, 42)
        Me.trbContrast.TabIndex = 29
        '
        'trbBrightness
        '
        Me.trbBrightness.Location = New System.Drawing.Point(66, 14)
        Me.trbBrightness.Minimum = -10
        Me.trbBrightness.Name = "trbBrightness"
        Me.trbBrightness.Size = New System.Drawing.Size(108, 42)
        Me.trbBrightness.TabIndex = 28
        '
        'grbColorful
        '
        Me.grbColorful.Controls.Add(Me.cpiColorful)
        Me.grbColorful.Controls.Add(Me.cpiWaterMark)
        Me.grbColorful.Location = New System.Drawing.Point(5, 320)
        Me.grbColorful.Name = "grbColorful"
        Me.grbColorful.Size = New System.Drawing.Size(224, 50)
        Me.grbColorful.TabIndex = 49
        Me.grbColorful.TabStop = False
        '
        'cpiColorful
        '
        Me.cpiColorful.BackColor = System.Drawing.Color.SlateGray
        Me.cpiColorful.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiColorful.Caption = "Origin Color"
        Me.cpiColorful.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiColorful.CaptionFont = Nothing
        Me.cpiColorful.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiColorful.Image = CType(resources.GetObject("cpiColorful.Image"), System.Drawing.Image)
        Me.cpiColorful.Location = New System.Drawing.Point(114, 8)
        Me.cpiColorful.Name = "cpiColorful"
        Me.cpiColorful.Size = New System.Drawing.Size(105, 40)
        Me.cpiColorful.TabIndex = 8
        Me.cpiColorful.ToolTipCaption = ""
        '
        'cpiWaterMark
        '
        Me.cpiWaterMark.BackColor = System.Drawing.Color.SlateGray
        Me.cpiWaterMark.BackGroundColor = System.Drawing.Color.LightGray
        Me.cpiWaterMark.Caption = "Watermark"
        Me.cpiWaterMark.CaptionColor = System.Drawing.SystemColors.ControlText
        Me.cpiWaterMark.CaptionFont = Nothing
        Me.cpiWaterMark.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.cpiWaterMark.Image = CType(resources.GetObject("cpiWaterMark.Image"), System.Drawing.Image)
        Me.cpiWaterMark.Location = New System.Drawing.Point(6, 8)
        Me.cpiWaterMark.Name = "cpiWaterMark"
        Me.cpiWaterMark.Size = New System.Drawing.Size(105, 40)
        Me.cpiWaterMark.TabIndex = 9
        Me.cpiWaterMark.ToolTipCaption = ""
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
        Me.grbDoCrop.Location = New System.Drawing.Point(0, 376)
        Me.grbDoCrop.Name = "grbDoCrop"
        Me.grbDoCrop.Size = New System.Drawing.Size(236, 53)
        Me.grbDoCrop.TabIndex = 11
        Me.grbDoCrop.TabStop = False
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
        Me.cpiExitPreview.Location = New System.Drawing.Point(53, 8)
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
        Me.cpiPreview.Location = New System.Drawing.Point(53, 8)
        Me.cpiPreview.Name = "cpiPreview"
        Me.cpiPreview.Size = New System.Drawing.Size(130, 43)
        Me.cpiPreview.TabIndex = 5
        Me.cpiPreview.ToolTipCaption = ""
        '
        'ColorControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.Controls.Add(Me.grbColor)
        Me.Controls.Add(Me.grbDoCrop)
        Me.Name = "ColorControl"
        Me.Size = New System.Drawing.Size(242, 440)
        Me.grbColor.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nudSat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbHue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbSat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.nudTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudContrast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbContrast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbColorful.ResumeLayout(False)
        Me.grbDoCrop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbColor As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiSepia1 As WelmeLix.ComandPressImageSquare
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiSepia2 As WelmeLix.ComandPressImageSquare
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiSepia3 As WelmeLix.ComandPressImageSquare
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cpiGrayScale As WelmeLix.ComandPressImageSquare
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents nudTransparency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents trbTransparency As System.Windows.Forms.TrackBar
    Friend WithEvents nudContrast As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudBrightness As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents trbContrast As System.Windows.Forms.TrackBar
    Friend WithEvents trbBrightness As System.Windows.Forms.TrackBar
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chbColorize As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudSat As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudHue As System.Windows.Forms.NumericUpDown
    Friend WithEvents trbHue As System.Windows.Forms.TrackBar
    Friend WithEvents trbSat As System.Windows.Forms.TrackBar
    Friend WithEvents grbColorful As System.Windows.Forms.GroupBox
    Friend WithEvents cpiColorful As WelmeLix.ComandPressImage
    Friend WithEvents cpiWaterMark As WelmeLix.ComandPressImage
    Friend WithEvents grbDoCrop As System.Windows.Forms.GroupBox
    Friend WithEvents cpiExitPreview As WelmeLix.ComandPressImage
    Friend WithEvents cpiPreview As WelmeLix.ComandPressImage
    Friend WithEvents ImageListMask As System.Windows.Forms.ImageList
    Friend WithEvents ImageListShape As System.Windows.Forms.ImageList
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
