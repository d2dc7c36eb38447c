<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderDetails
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.lnlFrontPicture = New System.Windows.Forms.LinkLabel()
        Me.pctFrontPicture = New System.Windows.Forms.PictureBox()
        Me.pctPrv = New System.Windows.Forms.PictureBox()
        Me.cmbSize = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbCopies = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.pnlMain.SuspendLayout()
        CType(Me.pctFrontPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctPrv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(237, 429)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 30)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(51, 429)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(93, 30)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(10, 408)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 3)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        '
        'pnlMain
        '
        Me.pnlMain.AutoScroll = True
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.lnlFrontPicture)
        Me.pnlMain.Controls.Add(Me.pctFrontPicture)
        Me.pnlMain.Controls.Add(Me.pctPrv)
        Me.pnlMain.Controls.Add(Me.cmbSize)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.cmbCopies)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Location = New System.Drawing.Point(6, 9)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(432, 526)
        Me.pnlMain.TabIndex = 44
        '
        'lnlFrontPicture
        '
        Me.lnlFrontPicture.BackColor = System.Drawing.Color.DarkGray
        Me.lnlFrontPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnlFrontPicture.Location = New System.Drawing.Point(170, 373)
        Me.lnlFrontPicture.Name = "lnlFrontPicture"
        Me.lnlFrontPicture.Size = New System.Drawing.Size(89, 41)
        Me.lnlFrontPicture.TabIndex = 7
        Me.lnlFrontPicture.TabStop = True
        Me.lnlFrontPicture.Text = "Choice image..."
        Me.lnlFrontPicture.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lnlFrontPicture.Visible = False
        '
        'pctFrontPicture
        '
        Me.pctFrontPicture.BackColor = System.Drawing.Color.DarkGray
        Me.pctFrontPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctFrontPicture.ImageLocation = ""
        Me.pctFrontPicture.Location = New System.Drawing.Point(169, 328)
        Me.pctFrontPicture.Name = "pctFrontPicture"
        Me.pctFrontPicture.Size = New System.Drawing.Size(91, 128)
        Me.pctFrontPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pctFrontPicture.TabIndex = 6
        Me.pctFrontPicture.TabStop = False
        Me.pctFrontPicture.Visible = False
        '
        'pctPrv
        '
        Me.pctPrv.BackColor = System.Drawing.Color.White
        Me.pctPrv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctPrv.ImageLocation = ""
        Me.pctPrv.Location = New System.Drawing.Point(98, 261)
        Me.pctPrv.Name = "pctPrv"
        Me.pctPrv.Size = New System.Drawing.Size(233, 257)
        Me.pctPrv.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pctPrv.TabIndex = 5
        Me.pctPrv.TabStop = False
        Me.pctPrv.Visible = False
        '
        'cmbSize
        '
        Me.cmbSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbSize.FormattingEnabled = True
        Me.cmbSize.Location = New System.Drawing.Point(145, 55)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(226, 25)
        Me.cmbSize.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(7, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Size:"
        '
        'cmbCopies
        '
        Me.cmbCopies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCopies.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbCopies.FormattingEnabled = True
        Me.cmbCopies.Location = New System.Drawing.Point(145, 18)
        Me.cmbCopies.Name = "cmbCopies"
        Me.cmbCopies.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbCopies.Size = New System.Drawing.Size(226, 25)
        Me.cmbCopies.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(7, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(131, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Copies:"
        '
        'OrderDetails
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(380, 472)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OrderDetails"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "Order Details"
        Me.pnlMain.ResumeLayout(False)
        CType(Me.pctFrontPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctPrv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pctPrv As System.Windows.Forms.PictureBox
    Friend WithEvents lnlFrontPicture As System.Windows.Forms.LinkLabel
    Friend WithEvents pctFrontPicture As System.Windows.Forms.PictureBox
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents cmbCopies As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
