Partial Class OrderWizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderWizard))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlStep6 = New System.Windows.Forms.Panel()
        Me.txtNotes2 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdbTel = New System.Windows.Forms.RadioButton()
        Me.rdbIsra = New System.Windows.Forms.RadioButton()
        Me.rdbPrepay = New System.Windows.Forms.RadioButton()
        Me.lblTotalPay = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.pnlTel = New System.Windows.Forms.Panel()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnlIsra = New System.Windows.Forms.Panel()
        Me.pctSSL = New System.Windows.Forms.PictureBox()
        Me.lnkAgreement = New System.Windows.Forms.LinkLabel()
        Me.chkAccept = New System.Windows.Forms.CheckBox()
        Me.cmbExpirityM = New System.Windows.Forms.ComboBox()
        Me.cmbExpirityY = New System.Windows.Forms.ComboBox()
        Me.cmbCardType = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCardN = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtCardOwnerName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnlPrepay = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtPrepayPWD = New System.Windows.Forms.TextBox()
        Me.btnPrepayCard = New System.Windows.Forms.Button()
        Me.txtPrepayID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlStep1 = New System.Windows.Forms.Panel()
        Me.lblTotalFiles = New System.Windows.Forms.Label()
        Me.prgLogProgress = New System.Windows.Forms.ProgressBar()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lvwLogWarning = New System.Windows.Forms.ListBox()
        Me.lvwLogError = New System.Windows.Forms.ListBox()
        Me.pnlStep2 = New System.Windows.Forms.Panel()
        Me.btnReg = New System.Windows.Forms.Button()
        Me.grbForgotPwd = New System.Windows.Forms.GroupBox()
        Me.lblSendPwd = New System.Windows.Forms.Label()
        Me.btnForgotPwdSend = New System.Windows.Forms.Button()
        Me.txtForgotPwd = New System.Windows.Forms.TextBox()
        Me.lblPwd = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkSavePassword = New System.Windows.Forms.CheckBox()
        Me.lblForgotPwd = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnlStep3 = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.txtCell = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.lblWarningField = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.txtClientName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.pnlStep4 = New System.Windows.Forms.Panel()
        Me.cmbShipping = New System.Windows.Forms.ComboBox()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.lblTotalPrice = New System.Windows.Forms.Label()
        Me.ltvOrders = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlStep5 = New System.Windows.Forms.Panel()
        Me.lblFileOfFiles = New System.Windows.Forms.Label()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.lblCurUpload = New System.Windows.Forms.Label()
        Me.prbCurUpload = New System.Windows.Forms.ProgressBar()
        Me.lblTotalUpload = New System.Windows.Forms.Label()
        Me.prbTotalUpload = New System.Windows.Forms.ProgressBar()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.pnlStep7 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblOrder = New System.Windows.Forms.Label()
        Me.pnlStep6.SuspendLayout()
        Me.pnlTel.SuspendLayout()
        Me.pnlIsra.SuspendLayout()
        CType(Me.pctSSL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPrepay.SuspendLayout()
        Me.pnlStep1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep2.SuspendLayout()
        Me.grbForgotPwd.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        Me.pnlStep4.SuspendLayout()
        Me.pnlStep5.SuspendLayout()
        Me.pnlStep7.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "new_order.png")
        Me.ImageList1.Images.SetKeyName(1, "edit_order.png")
        Me.ImageList1.Images.SetKeyName(2, "delete_order.png")
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.Color.Transparent
        Me.btnEdit.FlatAppearance.BorderSize = 0
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEdit.ImageIndex = 1
        Me.btnEdit.ImageList = Me.ImageList1
        Me.btnEdit.Location = New System.Drawing.Point(37, 276)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(30, 30)
        Me.btnEdit.TabIndex = 185
        Me.ToolTip1.SetToolTip(Me.btnEdit, "Edit selected Order")
        Me.btnEdit.UseVisualStyleBackColor = False
        '
        'btnRemove
        '
        Me.btnRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnRemove.FlatAppearance.BorderSize = 0
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.ImageIndex = 2
        Me.btnRemove.ImageList = Me.ImageList1
        Me.btnRemove.Location = New System.Drawing.Point(67, 276)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(30, 30)
        Me.btnRemove.TabIndex = 182
        Me.ToolTip1.SetToolTip(Me.btnRemove, "Delete selected Orders")
        Me.btnRemove.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.Transparent
        Me.btnAdd.FlatAppearance.BorderSize = 0
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.ImageIndex = 0
        Me.btnAdd.ImageList = Me.ImageList1
        Me.btnAdd.Location = New System.Drawing.Point(7, 276)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(30, 30)
        Me.btnAdd.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.btnAdd, "Add new order")
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 313)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(560, 2)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.SystemColors.Control
        Me.btnNext.Enabled = False
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(298, 328)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 43
        Me.btnNext.Text = "Next>"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.SystemColors.Control
        Me.btnBack.Enabled = False
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBack.Location = New System.Drawing.Point(223, 328)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 44
        Me.btnBack.Text = "<Back"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(416, 328)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 45
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'pnlStep6
        '
        Me.pnlStep6.Controls.Add(Me.txtNotes2)
        Me.pnlStep6.Controls.Add(Me.Label16)
        Me.pnlStep6.Controls.Add(Me.Label31)
        Me.pnlStep6.Controls.Add(Me.GroupBox6)
        Me.pnlStep6.Controls.Add(Me.lblName)
        Me.pnlStep6.Controls.Add(Me.lblAddress)
        Me.pnlStep6.Controls.Add(Me.GroupBox5)
        Me.pnlStep6.Controls.Add(Me.GroupBox4)
        Me.pnlStep6.Controls.Add(Me.rdbTel)
        Me.pnlStep6.Controls.Add(Me.rdbIsra)
        Me.pnlStep6.Controls.Add(Me.rdbPrepay)
        Me.pnlStep6.Controls.Add(Me.lblTotalPay)
        Me.pnlStep6.Controls.Add(Me.Label22)
        Me.pnlStep6.Controls.Add(Me.pnlTel)
        Me.pnlStep6.Controls.Add(Me.pnlPrepay)
        Me.pnlStep6.Controls.Add(Me.pnlIsra)
        Me.pnlStep6.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep6.Name = "pnlStep6"
        Me.pnlStep6.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep6.TabIndex = 54
        '
        'txtNotes2
        '
        Me.txtNotes2.AcceptsTab = True
        Me.txtNotes2.Location = New System.Drawing.Point(382, 240)
        Me.txtNotes2.MaxLength = 300
        Me.txtNotes2.Multiline = True
        Me.txtNotes2.Name = "txtNotes2"
        Me.txtNotes2.Size = New System.Drawing.Size(190, 59)
        Me.txtNotes2.TabIndex = 194
        '
        'Label16
        '
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label16.Location = New System.Drawing.Point(383, 225)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(197, 15)
        Me.Label16.TabIndex = 195
        Me.Label16.Text = "Notes:"
        '
        'Label31
        '
        Me.Label31.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label31.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(379, 76)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(189, 19)
        Me.Label31.TabIndex = 193
        Me.Label31.Text = "Shipping Address"
        '
        'GroupBox6
        '
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Location = New System.Drawing.Point(378, 186)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(200, 2)
        Me.GroupBox6.TabIndex = 192
        Me.GroupBox6.TabStop = False
        '
        'lblName
        '
        Me.lblName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(386, 100)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(189, 19)
        Me.lblName.TabIndex = 191
        Me.lblName.Text = "שם"
        '
        'lblAddress
        '
        Me.lblAddress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAddress.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddress.Location = New System.Drawing.Point(386, 125)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(182, 58)
        Me.lblAddress.TabIndex = 189
        Me.lblAddress.Text = "כתובת"
        '
        'GroupBox5
        '
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(16, 62)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(560, 2)
        Me.GroupBox5.TabIndex = 188
        Me.GroupBox5.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(365, 64)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(2, 240)
        Me.GroupBox4.TabIndex = 43
        Me.GroupBox4.TabStop = False
        '
        'rdbTel
        '
        Me.rdbTel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbTel.Location = New System.Drawing.Point(62, 13)
        Me.rdbTel.Name = "rdbTel"
        Me.rdbTel.Size = New System.Drawing.Size(127, 40)
        Me.rdbTel.TabIndex = 1
        Me.rdbTel.Text = "Telephone order"
        Me.rdbTel.UseVisualStyleBackColor = True
        '
        'rdbIsra
        '
        Me.rdbIsra.Checked = True
        Me.rdbIsra.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbIsra.Location = New System.Drawing.Point(233, 13)
        Me.rdbIsra.Name = "rdbIsra"
        Me.rdbIsra.Size = New System.Drawing.Size(127, 40)
        Me.rdbIsra.TabIndex = 3
        Me.rdbIsra.TabStop = True
        Me.rdbIsra.Text = "Credit card"
        Me.rdbIsra.UseVisualStyleBackColor = True
        '
        'rdbPrepay
        '
        Me.rdbPrepay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbPrepay.Location = New System.Drawing.Point(400, 13)
        Me.rdbPrepay.Name = "rdbPrepay"
        Me.rdbPrepay.Size = New System.Drawing.Size(127, 40)
        Me.rdbPrepay.TabIndex = 2
        Me.rdbPrepay.Text = "Prepaid Card"
        Me.rdbPrepay.UseVisualStyleBackColor = True
        '
        'lblTotalPay
        '
        Me.lblTotalPay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTotalPay.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPay.Location = New System.Drawing.Point(468, 200)
        Me.lblTotalPay.Name = "lblTotalPay"
        Me.lblTotalPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalPay.Size = New System.Drawing.Size(77, 26)
        Me.lblTotalPay.TabIndex = 186
        Me.lblTotalPay.Text = "0.00"
        Me.lblTotalPay.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label22
        '
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(379, 200)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(86, 19)
        Me.Label22.TabIndex = 185
        Me.Label22.Text = "Total Price:"
        '
        'pnlTel
        '
        Me.pnlTel.Controls.Add(Me.Label35)
        Me.pnlTel.Controls.Add(Me.Label34)
        Me.pnlTel.Controls.Add(Me.Label33)
        Me.pnlTel.Controls.Add(Me.Label32)
        Me.pnlTel.Controls.Add(Me.Label23)
        Me.pnlTel.Controls.Add(Me.Label18)
        Me.pnlTel.Location = New System.Drawing.Point(9, 112)
        Me.pnlTel.Name = "pnlTel"
        Me.pnlTel.Size = New System.Drawing.Size(351, 189)
        Me.pnlTel.TabIndex = 187
        Me.pnlTel.Visible = False
        '
        'Label35
        '
        Me.Label35.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(5, 107)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(316, 20)
        Me.Label35.TabIndex = 10
        Me.Label35.Text = "E-mail: info@albumstudio.example"
        '
        'Label34
        '
        Me.Label34.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(5, 59)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(344, 20)
        Me.Label34.TabIndex = 9
        Me.Label34.Text = "If you prefer to contact us, please use one of the following:"
        '
        'Label33
        '
        Me.Label33.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(5, 83)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(316, 20)
        Me.Label33.TabIndex = 8
        Me.Label33.Text = "Phone: +972-2-5550100"
        '
        'Label32
        '
        Me.Label32.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(12, 167)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(316, 20)
        Me.Label32.TabIndex = 7
        Me.Label32.Text = "Please click the 'Next>' to finish the process"
        '
        'Label23
        '
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(5, 35)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(316, 20)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "We will contact you shortly for order details."
        '
        'Label18
        '
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(5, 11)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(316, 20)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Thank you for your order!"
        Me.Label18.Visible = False
        '
        'pnlIsra
        '
        Me.pnlIsra.Controls.Add(Me.pctSSL)
        Me.pnlIsra.Controls.Add(Me.lnkAgreement)
        Me.pnlIsra.Controls.Add(Me.chkAccept)
        Me.pnlIsra.Controls.Add(Me.cmbExpirityM)
        Me.pnlIsra.Controls.Add(Me.cmbExpirityY)
        Me.pnlIsra.Controls.Add(Me.cmbCardType)
        Me.pnlIsra.Controls.Add(Me.Label13)
        Me.pnlIsra.Controls.Add(Me.txtCardN)
        Me.pnlIsra.Controls.Add(Me.Label12)
        Me.pnlIsra.Controls.Add(Me.Label11)
        Me.pnlIsra.Controls.Add(Me.txtCardOwnerName)
        Me.pnlIsra.Controls.Add(Me.Label9)
        Me.pnlIsra.Location = New System.Drawing.Point(7, 92)
        Me.pnlIsra.Name = "pnlIsra"
        Me.pnlIsra.Size = New System.Drawing.Size(351, 189)
        Me.pnlIsra.TabIndex = 5
        '
        'pctSSL
        '
        Me.pctSSL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pctSSL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctSSL.Image = CType(resources.GetObject("pctSSL.Image"), System.Drawing.Image)
        Me.pctSSL.ImageLocation = ""
        Me.pctSSL.Location = New System.Drawing.Point(314, 149)
        Me.pctSSL.Name = "pctSSL"
        Me.pctSSL.Size = New System.Drawing.Size(37, 40)
        Me.pctSSL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctSSL.TabIndex = 6
        Me.pctSSL.TabStop = False
        Me.pctSSL.Visible = False
        '
        'lnkAgreement
        '
        Me.lnkAgreement.BackColor = System.Drawing.Color.Red
        Me.lnkAgreement.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnkAgreement.LinkColor = System.Drawing.Color.Red
        Me.lnkAgreement.Location = New System.Drawing.Point(54, 171)
        Me.lnkAgreement.Name = "lnkAgreement"
        Me.lnkAgreement.Size = New System.Drawing.Size(128, 2)
        Me.lnkAgreement.TabIndex = 11
        Me.lnkAgreement.VisitedLinkColor = System.Drawing.Color.Red
        '
        'chkAccept
        '
        Me.chkAccept.AutoSize = True
        Me.chkAccept.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAccept.Location = New System.Drawing.Point(37, 153)
        Me.chkAccept.Name = "chkAccept"
        Me.chkAccept.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccept.Size = New System.Drawing.Size(157, 20)
        Me.chkAccept.TabIndex = 8
        Me.chkAccept.Text = "I accept the agreement"
        Me.chkAccept.UseVisualStyleBackColor = True
        '
        'cmbExpirityM
        '
        Me.cmbExpirityM.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.cmbExpirityM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExpirityM.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbExpirityM.FormattingEnabled = True
        Me.cmbExpirityM.Items.AddRange(New Object() {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"})
        Me.cmbExpirityM.Location = New System.Drawing.Point(237, 108)
        Me.cmbExpirityM.Name = "cmbExpirityM"
        Me.cmbExpirityM.Size = New System.Drawing.Size(112, 23)
        Me.cmbExpirityM.TabIndex = 7
        '
        'cmbExpirityY
        '
        Me.cmbExpirityY.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.cmbExpirityY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExpirityY.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbExpirityY.FormattingEnabled = True
        Me.cmbExpirityY.Items.AddRange(New Object() {"2010", "2011", "2012", "2013", "2014", "2015", "2016", "2017", "2018", "2019", "2020"})
        Me.cmbExpirityY.Location = New System.Drawing.Point(146, 108)
        Me.cmbExpirityY.Name = "cmbExpirityY"
        Me.cmbExpirityY.Size = New System.Drawing.Size(78, 23)
        Me.cmbExpirityY.TabIndex = 6
        '
        'cmbCardType
        '
        Me.cmbCardType.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.cmbCardType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCardType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbCardType.FormattingEnabled = True
        Me.cmbCardType.Items.AddRange(New Object() {"Visa", "Isracard", "American Express", "Dieners", "MasterCard"})
        Me.cmbCardType.Location = New System.Drawing.Point(145, 42)
        Me.cmbCardType.Name = "cmbCardType"
        Me.cmbCardType.Size = New System.Drawing.Size(204, 23)
        Me.cmbCardType.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label13.Location = New System.Drawing.Point(34, 111)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 15)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Expirity"
        '
        'txtCardN
        '
        Me.txtCardN.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.txtCardN.Location = New System.Drawing.Point(145, 76)
        Me.txtCardN.MaxLength = 19
        Me.txtCardN.Name = "txtCardN"
        Me.txtCardN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCardN.Size = New System.Drawing.Size(204, 21)
        Me.txtCardN.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label12.Location = New System.Drawing.Point(34, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 15)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Card number"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label11.Location = New System.Drawing.Point(34, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 15)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Card type"
        '
        'txtCardOwnerName
        '
        Me.txtCardOwnerName.BackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.txtCardOwnerName.Location = New System.Drawing.Point(146, 10)
        Me.txtCardOwnerName.MaxLength = 50
        Me.txtCardOwnerName.Name = "txtCardOwnerName"
        Me.txtCardOwnerName.Size = New System.Drawing.Size(203, 21)
        Me.txtCardOwnerName.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label9.Location = New System.Drawing.Point(34, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(106, 15)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Card owner name"
        '
        'pnlPrepay
        '
        Me.pnlPrepay.Controls.Add(Me.Label28)
        Me.pnlPrepay.Controls.Add(Me.txtPrepayPWD)
        Me.pnlPrepay.Controls.Add(Me.btnPrepayCard)
        Me.pnlPrepay.Controls.Add(Me.txtPrepayID)
        Me.pnlPrepay.Controls.Add(Me.Label1)
        Me.pnlPrepay.Location = New System.Drawing.Point(7, 71)
        Me.pnlPrepay.Name = "pnlPrepay"
        Me.pnlPrepay.Size = New System.Drawing.Size(351, 189)
        Me.pnlPrepay.TabIndex = 6
        Me.pnlPrepay.Visible = False
        '
        'Label28
        '
        Me.Label28.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label28.Location = New System.Drawing.Point(23, 68)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(75, 15)
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "Card code"
        '
        'txtPrepayPWD
        '
        Me.txtPrepayPWD.Location = New System.Drawing.Point(109, 67)
        Me.txtPrepayPWD.MaxLength = 30
        Me.txtPrepayPWD.Name = "txtPrepayPWD"
        Me.txtPrepayPWD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrepayPWD.Size = New System.Drawing.Size(154, 21)
        Me.txtPrepayPWD.TabIndex = 2
        '
        'btnPrepayCard
        '
        Me.btnPrepayCard.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrepayCard.Location = New System.Drawing.Point(269, 66)
        Me.btnPrepayCard.Name = "btnPrepayCard"
        Me.btnPrepayCard.Size = New System.Drawing.Size(75, 23)
        Me.btnPrepayCard.TabIndex = 8
        Me.btnPrepayCard.Text = "Pay"
        Me.btnPrepayCard.UseVisualStyleBackColor = True
        '
        'txtPrepayID
        '
        Me.txtPrepayID.Location = New System.Drawing.Point(109, 34)
        Me.txtPrepayID.MaxLength = 10
        Me.txtPrepayID.Name = "txtPrepayID"
        Me.txtPrepayID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrepayID.Size = New System.Drawing.Size(79, 21)
        Me.txtPrepayID.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(23, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Card number"
        '
        'pnlStep1
        '
        Me.pnlStep1.Controls.Add(Me.lblTotalFiles)
        Me.pnlStep1.Controls.Add(Me.prgLogProgress)
        Me.pnlStep1.Controls.Add(Me.PictureBox2)
        Me.pnlStep1.Controls.Add(Me.PictureBox1)
        Me.pnlStep1.Controls.Add(Me.lvwLogWarning)
        Me.pnlStep1.Controls.Add(Me.lvwLogError)
        Me.pnlStep1.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep1.TabIndex = 55
        '
        'lblTotalFiles
        '
        Me.lblTotalFiles.Location = New System.Drawing.Point(39, 273)
        Me.lblTotalFiles.Name = "lblTotalFiles"
        Me.lblTotalFiles.Size = New System.Drawing.Size(515, 36)
        Me.lblTotalFiles.TabIndex = 5
        '
        'prgLogProgress
        '
        Me.prgLogProgress.Location = New System.Drawing.Point(40, 134)
        Me.prgLogProgress.Name = "prgLogProgress"
        Me.prgLogProgress.Size = New System.Drawing.Size(512, 11)
        Me.prgLogProgress.TabIndex = 4
        Me.prgLogProgress.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(5, 13)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 40)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 153)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(17, 40)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'lvwLogWarning
        '
        Me.lvwLogWarning.HorizontalScrollbar = True
        Me.lvwLogWarning.ItemHeight = 15
        Me.lvwLogWarning.Location = New System.Drawing.Point(40, 147)
        Me.lvwLogWarning.Name = "lvwLogWarning"
        Me.lvwLogWarning.Size = New System.Drawing.Size(512, 124)
        Me.lvwLogWarning.TabIndex = 1
        '
        'lvwLogError
        '
        Me.lvwLogError.HorizontalScrollbar = True
        Me.lvwLogError.ItemHeight = 15
        Me.lvwLogError.Location = New System.Drawing.Point(40, 8)
        Me.lvwLogError.Name = "lvwLogError"
        Me.lvwLogError.Size = New System.Drawing.Size(512, 124)
        Me.lvwLogError.TabIndex = 0
        '
        'pnlStep2
        '
        Me.pnlStep2.Controls.Add(Me.btnReg)
        Me.pnlStep2.Controls.Add(Me.grbForgotPwd)
        Me.pnlStep2.Controls.Add(Me.txtPassword)
        Me.pnlStep2.Controls.Add(Me.txtEmail)
        Me.pnlStep2.Controls.Add(Me.Label14)
        Me.pnlStep2.Controls.Add(Me.chkSavePassword)
        Me.pnlStep2.Controls.Add(Me.lblForgotPwd)
        Me.pnlStep2.Controls.Add(Me.Label10)
        Me.pnlStep2.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep2.TabIndex = 56
        '
        'btnReg
        '
        Me.btnReg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReg.Location = New System.Drawing.Point(233, 191)
        Me.btnReg.Name = "btnReg"
        Me.btnReg.Size = New System.Drawing.Size(127, 23)
        Me.btnReg.TabIndex = 14
        Me.btnReg.Text = "Register Now!"
        Me.btnReg.UseVisualStyleBackColor = True
        '
        'grbForgotPwd
        '
        Me.grbForgotPwd.Controls.Add(Me.lblSendPwd)
        Me.grbForgotPwd.Controls.Add(Me.btnForgotPwdSend)
        Me.grbForgotPwd.Controls.Add(Me.txtForgotPwd)
        Me.grbForgotPwd.Controls.Add(Me.lblPwd)
        Me.grbForgotPwd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grbForgotPwd.Location = New System.Drawing.Point(101, 216)
        Me.grbForgotPwd.Name = "grbForgotPwd"
        Me.grbForgotPwd.Size = New System.Drawing.Size(369, 76)
        Me.grbForgotPwd.TabIndex = 13
        Me.grbForgotPwd.TabStop = False
        Me.grbForgotPwd.Visible = False
        '
        'lblSendPwd
        '
        Me.lblSendPwd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSendPwd.Location = New System.Drawing.Point(6, 31)
        Me.lblSendPwd.Name = "lblSendPwd"
        Me.lblSendPwd.Size = New System.Drawing.Size(357, 15)
        Me.lblSendPwd.TabIndex = 24
        Me.lblSendPwd.Text = "Password sent to user Login email"
        Me.lblSendPwd.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSendPwd.Visible = False
        '
        'btnForgotPwdSend
        '
        Me.btnForgotPwdSend.BackColor = System.Drawing.SystemColors.Control
        Me.btnForgotPwdSend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnForgotPwdSend.Location = New System.Drawing.Point(173, 50)
        Me.btnForgotPwdSend.Name = "btnForgotPwdSend"
        Me.btnForgotPwdSend.Size = New System.Drawing.Size(75, 23)
        Me.btnForgotPwdSend.TabIndex = 23
        Me.btnForgotPwdSend.Text = "Send"
        Me.btnForgotPwdSend.UseVisualStyleBackColor = False
        '
        'txtForgotPwd
        '
        Me.txtForgotPwd.BackColor = System.Drawing.Color.White
        Me.txtForgotPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtForgotPwd.Location = New System.Drawing.Point(82, 28)
        Me.txtForgotPwd.Name = "txtForgotPwd"
        Me.txtForgotPwd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtForgotPwd.Size = New System.Drawing.Size(205, 21)
        Me.txtForgotPwd.TabIndex = 11
        '
        'lblPwd
        '
        Me.lblPwd.Location = New System.Drawing.Point(6, 31)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(357, 15)
        Me.lblPwd.TabIndex = 12
        Me.lblPwd.Text = "Login email:"
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.White
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.CausesValidation = False
        Me.txtPassword.Location = New System.Drawing.Point(232, 132)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.Size = New System.Drawing.Size(128, 21)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtEmail
        '
        Me.txtEmail.BackColor = System.Drawing.Color.White
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmail.Location = New System.Drawing.Point(232, 100)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmail.Size = New System.Drawing.Size(128, 21)
        Me.txtEmail.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label14.Location = New System.Drawing.Point(97, 134)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(129, 15)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Password:"
        '
        'chkSavePassword
        '
        Me.chkSavePassword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSavePassword.Location = New System.Drawing.Point(104, 168)
        Me.chkSavePassword.Name = "chkSavePassword"
        Me.chkSavePassword.Size = New System.Drawing.Size(219, 20)
        Me.chkSavePassword.TabIndex = 2
        Me.chkSavePassword.Text = "Remember me on this computer "
        '
        'lblForgotPwd
        '
        Me.lblForgotPwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblForgotPwd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblForgotPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblForgotPwd.ForeColor = System.Drawing.Color.Blue
        Me.lblForgotPwd.Location = New System.Drawing.Point(104, 196)
        Me.lblForgotPwd.Name = "lblForgotPwd"
        Me.lblForgotPwd.Size = New System.Drawing.Size(385, 16)
        Me.lblForgotPwd.TabIndex = 12
        Me.lblForgotPwd.Text = "Forgot your password?"
        Me.lblForgotPwd.Visible = False
        '
        'Label10
        '
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label10.Location = New System.Drawing.Point(97, 102)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(129, 15)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Login email:"
        '
        'pnlStep3
        '
        Me.pnlStep3.Controls.Add(Me.Label26)
        Me.pnlStep3.Controls.Add(Me.Label25)
        Me.pnlStep3.Controls.Add(Me.Label41)
        Me.pnlStep3.Controls.Add(Me.Label40)
        Me.pnlStep3.Controls.Add(Me.Label39)
        Me.pnlStep3.Controls.Add(Me.Label38)
        Me.pnlStep3.Controls.Add(Me.Label37)
        Me.pnlStep3.Controls.Add(Me.txtCountry)
        Me.pnlStep3.Controls.Add(Me.txtCell)
        Me.pnlStep3.Controls.Add(Me.GroupBox2)
        Me.pnlStep3.Controls.Add(Me.txtState)
        Me.pnlStep3.Controls.Add(Me.txtZip)
        Me.pnlStep3.Controls.Add(Me.txtAddress1)
        Me.pnlStep3.Controls.Add(Me.txtCity)
        Me.pnlStep3.Controls.Add(Me.lblWarningField)
        Me.pnlStep3.Controls.Add(Me.txtPhone)
        Me.pnlStep3.Controls.Add(Me.txtClientName)
        Me.pnlStep3.Controls.Add(Me.Label2)
        Me.pnlStep3.Controls.Add(Me.Label21)
        Me.pnlStep3.Controls.Add(Me.Label19)
        Me.pnlStep3.Controls.Add(Me.Label24)
        Me.pnlStep3.Controls.Add(Me.Label17)
        Me.pnlStep3.Controls.Add(Me.Label15)
        Me.pnlStep3.Controls.Add(Me.Label27)
        Me.pnlStep3.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep3.TabIndex = 57
        '
        'Label26
        '
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label26.Location = New System.Drawing.Point(386, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(125, 15)
        Me.Label26.TabIndex = 173
        Me.Label26.Text = "State:"
        Me.Label26.Visible = False
        '
        'Label25
        '
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label25.Location = New System.Drawing.Point(46, 201)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(158, 15)
        Me.Label25.TabIndex = 172
        Me.Label25.Text = "Zip code:"
        '
        'Label41
        '
        Me.Label41.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label41.ForeColor = System.Drawing.Color.Red
        Me.Label41.Location = New System.Drawing.Point(339, 162)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(10, 10)
        Me.Label41.TabIndex = 201
        Me.Label41.Text = "*"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label40
        '
        Me.Label40.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label40.ForeColor = System.Drawing.Color.Red
        Me.Label40.Location = New System.Drawing.Point(34, 243)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(10, 10)
        Me.Label40.TabIndex = 200
        Me.Label40.Text = "*"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label39
        '
        Me.Label39.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label39.ForeColor = System.Drawing.Color.Red
        Me.Label39.Location = New System.Drawing.Point(34, 162)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(10, 10)
        Me.Label39.TabIndex = 199
        Me.Label39.Text = "*"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label38
        '
        Me.Label38.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label38.ForeColor = System.Drawing.Color.Red
        Me.Label38.Location = New System.Drawing.Point(34, 119)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(10, 10)
        Me.Label38.TabIndex = 198
        Me.Label38.Text = "*"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label37
        '
        Me.Label37.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label37.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Label37.ForeColor = System.Drawing.Color.Red
        Me.Label37.Location = New System.Drawing.Point(34, 80)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(10, 10)
        Me.Label37.TabIndex = 197
        Me.Label37.Text = "*"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtCountry
        '
        Me.txtCountry.BackColor = System.Drawing.Color.White
        Me.txtCountry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCountry.Location = New System.Drawing.Point(457, 158)
        Me.txtCountry.MaxLength = 20
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(88, 21)
        Me.txtCountry.TabIndex = 4
        '
        'txtCell
        '
        Me.txtCell.BackColor = System.Drawing.Color.White
        Me.txtCell.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCell.Location = New System.Drawing.Point(457, 240)
        Me.txtCell.MaxLength = 10
        Me.txtCell.Name = "txtCell"
        Me.txtCell.Size = New System.Drawing.Size(88, 21)
        Me.txtCell.TabIndex = 8
        Me.txtCell.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(16, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(560, 2)
        Me.GroupBox2.TabIndex = 175
        Me.GroupBox2.TabStop = False
        '
        'txtState
        '
        Me.txtState.BackColor = System.Drawing.Color.White
        Me.txtState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtState.Location = New System.Drawing.Point(382, 0)
        Me.txtState.MaxLength = 50
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(88, 21)
        Me.txtState.TabIndex = 6
        Me.txtState.Visible = False
        '
        'txtZip
        '
        Me.txtZip.BackColor = System.Drawing.Color.White
        Me.txtZip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZip.Location = New System.Drawing.Point(210, 199)
        Me.txtZip.MaxLength = 50
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(88, 21)
        Me.txtZip.TabIndex = 7
        Me.txtZip.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAddress1
        '
        Me.txtAddress1.BackColor = System.Drawing.Color.White
        Me.txtAddress1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddress1.Location = New System.Drawing.Point(210, 117)
        Me.txtAddress1.MaxLength = 50
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(335, 21)
        Me.txtAddress1.TabIndex = 2
        '
        'txtCity
        '
        Me.txtCity.BackColor = System.Drawing.Color.White
        Me.txtCity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCity.Location = New System.Drawing.Point(210, 158)
        Me.txtCity.MaxLength = 20
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(88, 21)
        Me.txtCity.TabIndex = 3
        '
        'lblWarningField
        '
        Me.lblWarningField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblWarningField.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.lblWarningField.ForeColor = System.Drawing.Color.Red
        Me.lblWarningField.Location = New System.Drawing.Point(21, 285)
        Me.lblWarningField.Name = "lblWarningField"
        Me.lblWarningField.Size = New System.Drawing.Size(544, 16)
        Me.lblWarningField.TabIndex = 167
        Me.lblWarningField.Text = "* Fields with Bold marked must be filled in."
        '
        'txtPhone
        '
        Me.txtPhone.BackColor = System.Drawing.Color.White
        Me.txtPhone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPhone.Location = New System.Drawing.Point(210, 240)
        Me.txtPhone.MaxLength = 10
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(88, 21)
        Me.txtPhone.TabIndex = 5
        Me.txtPhone.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtClientName
        '
        Me.txtClientName.BackColor = System.Drawing.Color.White
        Me.txtClientName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtClientName.Location = New System.Drawing.Point(210, 76)
        Me.txtClientName.MaxLength = 50
        Me.txtClientName.Name = "txtClientName"
        Me.txtClientName.Size = New System.Drawing.Size(335, 21)
        Me.txtClientName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(60, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(472, 19)
        Me.Label2.TabIndex = 178
        Me.Label2.Text = "Shipping Address (Please update for different address)"
        '
        'Label21
        '
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.Location = New System.Drawing.Point(46, 78)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(158, 15)
        Me.Label21.TabIndex = 166
        Me.Label21.Text = "Client name:"
        '
        'Label19
        '
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label19.Location = New System.Drawing.Point(351, 242)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(100, 15)
        Me.Label19.TabIndex = 176
        Me.Label19.Text = "Mobile:"
        '
        'Label24
        '
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label24.Location = New System.Drawing.Point(46, 119)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(158, 15)
        Me.Label24.TabIndex = 171
        Me.Label24.Text = "Address:"
        '
        'Label17
        '
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(46, 160)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(158, 15)
        Me.Label17.TabIndex = 170
        Me.Label17.Text = "City:"
        '
        'Label15
        '
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(46, 242)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(158, 15)
        Me.Label15.TabIndex = 163
        Me.Label15.Text = "Phone:"
        '
        'Label27
        '
        Me.Label27.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label27.Location = New System.Drawing.Point(351, 160)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(100, 15)
        Me.Label27.TabIndex = 177
        Me.Label27.Text = "Country:"
        '
        'pnlStep4
        '
        Me.pnlStep4.Controls.Add(Me.cmbShipping)
        Me.pnlStep4.Controls.Add(Me.lblDiscount)
        Me.pnlStep4.Controls.Add(Me.Label8)
        Me.pnlStep4.Controls.Add(Me.txtNotes)
        Me.pnlStep4.Controls.Add(Me.btnEdit)
        Me.pnlStep4.Controls.Add(Me.lblTotalPrice)
        Me.pnlStep4.Controls.Add(Me.btnRemove)
        Me.pnlStep4.Controls.Add(Me.ltvOrders)
        Me.pnlStep4.Controls.Add(Me.btnAdd)
        Me.pnlStep4.Controls.Add(Me.GroupBox3)
        Me.pnlStep4.Controls.Add(Me.Label3)
        Me.pnlStep4.Controls.Add(Me.Label6)
        Me.pnlStep4.Controls.Add(Me.Label5)
        Me.pnlStep4.Controls.Add(Me.Label7)
        Me.pnlStep4.Controls.Add(Me.Label4)
        Me.pnlStep4.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep4.Name = "pnlStep4"
        Me.pnlStep4.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep4.TabIndex = 58
        '
        'cmbShipping
        '
        Me.cmbShipping.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShipping.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbShipping.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmbShipping.FormattingEnabled = True
        Me.cmbShipping.Location = New System.Drawing.Point(422, 187)
        Me.cmbShipping.Name = "cmbShipping"
        Me.cmbShipping.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbShipping.Size = New System.Drawing.Size(156, 22)
        Me.cmbShipping.TabIndex = 192
        Me.cmbShipping.Tag = "0"
        '
        'lblDiscount
        '
        Me.lblDiscount.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDiscount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiscount.Location = New System.Drawing.Point(422, 148)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDiscount.Size = New System.Drawing.Size(130, 19)
        Me.lblDiscount.TabIndex = 190
        Me.lblDiscount.Text = "0% = 0.00"
        '
        'Label8
        '
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(307, 149)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(109, 19)
        Me.Label8.TabIndex = 189
        Me.Label8.Text = "Discount:"
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsTab = True
        Me.txtNotes.Location = New System.Drawing.Point(301, 59)
        Me.txtNotes.MaxLength = 300
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(286, 72)
        Me.txtNotes.TabIndex = 186
        '
        'lblTotalPrice
        '
        Me.lblTotalPrice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTotalPrice.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPrice.Location = New System.Drawing.Point(422, 229)
        Me.lblTotalPrice.Name = "lblTotalPrice"
        Me.lblTotalPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalPrice.Size = New System.Drawing.Size(130, 19)
        Me.lblTotalPrice.TabIndex = 184
        Me.lblTotalPrice.Text = "0.00"
        '
        'ltvOrders
        '
        Me.ltvOrders.AllowColumnReorder = True
        Me.ltvOrders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ltvOrders.BackColor = System.Drawing.Color.White
        Me.ltvOrders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ltvOrders.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ltvOrders.ForeColor = System.Drawing.Color.Black
        Me.ltvOrders.FullRowSelect = True
        Me.ltvOrders.GridLines = True
        Me.ltvOrders.HideSelection = False
        Me.ltvOrders.Location = New System.Drawing.Point(7, 59)
        Me.ltvOrders.Name = "ltvOrders"
        Me.ltvOrders.Size = New System.Drawing.Size(290, 212)
        Me.ltvOrders.TabIndex = 181
        Me.ltvOrders.UseCompatibleStateImageBehavior = False
        Me.ltvOrders.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Album Type"
        Me.ColumnHeader1.Width = 110
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Copies"
        Me.ColumnHeader2.Width = 50
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Page addition"
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Price"
        Me.ColumnHeader4.Width = 45
        '
        'GroupBox3
        '
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(16, 37)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(560, 2)
        Me.GroupBox3.TabIndex = 179
        Me.GroupBox3.TabStop = False
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(60, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(472, 19)
        Me.Label3.TabIndex = 180
        Me.Label3.Text = "Order details"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(13, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(274, 15)
        Me.Label6.TabIndex = 188
        Me.Label6.Text = "Items:"
        '
        'Label5
        '
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(306, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(274, 15)
        Me.Label5.TabIndex = 187
        Me.Label5.Text = "Notes:"
        '
        'Label7
        '
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(307, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 19)
        Me.Label7.TabIndex = 191
        Me.Label7.Text = "Shipping Method:"
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(307, 229)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 19)
        Me.Label4.TabIndex = 183
        Me.Label4.Text = "Total Price:"
        '
        'pnlStep5
        '
        Me.pnlStep5.Controls.Add(Me.lblFileOfFiles)
        Me.pnlStep5.Controls.Add(Me.btnStop)
        Me.pnlStep5.Controls.Add(Me.btnUpload)
        Me.pnlStep5.Controls.Add(Me.lblCurUpload)
        Me.pnlStep5.Controls.Add(Me.prbCurUpload)
        Me.pnlStep5.Controls.Add(Me.lblTotalUpload)
        Me.pnlStep5.Controls.Add(Me.prbTotalUpload)
        Me.pnlStep5.Controls.Add(Me.GroupBox7)
        Me.pnlStep5.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep5.Name = "pnlStep5"
        Me.pnlStep5.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep5.TabIndex = 59
        '
        'lblFileOfFiles
        '
        Me.lblFileOfFiles.Location = New System.Drawing.Point(32, 111)
        Me.lblFileOfFiles.Name = "lblFileOfFiles"
        Me.lblFileOfFiles.Size = New System.Drawing.Size(384, 16)
        Me.lblFileOfFiles.TabIndex = 56
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStop.Location = New System.Drawing.Point(333, 7)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStop.TabIndex = 62
        Me.btnStop.Text = "Stop"
        '
        'btnUpload
        '
        Me.btnUpload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUpload.Location = New System.Drawing.Point(195, 7)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(75, 23)
        Me.btnUpload.TabIndex = 61
        Me.btnUpload.Text = "Upload"
        '
        'lblCurUpload
        '
        Me.lblCurUpload.Location = New System.Drawing.Point(424, 202)
        Me.lblCurUpload.Name = "lblCurUpload"
        Me.lblCurUpload.Size = New System.Drawing.Size(136, 16)
        Me.lblCurUpload.TabIndex = 58
        '
        'prbCurUpload
        '
        Me.prbCurUpload.Location = New System.Drawing.Point(32, 202)
        Me.prbCurUpload.Maximum = 50
        Me.prbCurUpload.Name = "prbCurUpload"
        Me.prbCurUpload.Size = New System.Drawing.Size(384, 16)
        Me.prbCurUpload.TabIndex = 57
        '
        'lblTotalUpload
        '
        Me.lblTotalUpload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTotalUpload.Location = New System.Drawing.Point(424, 127)
        Me.lblTotalUpload.Name = "lblTotalUpload"
        Me.lblTotalUpload.Size = New System.Drawing.Size(136, 16)
        Me.lblTotalUpload.TabIndex = 55
        Me.lblTotalUpload.Text = "Preparing Upload..."
        Me.lblTotalUpload.Visible = False
        '
        'prbTotalUpload
        '
        Me.prbTotalUpload.Location = New System.Drawing.Point(32, 127)
        Me.prbTotalUpload.Name = "prbTotalUpload"
        Me.prbTotalUpload.Size = New System.Drawing.Size(384, 16)
        Me.prbTotalUpload.TabIndex = 54
        '
        'GroupBox7
        '
        Me.GroupBox7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox7.Location = New System.Drawing.Point(16, 37)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(560, 2)
        Me.GroupBox7.TabIndex = 53
        Me.GroupBox7.TabStop = False
        '
        'pnlStep7
        '
        Me.pnlStep7.Controls.Add(Me.Label20)
        Me.pnlStep7.Controls.Add(Me.PictureBox4)
        Me.pnlStep7.Controls.Add(Me.Label29)
        Me.pnlStep7.Controls.Add(Me.lblOrder)
        Me.pnlStep7.Location = New System.Drawing.Point(0, 0)
        Me.pnlStep7.Name = "pnlStep7"
        Me.pnlStep7.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep7.TabIndex = 60
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.White
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Blue
        Me.Label20.Location = New System.Drawing.Point(304, 249)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(134, 14)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "www.albumstudio.example"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(119, 51)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(354, 225)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 11
        Me.PictureBox4.TabStop = False
        '
        'Label29
        '
        Me.Label29.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(59, 282)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(469, 24)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Thank you for your order!" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblOrder
        '
        Me.lblOrder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOrder.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrder.Location = New System.Drawing.Point(20, 8)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(552, 40)
        Me.lblOrder.TabIndex = 0
        Me.lblOrder.Text = "Order"
        Me.lblOrder.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'OrderWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(592, 367)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlStep4)
        Me.Controls.Add(Me.pnlStep3)
        Me.Controls.Add(Me.pnlStep2)
        Me.Controls.Add(Me.pnlStep1)
        Me.Controls.Add(Me.pnlStep6)
        Me.Controls.Add(Me.pnlStep7)
        Me.Controls.Add(Me.pnlStep5)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "OrderWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Order Wizard"
        Me.pnlStep6.ResumeLayout(False)
        Me.pnlStep6.PerformLayout()
        Me.pnlTel.ResumeLayout(False)
        Me.pnlIsra.ResumeLayout(False)
        Me.pnlIsra.PerformLayout()
        CType(Me.pctSSL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPrepay.ResumeLayout(False)
        Me.pnlPrepay.PerformLayout()
        Me.pnlStep1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlStep2.PerformLayout()
        Me.grbForgotPwd.ResumeLayout(False)
        Me.grbForgotPwd.PerformLayout()
        Me.pnlStep3.ResumeLayout(False)
        Me.pnlStep3.PerformLayout()
        Me.pnlStep4.ResumeLayout(False)
        Me.pnlStep4.PerformLayout()
        Me.pnlStep5.ResumeLayout(False)
        Me.pnlStep7.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
