<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateProperties
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtCalcAns As System.Windows.Forms.TextBox
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents grbCalc As System.Windows.Forms.GroupBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtCalc As System.Windows.Forms.TextBox
    Friend WithEvents bntReset As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents nudHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudY As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudX As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdbMM As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCM As System.Windows.Forms.RadioButton
    Friend WithEvents rdbIN As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAlbumW As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtAlbumH As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtRotate As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplateProperties))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rdbMM = New System.Windows.Forms.RadioButton()
        Me.rdbCM = New System.Windows.Forms.RadioButton()
        Me.rdbIN = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtAlbumH = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtAlbumW = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtRotate = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.nudX = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.nudHeight = New System.Windows.Forms.NumericUpDown()
        Me.nudY = New System.Windows.Forms.NumericUpDown()
        Me.nudWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.bntReset = New System.Windows.Forms.Button()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.grbCalc = New System.Windows.Forms.GroupBox()
        Me.txtCalcAns = New System.Windows.Forms.TextBox()
        Me.txtCalc = New System.Windows.Forms.TextBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbCalc.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(155, 404)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 36
        Me.btnOK.Text = "Apply"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(12, 404)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 35
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtWidth)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtHeight)
        Me.GroupBox1.Controls.Add(Me.txtY)
        Me.GroupBox1.Controls.Add(Me.txtX)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 96)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Bounds"
        '
        'txtWidth
        '
        Me.txtWidth.AllowDrop = True
        Me.txtWidth.Location = New System.Drawing.Point(247, 24)
        Me.txtWidth.MaxLength = 7
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWidth.Size = New System.Drawing.Size(56, 21)
        Me.txtWidth.TabIndex = 4
        Me.txtWidth.Text = "0"
        Me.txtWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(192, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 23)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Width:"
        '
        'txtHeight
        '
        Me.txtHeight.AllowDrop = True
        Me.txtHeight.Location = New System.Drawing.Point(247, 61)
        Me.txtHeight.MaxLength = 7
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHeight.Size = New System.Drawing.Size(56, 21)
        Me.txtHeight.TabIndex = 6
        Me.txtHeight.Text = "0"
        Me.txtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtY
        '
        Me.txtY.AllowDrop = True
        Me.txtY.Location = New System.Drawing.Point(80, 61)
        Me.txtY.MaxLength = 7
        Me.txtY.Name = "txtY"
        Me.txtY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtY.Size = New System.Drawing.Size(56, 21)
        Me.txtY.TabIndex = 2
        Me.txtY.Text = "0"
        Me.txtY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtX
        '
        Me.txtX.AllowDrop = True
        Me.txtX.Location = New System.Drawing.Point(80, 24)
        Me.txtX.MaxLength = 7
        Me.txtX.Name = "txtX"
        Me.txtX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtX.Size = New System.Drawing.Size(56, 21)
        Me.txtX.TabIndex = 0
        Me.txtX.Text = "0"
        Me.txtX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(192, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 23)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Height:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Y:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(359, 23)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Units of measure:"
        '
        'rdbMM
        '
        Me.rdbMM.Checked = True
        Me.rdbMM.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbMM.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rdbMM.Location = New System.Drawing.Point(117, 2)
        Me.rdbMM.Name = "rdbMM"
        Me.rdbMM.Size = New System.Drawing.Size(50, 24)
        Me.rdbMM.TabIndex = 8
        Me.rdbMM.TabStop = True
        Me.rdbMM.Text = "mm"
        '
        'rdbCM
        '
        Me.rdbCM.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbCM.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rdbCM.Location = New System.Drawing.Point(167, 2)
        Me.rdbCM.Name = "rdbCM"
        Me.rdbCM.Size = New System.Drawing.Size(50, 24)
        Me.rdbCM.TabIndex = 40
        Me.rdbCM.Text = "cm"
        '
        'rdbIN
        '
        Me.rdbIN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbIN.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rdbIN.Location = New System.Drawing.Point(217, 2)
        Me.rdbIN.Name = "rdbIN"
        Me.rdbIN.Size = New System.Drawing.Size(50, 24)
        Me.rdbIN.TabIndex = 42
        Me.rdbIN.Text = "in"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtAlbumH)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtAlbumW)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 279)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 56)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        '
        'txtAlbumH
        '
        Me.txtAlbumH.BackColor = System.Drawing.SystemColors.Control
        Me.txtAlbumH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAlbumH.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtAlbumH.ForeColor = System.Drawing.Color.Black
        Me.txtAlbumH.Location = New System.Drawing.Point(260, 25)
        Me.txtAlbumH.MaxLength = 7
        Me.txtAlbumH.Name = "txtAlbumH"
        Me.txtAlbumH.ReadOnly = True
        Me.txtAlbumH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAlbumH.Size = New System.Drawing.Size(43, 13)
        Me.txtAlbumH.TabIndex = 8
        Me.txtAlbumH.Text = "0"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label7.Location = New System.Drawing.Point(192, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(168, 23)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Page Height:"
        '
        'txtAlbumW
        '
        Me.txtAlbumW.BackColor = System.Drawing.SystemColors.Control
        Me.txtAlbumW.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAlbumW.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtAlbumW.ForeColor = System.Drawing.Color.Black
        Me.txtAlbumW.Location = New System.Drawing.Point(90, 25)
        Me.txtAlbumW.MaxLength = 7
        Me.txtAlbumW.Name = "txtAlbumW"
        Me.txtAlbumW.ReadOnly = True
        Me.txtAlbumW.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAlbumW.Size = New System.Drawing.Size(43, 13)
        Me.txtAlbumW.TabIndex = 6
        Me.txtAlbumW.Text = "0"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label6.Location = New System.Drawing.Point(24, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(168, 23)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Page Width:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtRotate)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 218)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 64)
        Me.GroupBox3.TabIndex = 44
        Me.GroupBox3.TabStop = False
        '
        'txtRotate
        '
        Me.txtRotate.Location = New System.Drawing.Point(164, 24)
        Me.txtRotate.MaxLength = 4
        Me.txtRotate.Name = "txtRotate"
        Me.txtRotate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRotate.Size = New System.Drawing.Size(56, 21)
        Me.txtRotate.TabIndex = 0
        Me.txtRotate.Text = "0"
        Me.txtRotate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(52, 27)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(280, 23)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Rotate angle:"
        '
        'nudX
        '
        Me.nudX.DecimalPlaces = 2
        Me.nudX.Location = New System.Drawing.Point(80, 25)
        Me.nudX.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudX.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.nudX.Name = "nudX"
        Me.nudX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nudX.Size = New System.Drawing.Size(74, 21)
        Me.nudX.TabIndex = 2
        Me.nudX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.nudHeight)
        Me.GroupBox4.Controls.Add(Me.nudY)
        Me.GroupBox4.Controls.Add(Me.nudWidth)
        Me.GroupBox4.Controls.Add(Me.nudX)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Location = New System.Drawing.Point(0, 125)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(384, 96)
        Me.GroupBox4.TabIndex = 45
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Offset"
        '
        'nudHeight
        '
        Me.nudHeight.DecimalPlaces = 2
        Me.nudHeight.Location = New System.Drawing.Point(247, 62)
        Me.nudHeight.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudHeight.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.nudHeight.Name = "nudHeight"
        Me.nudHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nudHeight.Size = New System.Drawing.Size(74, 21)
        Me.nudHeight.TabIndex = 10
        Me.nudHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudY
        '
        Me.nudY.DecimalPlaces = 2
        Me.nudY.Location = New System.Drawing.Point(80, 62)
        Me.nudY.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudY.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.nudY.Name = "nudY"
        Me.nudY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nudY.Size = New System.Drawing.Size(74, 21)
        Me.nudY.TabIndex = 9
        Me.nudY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nudWidth
        '
        Me.nudWidth.DecimalPlaces = 2
        Me.nudWidth.Location = New System.Drawing.Point(247, 25)
        Me.nudWidth.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudWidth.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.nudWidth.Name = "nudWidth"
        Me.nudWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nudWidth.Size = New System.Drawing.Size(74, 21)
        Me.nudWidth.TabIndex = 8
        Me.nudWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(192, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(168, 23)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Height:"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(25, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(168, 23)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Y:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(192, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(168, 23)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Width:"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 27)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(168, 23)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "X:"
        '
        'bntReset
        '
        Me.bntReset.BackColor = System.Drawing.SystemColors.Control
        Me.bntReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bntReset.Location = New System.Drawing.Point(297, 404)
        Me.bntReset.Name = "bntReset"
        Me.bntReset.Size = New System.Drawing.Size(75, 23)
        Me.bntReset.TabIndex = 37
        Me.bntReset.Text = "Reset"
        Me.bntReset.UseVisualStyleBackColor = False
        '
        'btnCalc
        '
        Me.btnCalc.BackColor = System.Drawing.SystemColors.Control
        Me.btnCalc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCalc.Image = CType(resources.GetObject("btnCalc.Image"), System.Drawing.Image)
        Me.btnCalc.Location = New System.Drawing.Point(268, 404)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(23, 23)
        Me.btnCalc.TabIndex = 46
        Me.btnCalc.UseVisualStyleBackColor = False
        '
        'grbCalc
        '
        Me.grbCalc.Controls.Add(Me.txtCalcAns)
        Me.grbCalc.Controls.Add(Me.txtCalc)
        Me.grbCalc.Controls.Add(Me.btnClear)
        Me.grbCalc.Controls.Add(Me.Label13)
        Me.grbCalc.Location = New System.Drawing.Point(0, 332)
        Me.grbCalc.Name = "grbCalc"
        Me.grbCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grbCalc.Size = New System.Drawing.Size(384, 56)
        Me.grbCalc.TabIndex = 47
        Me.grbCalc.TabStop = False
        '
        'txtCalcAns
        '
        Me.txtCalcAns.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCalcAns.Location = New System.Drawing.Point(247, 16)
        Me.txtCalcAns.Name = "txtCalcAns"
        Me.txtCalcAns.ReadOnly = True
        Me.txtCalcAns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCalcAns.Size = New System.Drawing.Size(73, 21)
        Me.txtCalcAns.TabIndex = 40
        '
        'txtCalc
        '
        Me.txtCalc.AllowDrop = True
        Me.txtCalc.Location = New System.Drawing.Point(12, 16)
        Me.txtCalc.Name = "txtCalc"
        Me.txtCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCalc.Size = New System.Drawing.Size(229, 21)
        Me.txtCalc.TabIndex = 39
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.SystemColors.Control
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClear.Location = New System.Drawing.Point(326, 15)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(46, 23)
        Me.btnClear.TabIndex = 38
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label13.Location = New System.Drawing.Point(12, 38)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(309, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Use Ctrl + Drag'n'Drop"
        '
        'TemplateProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(384, 439)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.bntReset)
        Me.Controls.Add(Me.rdbIN)
        Me.Controls.Add(Me.rdbCM)
        Me.Controls.Add(Me.rdbMM)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grbCalc)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TemplateProperties"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Template Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbCalc.ResumeLayout(False)
        Me.grbCalc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
