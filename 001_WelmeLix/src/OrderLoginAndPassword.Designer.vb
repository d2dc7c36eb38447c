<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderLoginAndPassword
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderLoginAndPassword))
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblContactText = New System.Windows.Forms.Label()
        Me.lblLinkCalveza = New System.Windows.Forms.LinkLabel()
        Me.lblLoginName = New System.Windows.Forms.Label()
        Me.txtLogin = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.lblWaiting = New System.Windows.Forms.Label()
        Me.pcbWaiting = New System.Windows.Forms.PictureBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        CType(Me.pcbWaiting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.AutoSize = True
        Me.lblTitle.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTitle.Location = New System.Drawing.Point(276, 16)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(301, 16)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Please login with your Login Name and Password"
        '
        'lblContactText
        '
        Me.lblContactText.AutoSize = True
        Me.lblContactText.Location = New System.Drawing.Point(252, 50)
        Me.lblContactText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblContactText.Name = "lblContactText"
        Me.lblContactText.Size = New System.Drawing.Size(218, 16)
        Me.lblContactText.TabIndex = 1
        Me.lblContactText.Text = "For login information please contact"
        '
        'lblLinkCalveza
        '
        Me.lblLinkCalveza.AutoSize = True
        Me.lblLinkCalveza.Location = New System.Drawing.Point(484, 50)
        Me.lblLinkCalveza.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLinkCalveza.Name = "lblLinkCalveza"
        Me.lblLinkCalveza.Size = New System.Drawing.Size(129, 16)
        Me.lblLinkCalveza.TabIndex = 2
        Me.lblLinkCalveza.TabStop = True
        Me.lblLinkCalveza.Text = "www.vendor.example"
        '
        'lblLoginName
        '
        Me.lblLoginName.AutoSize = True
        Me.lblLoginName.Location = New System.Drawing.Point(123, 122)
        Me.lblLoginName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLoginName.Name = "lblLoginName"
        Me.lblLoginName.Size = New System.Drawing.Size(80, 16)
        Me.lblLoginName.TabIndex = 3
        Me.lblLoginName.Text = "Login Name"
        '
        'txtLogin
        '
        Me.txtLogin.Location = New System.Drawing.Point(212, 118)
        Me.txtLogin.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(197, 22)
        Me.txtLogin.TabIndex = 4
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(549, 118)
        Me.txtPassword.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(197, 26)
        Me.txtPassword.TabIndex = 6
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(475, 122)
        Me.lblPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(67, 16)
        Me.lblPassword.TabIndex = 5
        Me.lblPassword.Text = "Password"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(643, 300)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 28)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(755, 300)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(100, 28)
        Me.btnNext.TabIndex = 8
        Me.btnNext.Text = "Next >>"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'lblWaiting
        '
        Me.lblWaiting.AutoSize = True
        Me.lblWaiting.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblWaiting.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblWaiting.Location = New System.Drawing.Point(340, 226)
        Me.lblWaiting.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWaiting.Name = "lblWaiting"
        Me.lblWaiting.Size = New System.Drawing.Size(131, 29)
        Me.lblWaiting.TabIndex = 9
        Me.lblWaiting.Text = "Logging..."
        Me.lblWaiting.Visible = False
        '
        'pcbWaiting
        '
        Me.pcbWaiting.BackColor = System.Drawing.Color.Transparent
        Me.pcbWaiting.Image = CType(resources.GetObject("pcbWaiting.Image"), System.Drawing.Image)
        Me.pcbWaiting.InitialImage = Nothing
        Me.pcbWaiting.Location = New System.Drawing.Point(484, 214)
        Me.pcbWaiting.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pcbWaiting.Name = "pcbWaiting"
        Me.pcbWaiting.Size = New System.Drawing.Size(47, 43)
        Me.pcbWaiting.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pcbWaiting.TabIndex = 10
        Me.pcbWaiting.TabStop = False
        Me.pcbWaiting.Visible = False
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Maroon
        Me.lblMessage.Location = New System.Drawing.Point(248, 167)
        Me.lblMessage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(376, 24)
        Me.lblMessage.TabIndex = 11
        Me.lblMessage.Text = "The Login Name or Password is wrong"
        Me.lblMessage.Visible = False
        '
        'OrderLoginAndPassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(871, 343)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.pcbWaiting)
        Me.Controls.Add(Me.lblWaiting)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtLogin)
        Me.Controls.Add(Me.lblLoginName)
        Me.Controls.Add(Me.lblLinkCalveza)
        Me.Controls.Add(Me.lblContactText)
        Me.Controls.Add(Me.lblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OrderLoginAndPassword"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.pcbWaiting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblContactText As Label
    Friend WithEvents lblLinkCalveza As LinkLabel
    Friend WithEvents lblLoginName As Label
    Friend WithEvents txtLogin As TextBox
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents lblPassword As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnNext As Button
    Friend WithEvents lblWaiting As Label
    Friend WithEvents pcbWaiting As PictureBox
    Friend WithEvents lblMessage As Label
End Class
