<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportWizard
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportWizard))
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlTransferStep1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbFitImagesToPrint = New System.Windows.Forms.RadioButton()
        Me.rbFitImagesForBackup = New System.Windows.Forms.RadioButton()
        Me.chbRunInBackground = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.txtTransferBrowse = New System.Windows.Forms.TextBox()
        Me.txtTransferName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnTransferBrowse = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.rbnEpan = New System.Windows.Forms.RadioButton()
        Me.rbnExalb = New System.Windows.Forms.RadioButton()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlInitialize = New System.Windows.Forms.Panel()
        Me.lblTotalFiles = New System.Windows.Forms.Label()
        Me.btnSaveError = New System.Windows.Forms.Button()
        Me.prgLogProgress = New System.Windows.Forms.ProgressBar()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lvwLogWarning = New System.Windows.Forms.ListBox()
        Me.lvwLogError = New System.Windows.Forms.ListBox()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.pnlTransferStep1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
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
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(19, 402)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(653, 3)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        '
        'pnlTransferStep1
        '
        Me.pnlTransferStep1.Controls.Add(Me.GroupBox2)
        Me.pnlTransferStep1.Controls.Add(Me.chbRunInBackground)
        Me.pnlTransferStep1.Controls.Add(Me.GroupBox7)
        Me.pnlTransferStep1.Controls.Add(Me.GroupBox6)
        Me.pnlTransferStep1.Location = New System.Drawing.Point(0, 0)
        Me.pnlTransferStep1.Name = "pnlTransferStep1"
        Me.pnlTransferStep1.Size = New System.Drawing.Size(691, 401)
        Me.pnlTransferStep1.TabIndex = 45
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbFitImagesToPrint)
        Me.GroupBox2.Controls.Add(Me.rbFitImagesForBackup)
        Me.GroupBox2.Location = New System.Drawing.Point(344, 220)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(279, 116)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Export to"
        '
        'rbFitImagesToPrint
        '
        Me.rbFitImagesToPrint.AutoSize = True
        Me.rbFitImagesToPrint.Checked = True
        Me.rbFitImagesToPrint.Location = New System.Drawing.Point(26, 81)
        Me.rbFitImagesToPrint.Name = "rbFitImagesToPrint"
        Me.rbFitImagesToPrint.Size = New System.Drawing.Size(59, 21)
        Me.rbFitImagesToPrint.TabIndex = 1
        Me.rbFitImagesToPrint.TabStop = True
        Me.rbFitImagesToPrint.Text = "Print"
        Me.rbFitImagesToPrint.UseVisualStyleBackColor = True
        '
        'rbFitImagesForBackup
        '
        Me.rbFitImagesForBackup.AutoSize = True
        Me.rbFitImagesForBackup.Location = New System.Drawing.Point(26, 36)
        Me.rbFitImagesForBackup.Name = "rbFitImagesForBackup"
        Me.rbFitImagesForBackup.Size = New System.Drawing.Size(78, 21)
        Me.rbFitImagesForBackup.TabIndex = 0
        Me.rbFitImagesForBackup.Text = "Backup"
        Me.rbFitImagesForBackup.UseVisualStyleBackColor = True
        '
        'chbRunInBackground
        '
        Me.chbRunInBackground.AutoSize = True
        Me.chbRunInBackground.Location = New System.Drawing.Point(35, 356)
        Me.chbRunInBackground.Name = "chbRunInBackground"
        Me.chbRunInBackground.Size = New System.Drawing.Size(154, 21)
        Me.chbRunInBackground.TabIndex = 22
        Me.chbRunInBackground.Text = "Run in Background"
        Me.chbRunInBackground.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.txtTransferBrowse)
        Me.GroupBox7.Controls.Add(Me.txtTransferName)
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Controls.Add(Me.btnTransferBrowse)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Location = New System.Drawing.Point(9, 23)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(672, 179)
        Me.GroupBox7.TabIndex = 21
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Location"
        '
        'txtTransferBrowse
        '
        Me.txtTransferBrowse.Location = New System.Drawing.Point(192, 86)
        Me.txtTransferBrowse.Name = "txtTransferBrowse"
        Me.txtTransferBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTransferBrowse.Size = New System.Drawing.Size(318, 25)
        Me.txtTransferBrowse.TabIndex = 1
        '
        'txtTransferName
        '
        Me.txtTransferName.Location = New System.Drawing.Point(192, 37)
        Me.txtTransferName.Name = "txtTransferName"
        Me.txtTransferName.Size = New System.Drawing.Size(318, 25)
        Me.txtTransferName.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(22, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(622, 22)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Transfer Name:"
        '
        'btnTransferBrowse
        '
        Me.btnTransferBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTransferBrowse.Location = New System.Drawing.Point(416, 121)
        Me.btnTransferBrowse.Name = "btnTransferBrowse"
        Me.btnTransferBrowse.Size = New System.Drawing.Size(94, 29)
        Me.btnTransferBrowse.TabIndex = 2
        Me.btnTransferBrowse.Text = "Browse..."
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(622, 22)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Location on disk:"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.rbnEpan)
        Me.GroupBox6.Controls.Add(Me.rbnExalb)
        Me.GroupBox6.Location = New System.Drawing.Point(9, 220)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(279, 116)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Export type"
        '
        'rbnEpan
        '
        Me.rbnEpan.AutoSize = True
        Me.rbnEpan.Location = New System.Drawing.Point(26, 81)
        Me.rbnEpan.Name = "rbnEpan"
        Me.rbnEpan.Size = New System.Drawing.Size(63, 21)
        Me.rbnEpan.TabIndex = 1
        Me.rbnEpan.Text = "Epan"
        Me.rbnEpan.UseVisualStyleBackColor = True
        '
        'rbnExalb
        '
        Me.rbnExalb.AutoSize = True
        Me.rbnExalb.Checked = True
        Me.rbnExalb.Location = New System.Drawing.Point(26, 36)
        Me.rbnExalb.Name = "rbnExalb"
        Me.rbnExalb.Size = New System.Drawing.Size(65, 21)
        Me.rbnExalb.TabIndex = 0
        Me.rbnExalb.TabStop = True
        Me.rbnExalb.Text = "Exalb"
        Me.rbnExalb.UseVisualStyleBackColor = True
        '
        'pnlInitialize
        '
        Me.pnlInitialize.Controls.Add(Me.lblTotalFiles)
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
        'lblTotalFiles
        '
        Me.lblTotalFiles.Location = New System.Drawing.Point(43, 352)
        Me.lblTotalFiles.Name = "lblTotalFiles"
        Me.lblTotalFiles.Size = New System.Drawing.Size(601, 47)
        Me.lblTotalFiles.TabIndex = 8
        '
        'btnSaveError
        '
        Me.btnSaveError.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSaveError.Image = CType(resources.GetObject("btnSaveError.Image"), System.Drawing.Image)
        Me.btnSaveError.Location = New System.Drawing.Point(648, 127)
        Me.btnSaveError.Name = "btnSaveError"
        Me.btnSaveError.Size = New System.Drawing.Size(37, 41)
        Me.btnSaveError.TabIndex = 7
        Me.btnSaveError.Visible = False
        '
        'prgLogProgress
        '
        Me.prgLogProgress.Location = New System.Drawing.Point(47, 172)
        Me.prgLogProgress.Name = "prgLogProgress"
        Me.prgLogProgress.Size = New System.Drawing.Size(597, 14)
        Me.prgLogProgress.TabIndex = 4
        Me.prgLogProgress.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(6, 17)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(37, 51)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 197)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 51)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'lvwLogWarning
        '
        Me.lvwLogWarning.HorizontalScrollbar = True
        Me.lvwLogWarning.ItemHeight = 17
        Me.lvwLogWarning.Location = New System.Drawing.Point(47, 189)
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
        'ExportWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(707, 486)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlTransferStep1)
        Me.Controls.Add(Me.pnlInitialize)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Wizard"
        Me.pnlTransferStep1.ResumeLayout(False)
        Me.pnlTransferStep1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.pnlInitialize.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlTransferStep1 As System.Windows.Forms.Panel
    Friend WithEvents txtTransferName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTransferBrowse As System.Windows.Forms.TextBox
    Friend WithEvents btnTransferBrowse As System.Windows.Forms.Button
    Friend WithEvents pnlInitialize As System.Windows.Forms.Panel
    Friend WithEvents lvwLogError As System.Windows.Forms.ListBox
    Friend WithEvents lvwLogWarning As System.Windows.Forms.ListBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents prgLogProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents btnSaveError As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotalFiles As System.Windows.Forms.Label
    Friend WithEvents rbnEpan As System.Windows.Forms.RadioButton
    Friend WithEvents rbnExalb As System.Windows.Forms.RadioButton
    Friend WithEvents chbRunInBackground As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbFitImagesToPrint As System.Windows.Forms.RadioButton
    Friend WithEvents rbFitImagesForBackup As System.Windows.Forms.RadioButton
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
End Class
