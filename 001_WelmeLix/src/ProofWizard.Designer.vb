<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProofWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProofWizard))
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.rdbSlide = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlMainStep = New System.Windows.Forms.Panel()
        Me.chbRunInBackground = New System.Windows.Forms.CheckBox()
        Me.lblSmoothingMode = New System.Windows.Forms.Label()
        Me.cmbSmoothingMode = New System.Windows.Forms.ComboBox()
        Me.lblScaleCoef = New System.Windows.Forms.Label()
        Me.txtScaleCoef = New System.Windows.Forms.TextBox()
        Me.btnSaveBrowse = New System.Windows.Forms.Button()
        Me.txtSaveBrowse = New System.Windows.Forms.TextBox()
        Me.rdbPdf = New System.Windows.Forms.RadioButton()
        Me.cmbQuality = New System.Windows.Forms.ComboBox()
        Me.lblQuality = New System.Windows.Forms.Label()
        Me.pnlSlideStep1 = New System.Windows.Forms.Panel()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbFooterAlignment = New System.Windows.Forms.ComboBox()
        Me.cmbHeaderAlignment = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFooter = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.pnlContactStep1 = New System.Windows.Forms.Panel()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.rdbQualityLow = New System.Windows.Forms.RadioButton()
        Me.rdbQualityMedium = New System.Windows.Forms.RadioButton()
        Me.rdbQualityHigh = New System.Windows.Forms.RadioButton()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.btnContactBrowse = New System.Windows.Forms.Button()
        Me.rdbPrinter = New System.Windows.Forms.RadioButton()
        Me.txtContactBrowse = New System.Windows.Forms.TextBox()
        Me.rdbDirectory = New System.Windows.Forms.RadioButton()
        Me.btnContactColor = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.btnAudioBrowse = New System.Windows.Forms.Button()
        Me.txtAudioFile = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnSlideShowBrowse = New System.Windows.Forms.Button()
        Me.txtSlideShowBrowse = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkRepeat = New System.Windows.Forms.CheckBox()
        Me.CD = New System.Windows.Forms.ColorDialog()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.pnlInitialize = New System.Windows.Forms.Panel()
        Me.btnSaveError = New System.Windows.Forms.Button()
        Me.prgLogProgress = New System.Windows.Forms.ProgressBar()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lvwLogWarning = New System.Windows.Forms.ListBox()
        Me.lvwLogError = New System.Windows.Forms.ListBox()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.pnlMainStep.SuspendLayout()
        Me.pnlSlideStep1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlContactStep1.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnlInitialize.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.SystemColors.Control
        Me.btnNext.Enabled = False
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(344, 422)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 29)
        Me.btnNext.TabIndex = 20
        Me.btnNext.Text = "Next>"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.SystemColors.Control
        Me.btnBack.Enabled = False
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBack.Location = New System.Drawing.Point(257, 422)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(87, 29)
        Me.btnBack.TabIndex = 21
        Me.btnBack.Text = "<Back"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(485, 422)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 29)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'rdbSlide
        '
        Me.rdbSlide.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbSlide.Location = New System.Drawing.Point(41, 171)
        Me.rdbSlide.Name = "rdbSlide"
        Me.rdbSlide.Size = New System.Drawing.Size(299, 31)
        Me.rdbSlide.TabIndex = 0
        Me.rdbSlide.Text = "Slide Show Presentation"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(19, 402)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(653, 3)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        '
        'pnlMainStep
        '
        Me.pnlMainStep.Controls.Add(Me.chbRunInBackground)
        Me.pnlMainStep.Controls.Add(Me.lblSmoothingMode)
        Me.pnlMainStep.Controls.Add(Me.cmbSmoothingMode)
        Me.pnlMainStep.Controls.Add(Me.lblScaleCoef)
        Me.pnlMainStep.Controls.Add(Me.txtScaleCoef)
        Me.pnlMainStep.Controls.Add(Me.btnSaveBrowse)
        Me.pnlMainStep.Controls.Add(Me.txtSaveBrowse)
        Me.pnlMainStep.Controls.Add(Me.rdbPdf)
        Me.pnlMainStep.Controls.Add(Me.rdbSlide)
        Me.pnlMainStep.Controls.Add(Me.cmbQuality)
        Me.pnlMainStep.Controls.Add(Me.lblQuality)
        Me.pnlMainStep.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainStep.Name = "pnlMainStep"
        Me.pnlMainStep.Size = New System.Drawing.Size(691, 401)
        Me.pnlMainStep.TabIndex = 43
        '
        'chbRunInBackground
        '
        Me.chbRunInBackground.AutoSize = True
        Me.chbRunInBackground.Location = New System.Drawing.Point(41, 262)
        Me.chbRunInBackground.Name = "chbRunInBackground"
        Me.chbRunInBackground.Size = New System.Drawing.Size(154, 21)
        Me.chbRunInBackground.TabIndex = 96
        Me.chbRunInBackground.Text = "Run in Background"
        Me.chbRunInBackground.UseVisualStyleBackColor = True
        '
        'lblSmoothingMode
        '
        Me.lblSmoothingMode.AutoSize = True
        Me.lblSmoothingMode.Location = New System.Drawing.Point(440, 329)
        Me.lblSmoothingMode.Name = "lblSmoothingMode"
        Me.lblSmoothingMode.Size = New System.Drawing.Size(117, 17)
        Me.lblSmoothingMode.TabIndex = 95
        Me.lblSmoothingMode.Text = "Smoothing Mode"
        Me.lblSmoothingMode.Visible = False
        '
        'cmbSmoothingMode
        '
        Me.cmbSmoothingMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSmoothingMode.FormattingEnabled = True
        Me.cmbSmoothingMode.Items.AddRange(New Object() {"Default", "AntiAlias", "HighQuality"})
        Me.cmbSmoothingMode.Location = New System.Drawing.Point(560, 321)
        Me.cmbSmoothingMode.Name = "cmbSmoothingMode"
        Me.cmbSmoothingMode.Size = New System.Drawing.Size(117, 25)
        Me.cmbSmoothingMode.TabIndex = 94
        Me.cmbSmoothingMode.Visible = False
        '
        'lblScaleCoef
        '
        Me.lblScaleCoef.AutoSize = True
        Me.lblScaleCoef.Location = New System.Drawing.Point(440, 276)
        Me.lblScaleCoef.Name = "lblScaleCoef"
        Me.lblScaleCoef.Size = New System.Drawing.Size(80, 17)
        Me.lblScaleCoef.TabIndex = 93
        Me.lblScaleCoef.Text = "Scale Coef"
        Me.lblScaleCoef.Visible = False
        '
        'txtScaleCoef
        '
        Me.txtScaleCoef.Location = New System.Drawing.Point(560, 273)
        Me.txtScaleCoef.Name = "txtScaleCoef"
        Me.txtScaleCoef.Size = New System.Drawing.Size(117, 25)
        Me.txtScaleCoef.TabIndex = 92
        Me.txtScaleCoef.Visible = False
        '
        'btnSaveBrowse
        '
        Me.btnSaveBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSaveBrowse.Location = New System.Drawing.Point(35, 51)
        Me.btnSaveBrowse.Name = "btnSaveBrowse"
        Me.btnSaveBrowse.Size = New System.Drawing.Size(93, 30)
        Me.btnSaveBrowse.TabIndex = 90
        Me.btnSaveBrowse.Text = "Browse..."
        '
        'txtSaveBrowse
        '
        Me.txtSaveBrowse.Location = New System.Drawing.Point(140, 53)
        Me.txtSaveBrowse.Name = "txtSaveBrowse"
        Me.txtSaveBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSaveBrowse.Size = New System.Drawing.Size(525, 25)
        Me.txtSaveBrowse.TabIndex = 91
        '
        'rdbPdf
        '
        Me.rdbPdf.Checked = True
        Me.rdbPdf.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbPdf.Location = New System.Drawing.Point(41, 116)
        Me.rdbPdf.Name = "rdbPdf"
        Me.rdbPdf.Size = New System.Drawing.Size(299, 31)
        Me.rdbPdf.TabIndex = 3
        Me.rdbPdf.TabStop = True
        Me.rdbPdf.Text = "PDF"
        '
        'cmbQuality
        '
        Me.cmbQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbQuality.Items.AddRange(New Object() {"High", "Medium", "Low"})
        Me.cmbQuality.Location = New System.Drawing.Point(572, 120)
        Me.cmbQuality.Name = "cmbQuality"
        Me.cmbQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbQuality.Size = New System.Drawing.Size(93, 25)
        Me.cmbQuality.TabIndex = 50
        '
        'lblQuality
        '
        Me.lblQuality.AutoSize = True
        Me.lblQuality.Location = New System.Drawing.Point(513, 123)
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.Size = New System.Drawing.Size(57, 17)
        Me.lblQuality.TabIndex = 51
        Me.lblQuality.Text = "Quality:"
        '
        'pnlSlideStep1
        '
        Me.pnlSlideStep1.Controls.Add(Me.btnColor)
        Me.pnlSlideStep1.Controls.Add(Me.Label2)
        Me.pnlSlideStep1.Controls.Add(Me.GroupBox2)
        Me.pnlSlideStep1.Controls.Add(Me.GroupBox3)
        Me.pnlSlideStep1.Controls.Add(Me.GroupBox4)
        Me.pnlSlideStep1.Controls.Add(Me.chkRepeat)
        Me.pnlSlideStep1.Location = New System.Drawing.Point(0, 0)
        Me.pnlSlideStep1.Name = "pnlSlideStep1"
        Me.pnlSlideStep1.Size = New System.Drawing.Size(691, 401)
        Me.pnlSlideStep1.TabIndex = 44
        '
        'btnColor
        '
        Me.btnColor.BackColor = System.Drawing.Color.Black
        Me.btnColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnColor.Location = New System.Drawing.Point(149, 226)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(88, 30)
        Me.btnColor.TabIndex = 7
        Me.btnColor.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 230)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(345, 21)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Background Color:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbFooterAlignment)
        Me.GroupBox2.Controls.Add(Me.cmbHeaderAlignment)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtFooter)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtHeader)
        Me.GroupBox2.Controls.Add(Me.pnlContactStep1)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(672, 103)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Header/Footer"
        '
        'cmbFooterAlignment
        '
        Me.cmbFooterAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFooterAlignment.Items.AddRange(New Object() {"Left", "Center", "Right"})
        Me.cmbFooterAlignment.Location = New System.Drawing.Point(485, 64)
        Me.cmbFooterAlignment.Name = "cmbFooterAlignment"
        Me.cmbFooterAlignment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFooterAlignment.Size = New System.Drawing.Size(94, 25)
        Me.cmbFooterAlignment.TabIndex = 3
        '
        'cmbHeaderAlignment
        '
        Me.cmbHeaderAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHeaderAlignment.Items.AddRange(New Object() {"Left", "Center", "Right"})
        Me.cmbHeaderAlignment.Location = New System.Drawing.Point(485, 24)
        Me.cmbHeaderAlignment.Name = "cmbHeaderAlignment"
        Me.cmbHeaderAlignment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbHeaderAlignment.Size = New System.Drawing.Size(94, 25)
        Me.cmbHeaderAlignment.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(383, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(280, 22)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Alignment:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(383, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(280, 22)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Alignment:"
        '
        'txtFooter
        '
        Me.txtFooter.Location = New System.Drawing.Point(140, 64)
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFooter.Size = New System.Drawing.Size(131, 25)
        Me.txtFooter.TabIndex = 2
        Me.txtFooter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(28, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(345, 22)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Footer:"
        '
        'txtHeader
        '
        Me.txtHeader.Location = New System.Drawing.Point(140, 27)
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHeader.Size = New System.Drawing.Size(131, 25)
        Me.txtHeader.TabIndex = 0
        Me.txtHeader.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlContactStep1
        '
        Me.pnlContactStep1.Controls.Add(Me.GroupBox9)
        Me.pnlContactStep1.Controls.Add(Me.GroupBox8)
        Me.pnlContactStep1.Controls.Add(Me.btnContactColor)
        Me.pnlContactStep1.Controls.Add(Me.Label13)
        Me.pnlContactStep1.Location = New System.Drawing.Point(0, 0)
        Me.pnlContactStep1.Name = "pnlContactStep1"
        Me.pnlContactStep1.Size = New System.Drawing.Size(691, 401)
        Me.pnlContactStep1.TabIndex = 47
        Me.pnlContactStep1.Visible = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.rdbQualityLow)
        Me.GroupBox9.Controls.Add(Me.rdbQualityMedium)
        Me.GroupBox9.Controls.Add(Me.rdbQualityHigh)
        Me.GroupBox9.Location = New System.Drawing.Point(9, 244)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(672, 144)
        Me.GroupBox9.TabIndex = 26
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Quality"
        '
        'rdbQualityLow
        '
        Me.rdbQualityLow.Location = New System.Drawing.Point(22, 99)
        Me.rdbQualityLow.Name = "rdbQualityLow"
        Me.rdbQualityLow.Size = New System.Drawing.Size(622, 27)
        Me.rdbQualityLow.TabIndex = 6
        Me.rdbQualityLow.Text = "Low"
        Me.rdbQualityLow.UseVisualStyleBackColor = True
        '
        'rdbQualityMedium
        '
        Me.rdbQualityMedium.Checked = True
        Me.rdbQualityMedium.Location = New System.Drawing.Point(22, 69)
        Me.rdbQualityMedium.Name = "rdbQualityMedium"
        Me.rdbQualityMedium.Size = New System.Drawing.Size(622, 27)
        Me.rdbQualityMedium.TabIndex = 5
        Me.rdbQualityMedium.TabStop = True
        Me.rdbQualityMedium.Text = "Medium"
        Me.rdbQualityMedium.UseVisualStyleBackColor = True
        '
        'rdbQualityHigh
        '
        Me.rdbQualityHigh.Location = New System.Drawing.Point(22, 40)
        Me.rdbQualityHigh.Name = "rdbQualityHigh"
        Me.rdbQualityHigh.Size = New System.Drawing.Size(622, 27)
        Me.rdbQualityHigh.TabIndex = 4
        Me.rdbQualityHigh.Text = "High"
        Me.rdbQualityHigh.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.btnContactBrowse)
        Me.GroupBox8.Controls.Add(Me.rdbPrinter)
        Me.GroupBox8.Controls.Add(Me.txtContactBrowse)
        Me.GroupBox8.Controls.Add(Me.rdbDirectory)
        Me.GroupBox8.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(672, 179)
        Me.GroupBox8.TabIndex = 25
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Location"
        '
        'btnContactBrowse
        '
        Me.btnContactBrowse.Enabled = False
        Me.btnContactBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnContactBrowse.Location = New System.Drawing.Point(401, 131)
        Me.btnContactBrowse.Name = "btnContactBrowse"
        Me.btnContactBrowse.Size = New System.Drawing.Size(94, 30)
        Me.btnContactBrowse.TabIndex = 20
        Me.btnContactBrowse.Text = "Browse..."
        '
        'rdbPrinter
        '
        Me.rdbPrinter.Checked = True
        Me.rdbPrinter.Location = New System.Drawing.Point(22, 41)
        Me.rdbPrinter.Name = "rdbPrinter"
        Me.rdbPrinter.Size = New System.Drawing.Size(622, 22)
        Me.rdbPrinter.TabIndex = 4
        Me.rdbPrinter.TabStop = True
        Me.rdbPrinter.Text = "Printer"
        Me.rdbPrinter.UseVisualStyleBackColor = True
        '
        'txtContactBrowse
        '
        Me.txtContactBrowse.Enabled = False
        Me.txtContactBrowse.Location = New System.Drawing.Point(177, 96)
        Me.txtContactBrowse.Name = "txtContactBrowse"
        Me.txtContactBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactBrowse.Size = New System.Drawing.Size(318, 25)
        Me.txtContactBrowse.TabIndex = 19
        '
        'rdbDirectory
        '
        Me.rdbDirectory.Location = New System.Drawing.Point(22, 99)
        Me.rdbDirectory.Name = "rdbDirectory"
        Me.rdbDirectory.Size = New System.Drawing.Size(622, 22)
        Me.rdbDirectory.TabIndex = 5
        Me.rdbDirectory.Text = "Location on disk:"
        Me.rdbDirectory.UseVisualStyleBackColor = True
        '
        'btnContactColor
        '
        Me.btnContactColor.BackColor = System.Drawing.Color.Gainsboro
        Me.btnContactColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnContactColor.Location = New System.Drawing.Point(302, 204)
        Me.btnContactColor.Name = "btnContactColor"
        Me.btnContactColor.Size = New System.Drawing.Size(88, 30)
        Me.btnContactColor.TabIndex = 23
        Me.btnContactColor.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(74, 210)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(544, 21)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "Background Color:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(28, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(345, 22)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Header:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnPlay)
        Me.GroupBox3.Controls.Add(Me.btnAudioBrowse)
        Me.GroupBox3.Controls.Add(Me.txtAudioFile)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 123)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(672, 83)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sound Effect"
        '
        'btnPlay
        '
        Me.btnPlay.Image = CType(resources.GetObject("btnPlay.Image"), System.Drawing.Image)
        Me.btnPlay.Location = New System.Drawing.Point(635, 28)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(28, 30)
        Me.btnPlay.TabIndex = 6
        '
        'btnAudioBrowse
        '
        Me.btnAudioBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAudioBrowse.Location = New System.Drawing.Point(532, 28)
        Me.btnAudioBrowse.Name = "btnAudioBrowse"
        Me.btnAudioBrowse.Size = New System.Drawing.Size(93, 30)
        Me.btnAudioBrowse.TabIndex = 5
        Me.btnAudioBrowse.Text = "Browse..."
        '
        'txtAudioFile
        '
        Me.txtAudioFile.Location = New System.Drawing.Point(140, 31)
        Me.txtAudioFile.Name = "txtAudioFile"
        Me.txtAudioFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAudioFile.Size = New System.Drawing.Size(280, 25)
        Me.txtAudioFile.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(28, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(495, 27)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Audio file:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnSlideShowBrowse)
        Me.GroupBox4.Controls.Add(Me.txtSlideShowBrowse)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 278)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(672, 113)
        Me.GroupBox4.TabIndex = 20
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Location"
        '
        'btnSlideShowBrowse
        '
        Me.btnSlideShowBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSlideShowBrowse.Location = New System.Drawing.Point(401, 71)
        Me.btnSlideShowBrowse.Name = "btnSlideShowBrowse"
        Me.btnSlideShowBrowse.Size = New System.Drawing.Size(94, 29)
        Me.btnSlideShowBrowse.TabIndex = 11
        Me.btnSlideShowBrowse.Text = "Browse..."
        '
        'txtSlideShowBrowse
        '
        Me.txtSlideShowBrowse.Location = New System.Drawing.Point(177, 36)
        Me.txtSlideShowBrowse.Name = "txtSlideShowBrowse"
        Me.txtSlideShowBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSlideShowBrowse.Size = New System.Drawing.Size(318, 25)
        Me.txtSlideShowBrowse.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(19, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(634, 22)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Location on disk:"
        '
        'chkRepeat
        '
        Me.chkRepeat.Checked = True
        Me.chkRepeat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRepeat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRepeat.Location = New System.Drawing.Point(373, 230)
        Me.chkRepeat.Name = "chkRepeat"
        Me.chkRepeat.Size = New System.Drawing.Size(280, 21)
        Me.chkRepeat.TabIndex = 8
        Me.chkRepeat.Text = "Automatically repeat slide show"
        '
        'CD
        '
        Me.CD.ShowHelp = True
        '
        'pnlInitialize
        '
        Me.pnlInitialize.Controls.Add(Me.btnSaveError)
        Me.pnlInitialize.Controls.Add(Me.prgLogProgress)
        Me.pnlInitialize.Controls.Add(Me.PictureBox2)
        Me.pnlInitialize.Controls.Add(Me.PictureBox1)
        Me.pnlInitialize.Controls.Add(Me.lvwLogWarning)
        Me.pnlInitialize.Controls.Add(Me.lvwLogError)
        Me.pnlInitialize.Location = New System.Drawing.Point(0, 0)
        Me.pnlInitialize.Name = "pnlInitialize"
        Me.pnlInitialize.Size = New System.Drawing.Size(691, 401)
        Me.pnlInitialize.TabIndex = 49
        '
        'btnSaveError
        '
        Me.btnSaveError.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSaveError.Image = CType(resources.GetObject("btnSaveError.Image"), System.Drawing.Image)
        Me.btnSaveError.Location = New System.Drawing.Point(648, 144)
        Me.btnSaveError.Name = "btnSaveError"
        Me.btnSaveError.Size = New System.Drawing.Size(37, 41)
        Me.btnSaveError.TabIndex = 7
        Me.btnSaveError.Visible = False
        '
        'prgLogProgress
        '
        Me.prgLogProgress.Location = New System.Drawing.Point(47, 190)
        Me.prgLogProgress.Name = "prgLogProgress"
        Me.prgLogProgress.Size = New System.Drawing.Size(597, 14)
        Me.prgLogProgress.TabIndex = 4
        Me.prgLogProgress.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(6, 21)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(37, 51)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(18, 216)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(19, 51)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'lvwLogWarning
        '
        Me.lvwLogWarning.HorizontalScrollbar = True
        Me.lvwLogWarning.ItemHeight = 17
        Me.lvwLogWarning.Location = New System.Drawing.Point(47, 206)
        Me.lvwLogWarning.Name = "lvwLogWarning"
        Me.lvwLogWarning.Size = New System.Drawing.Size(597, 157)
        Me.lvwLogWarning.TabIndex = 1
        '
        'lvwLogError
        '
        Me.lvwLogError.HorizontalScrollbar = True
        Me.lvwLogError.ItemHeight = 17
        Me.lvwLogError.Location = New System.Drawing.Point(47, 10)
        Me.lvwLogError.Name = "lvwLogError"
        Me.lvwLogError.Size = New System.Drawing.Size(597, 157)
        Me.lvwLogError.TabIndex = 0
        '
        'ProofWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(750, 487)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMainStep)
        Me.Controls.Add(Me.pnlSlideStep1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlInitialize)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProofWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Proof Wizard"
        Me.pnlMainStep.ResumeLayout(False)
        Me.pnlMainStep.PerformLayout()
        Me.pnlSlideStep1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlContactStep1.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.pnlInitialize.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbSlide As System.Windows.Forms.RadioButton
    Friend WithEvents pnlMainStep As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CD As System.Windows.Forms.ColorDialog
    Friend WithEvents pnlSlideStep1 As System.Windows.Forms.Panel
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents chkRepeat As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents txtFooter As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAudioFile As System.Windows.Forms.TextBox
    Friend WithEvents btnAudioBrowse As System.Windows.Forms.Button
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnSlideShowBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbHeaderAlignment As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFooterAlignment As System.Windows.Forms.ComboBox
    Friend WithEvents txtSlideShowBrowse As System.Windows.Forms.TextBox
    Friend WithEvents pnlContactStep1 As System.Windows.Forms.Panel
    Friend WithEvents rdbPdf As System.Windows.Forms.RadioButton
    Friend WithEvents txtContactBrowse As System.Windows.Forms.TextBox
    Friend WithEvents btnContactBrowse As System.Windows.Forms.Button
    Friend WithEvents btnSaveBrowse As System.Windows.Forms.Button
    Friend WithEvents txtSaveBrowse As System.Windows.Forms.TextBox
    Friend WithEvents btnContactColor As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents pnlInitialize As System.Windows.Forms.Panel
    Friend WithEvents lvwLogError As System.Windows.Forms.ListBox
    Friend WithEvents lvwLogWarning As System.Windows.Forms.ListBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents prgLogProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents btnSaveError As System.Windows.Forms.Button
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbPrinter As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDirectory As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbQualityHigh As System.Windows.Forms.RadioButton
    Friend WithEvents rdbQualityLow As System.Windows.Forms.RadioButton
    Friend WithEvents rdbQualityMedium As System.Windows.Forms.RadioButton
    Friend WithEvents cmbQuality As System.Windows.Forms.ComboBox
    Friend WithEvents lblQuality As System.Windows.Forms.Label
    Friend WithEvents cmbSmoothingMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblScaleCoef As System.Windows.Forms.Label
    Friend WithEvents txtScaleCoef As System.Windows.Forms.TextBox
    Friend WithEvents lblSmoothingMode As System.Windows.Forms.Label
    Friend WithEvents chbRunInBackground As System.Windows.Forms.CheckBox
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
End Class
