<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Registered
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpRegistration = New System.Windows.Forms.GroupBox()
        Me.chkOpen = New System.Windows.Forms.CheckBox()
        Me.pnlOpen = New System.Windows.Forms.Panel()
        Me.txtBrowse = New System.Windows.Forms.TextBox()
        Me.lblBrowse = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlReg = New System.Windows.Forms.Panel()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.txtCode4 = New System.Windows.Forms.TextBox()
        Me.txtCode3 = New System.Windows.Forms.TextBox()
        Me.lblRegistaration = New System.Windows.Forms.Label()
        Me.txtSerial = New System.Windows.Forms.TextBox()
        Me.txtCode2 = New System.Windows.Forms.TextBox()
        Me.txtCode1 = New System.Windows.Forms.TextBox()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.grpFillData = New System.Windows.Forms.GroupBox()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOk1 = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.grpRegistration.SuspendLayout()
        Me.pnlOpen.SuspendLayout()
        Me.pnlReg.SuspendLayout()
        Me.grpFillData.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRegistration
        '
        Me.grpRegistration.Controls.Add(Me.chkOpen)
        Me.grpRegistration.Controls.Add(Me.pnlOpen)
        Me.grpRegistration.Controls.Add(Me.GroupBox1)
        Me.grpRegistration.Controls.Add(Me.pnlReg)
        Me.grpRegistration.Location = New System.Drawing.Point(8, 8)
        Me.grpRegistration.Name = "grpRegistration"
        Me.grpRegistration.Size = New System.Drawing.Size(488, 230)
        Me.grpRegistration.TabIndex = 24
        Me.grpRegistration.TabStop = False
        Me.grpRegistration.Tag = ""
        '
        'chkOpen
        '
        Me.chkOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOpen.Location = New System.Drawing.Point(22, 152)
        Me.chkOpen.Name = "chkOpen"
        Me.chkOpen.Size = New System.Drawing.Size(445, 17)
        Me.chkOpen.TabIndex = 40
        Me.chkOpen.Text = "Open Registered file"
        Me.chkOpen.UseVisualStyleBackColor = True
        '
        'pnlOpen
        '
        Me.pnlOpen.Controls.Add(Me.txtBrowse)
        Me.pnlOpen.Controls.Add(Me.lblBrowse)
        Me.pnlOpen.Controls.Add(Me.btnBrowse)
        Me.pnlOpen.Enabled = False
        Me.pnlOpen.Location = New System.Drawing.Point(7, 136)
        Me.pnlOpen.Name = "pnlOpen"
        Me.pnlOpen.Size = New System.Drawing.Size(474, 88)
        Me.pnlOpen.TabIndex = 42
        '
        'txtBrowse
        '
        Me.txtBrowse.BackColor = System.Drawing.Color.Gainsboro
        Me.txtBrowse.Location = New System.Drawing.Point(146, 51)
        Me.txtBrowse.Name = "txtBrowse"
        Me.txtBrowse.ReadOnly = True
        Me.txtBrowse.Size = New System.Drawing.Size(230, 21)
        Me.txtBrowse.TabIndex = 39
        '
        'lblBrowse
        '
        Me.lblBrowse.Location = New System.Drawing.Point(29, 54)
        Me.lblBrowse.Name = "lblBrowse"
        Me.lblBrowse.Size = New System.Drawing.Size(111, 15)
        Me.lblBrowse.TabIndex = 38
        Me.lblBrowse.Text = "Registered File:"
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(382, 50)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 35
        Me.btnBrowse.Text = "Browse..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(14, 129)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 3)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'pnlReg
        '
        Me.pnlReg.Controls.Add(Me.lbl3)
        Me.pnlReg.Controls.Add(Me.lbl2)
        Me.pnlReg.Controls.Add(Me.lbl1)
        Me.pnlReg.Controls.Add(Me.txtCode4)
        Me.pnlReg.Controls.Add(Me.txtCode3)
        Me.pnlReg.Controls.Add(Me.lblRegistaration)
        Me.pnlReg.Controls.Add(Me.txtSerial)
        Me.pnlReg.Controls.Add(Me.txtCode2)
        Me.pnlReg.Controls.Add(Me.txtCode1)
        Me.pnlReg.Controls.Add(Me.lblSerial)
        Me.pnlReg.Location = New System.Drawing.Point(6, 15)
        Me.pnlReg.Name = "pnlReg"
        Me.pnlReg.Size = New System.Drawing.Size(476, 115)
        Me.pnlReg.TabIndex = 41
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.Location = New System.Drawing.Point(303, 81)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(11, 15)
        Me.lbl3.TabIndex = 30
        Me.lbl3.Text = "-"
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(233, 81)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(11, 15)
        Me.lbl2.TabIndex = 29
        Me.lbl2.Text = "-"
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(163, 81)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(11, 15)
        Me.lbl1.TabIndex = 28
        Me.lbl1.Text = "-"
        '
        'txtCode4
        '
        Me.txtCode4.Location = New System.Drawing.Point(314, 78)
        Me.txtCode4.MaxLength = 5
        Me.txtCode4.Name = "txtCode4"
        Me.txtCode4.Size = New System.Drawing.Size(56, 21)
        Me.txtCode4.TabIndex = 27
        Me.txtCode4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCode3
        '
        Me.txtCode3.Location = New System.Drawing.Point(245, 78)
        Me.txtCode3.MaxLength = 5
        Me.txtCode3.Name = "txtCode3"
        Me.txtCode3.Size = New System.Drawing.Size(56, 21)
        Me.txtCode3.TabIndex = 26
        Me.txtCode3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRegistaration
        '
        Me.lblRegistaration.Location = New System.Drawing.Point(10, 58)
        Me.lblRegistaration.Name = "lblRegistaration"
        Me.lblRegistaration.Size = New System.Drawing.Size(456, 17)
        Me.lblRegistaration.TabIndex = 31
        Me.lblRegistaration.Text = "Registration code:"
        Me.lblRegistaration.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtSerial
        '
        Me.txtSerial.Location = New System.Drawing.Point(188, 20)
        Me.txtSerial.MaxLength = 10
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.Size = New System.Drawing.Size(100, 21)
        Me.txtSerial.TabIndex = 22
        Me.txtSerial.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCode2
        '
        Me.txtCode2.Location = New System.Drawing.Point(175, 78)
        Me.txtCode2.MaxLength = 5
        Me.txtCode2.Name = "txtCode2"
        Me.txtCode2.Size = New System.Drawing.Size(56, 21)
        Me.txtCode2.TabIndex = 25
        Me.txtCode2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCode1
        '
        Me.txtCode1.Location = New System.Drawing.Point(105, 78)
        Me.txtCode1.MaxLength = 5
        Me.txtCode1.Name = "txtCode1"
        Me.txtCode1.Size = New System.Drawing.Size(56, 21)
        Me.txtCode1.TabIndex = 24
        Me.txtCode1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSerial
        '
        Me.lblSerial.Location = New System.Drawing.Point(18, 0)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(440, 17)
        Me.lblSerial.TabIndex = 23
        Me.lblSerial.Text = "Serial number:"
        Me.lblSerial.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'grpFillData
        '
        Me.grpFillData.Controls.Add(Me.txtPhone)
        Me.grpFillData.Controls.Add(Me.txtEmail)
        Me.grpFillData.Controls.Add(Me.txtCompany)
        Me.grpFillData.Controls.Add(Me.txtName)
        Me.grpFillData.Controls.Add(Me.Label9)
        Me.grpFillData.Controls.Add(Me.Label8)
        Me.grpFillData.Controls.Add(Me.Label1)
        Me.grpFillData.Controls.Add(Me.Label2)
        Me.grpFillData.Location = New System.Drawing.Point(8, 272)
        Me.grpFillData.Name = "grpFillData"
        Me.grpFillData.Size = New System.Drawing.Size(488, 230)
        Me.grpFillData.TabIndex = 25
        Me.grpFillData.TabStop = False
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(128, 165)
        Me.txtPhone.MaxLength = 50
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(232, 21)
        Me.txtPhone.TabIndex = 18
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(128, 125)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(232, 21)
        Me.txtEmail.TabIndex = 17
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(128, 85)
        Me.txtCompany.MaxLength = 50
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(232, 21)
        Me.txtCompany.TabIndex = 16
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(128, 45)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(232, 21)
        Me.txtName.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(19, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(440, 17)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Phone:"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(19, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(440, 17)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "E-Mail:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(19, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(440, 17)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Name:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(440, 17)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Company:"
        '
        'btnOk1
        '
        Me.btnOk1.Enabled = False
        Me.btnOk1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk1.Location = New System.Drawing.Point(407, 244)
        Me.btnOk1.Name = "btnOk1"
        Me.btnOk1.Size = New System.Drawing.Size(75, 23)
        Me.btnOk1.TabIndex = 28
        Me.btnOk1.Text = "OK"
        '
        'btnOk
        '
        Me.btnOk.Enabled = False
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(316, 244)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 29
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(115, 244)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 30
        Me.btnCancel.Text = "Cancel"
        '
        'Registered
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(504, 273)
        Me.Controls.Add(Me.grpFillData)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnOk1)
        Me.Controls.Add(Me.grpRegistration)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Registered"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "ProAlbum"
        Me.Text = "Registered"
        Me.grpRegistration.ResumeLayout(False)
        Me.pnlOpen.ResumeLayout(False)
        Me.pnlOpen.PerformLayout()
        Me.pnlReg.ResumeLayout(False)
        Me.pnlReg.PerformLayout()
        Me.grpFillData.ResumeLayout(False)
        Me.grpFillData.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpRegistration As System.Windows.Forms.GroupBox
    Friend WithEvents grpFillData As System.Windows.Forms.GroupBox
    Friend WithEvents lblRegistaration As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents txtCode4 As System.Windows.Forms.TextBox
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents txtCode3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents txtCode2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCode1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents btnOk1 As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBrowse As System.Windows.Forms.TextBox
    Friend WithEvents lblBrowse As System.Windows.Forms.Label
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkOpen As System.Windows.Forms.CheckBox
    Friend WithEvents pnlReg As System.Windows.Forms.Panel
    Friend WithEvents pnlOpen As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
