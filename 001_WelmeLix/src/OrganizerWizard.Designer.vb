<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrganizerWizard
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
        Me.components = New System.ComponentModel.Container()
        Me.ILTemplates = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkSameTemplate = New System.Windows.Forms.CheckBox()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkTAll = New System.Windows.Forms.CheckBox()
        Me.chkT9 = New System.Windows.Forms.CheckBox()
        Me.chkT8 = New System.Windows.Forms.CheckBox()
        Me.chkT10 = New System.Windows.Forms.CheckBox()
        Me.chkT7 = New System.Windows.Forms.CheckBox()
        Me.chkT6 = New System.Windows.Forms.CheckBox()
        Me.lvwTemplatesList = New System.Windows.Forms.ListView()
        Me.chkT5 = New System.Windows.Forms.CheckBox()
        Me.chkT4 = New System.Windows.Forms.CheckBox()
        Me.chkT3 = New System.Windows.Forms.CheckBox()
        Me.chkT2 = New System.Windows.Forms.CheckBox()
        Me.chkT1 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlStep2 = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkNoBackground = New System.Windows.Forms.CheckBox()
        Me.lvwBackgroundsList = New System.Windows.Forms.ListView()
        Me.ILBackgrounds = New System.Windows.Forms.ImageList(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlStep3 = New System.Windows.Forms.Panel()
        Me.rdbDeletePages = New System.Windows.Forms.RadioButton()
        Me.rdbLeavePages = New System.Windows.Forms.RadioButton()
        Me.pnlStep1 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdbSelectedImages = New System.Windows.Forms.RadioButton()
        Me.rdbUnusedImages = New System.Windows.Forms.RadioButton()
        Me.rdbAllImages = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.GroupBox4.SuspendLayout()
        Me.pnlStep2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        Me.pnlStep1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ILTemplates
        '
        Me.ILTemplates.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ILTemplates.ImageSize = New System.Drawing.Size(50, 50)
        Me.ILTemplates.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(345, 349)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 34
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        Me.btnCancel.UseWaitCursor = True
        '
        'chkSameTemplate
        '
        Me.chkSameTemplate.Location = New System.Drawing.Point(32, 256)
        Me.chkSameTemplate.Name = "chkSameTemplate"
        Me.chkSameTemplate.Size = New System.Drawing.Size(512, 24)
        Me.chkSameTemplate.TabIndex = 48
        Me.chkSameTemplate.Text = "The similar template for adjacent pages"
        Me.chkSameTemplate.UseWaitCursor = True
        Me.chkSameTemplate.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkTAll)
        Me.GroupBox4.Controls.Add(Me.chkT9)
        Me.GroupBox4.Controls.Add(Me.chkT8)
        Me.GroupBox4.Controls.Add(Me.chkT10)
        Me.GroupBox4.Controls.Add(Me.chkT7)
        Me.GroupBox4.Controls.Add(Me.chkT6)
        Me.GroupBox4.Controls.Add(Me.chkSameTemplate)
        Me.GroupBox4.Controls.Add(Me.lvwTemplatesList)
        Me.GroupBox4.Controls.Add(Me.chkT5)
        Me.GroupBox4.Controls.Add(Me.chkT4)
        Me.GroupBox4.Controls.Add(Me.chkT3)
        Me.GroupBox4.Controls.Add(Me.chkT2)
        Me.GroupBox4.Controls.Add(Me.chkT1)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(576, 288)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Images Per Page "
        Me.GroupBox4.UseWaitCursor = True
        '
        'chkTAll
        '
        Me.chkTAll.Enabled = False
        Me.chkTAll.Location = New System.Drawing.Point(512, 32)
        Me.chkTAll.Name = "chkTAll"
        Me.chkTAll.Size = New System.Drawing.Size(48, 24)
        Me.chkTAll.TabIndex = 53
        Me.chkTAll.Text = "All"
        Me.chkTAll.UseWaitCursor = True
        Me.chkTAll.Visible = False
        '
        'chkT9
        '
        Me.chkT9.Enabled = False
        Me.chkT9.Location = New System.Drawing.Point(416, 32)
        Me.chkT9.Name = "chkT9"
        Me.chkT9.Size = New System.Drawing.Size(48, 24)
        Me.chkT9.TabIndex = 52
        Me.chkT9.Text = "9"
        Me.chkT9.UseWaitCursor = True
        '
        'chkT8
        '
        Me.chkT8.Enabled = False
        Me.chkT8.Location = New System.Drawing.Point(368, 32)
        Me.chkT8.Name = "chkT8"
        Me.chkT8.Size = New System.Drawing.Size(48, 24)
        Me.chkT8.TabIndex = 51
        Me.chkT8.Text = "8"
        Me.chkT8.UseWaitCursor = True
        '
        'chkT10
        '
        Me.chkT10.Enabled = False
        Me.chkT10.Location = New System.Drawing.Point(464, 32)
        Me.chkT10.Name = "chkT10"
        Me.chkT10.Size = New System.Drawing.Size(48, 24)
        Me.chkT10.TabIndex = 51
        Me.chkT10.Text = "10"
        Me.chkT10.UseWaitCursor = True
        '
        'chkT7
        '
        Me.chkT7.Enabled = False
        Me.chkT7.Location = New System.Drawing.Point(320, 32)
        Me.chkT7.Name = "chkT7"
        Me.chkT7.Size = New System.Drawing.Size(48, 24)
        Me.chkT7.TabIndex = 50
        Me.chkT7.Text = "7"
        Me.chkT7.UseWaitCursor = True
        '
        'chkT6
        '
        Me.chkT6.Enabled = False
        Me.chkT6.Location = New System.Drawing.Point(272, 32)
        Me.chkT6.Name = "chkT6"
        Me.chkT6.Size = New System.Drawing.Size(48, 24)
        Me.chkT6.TabIndex = 49
        Me.chkT6.Text = "6"
        Me.chkT6.UseWaitCursor = True
        '
        'lvwTemplatesList
        '
        Me.lvwTemplatesList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lvwTemplatesList.HideSelection = False
        Me.lvwTemplatesList.LargeImageList = Me.ILTemplates
        Me.lvwTemplatesList.Location = New System.Drawing.Point(16, 88)
        Me.lvwTemplatesList.MultiSelect = False
        Me.lvwTemplatesList.Name = "lvwTemplatesList"
        Me.lvwTemplatesList.Size = New System.Drawing.Size(544, 160)
        Me.lvwTemplatesList.TabIndex = 47
        Me.lvwTemplatesList.UseCompatibleStateImageBehavior = False
        Me.lvwTemplatesList.UseWaitCursor = True
        '
        'chkT5
        '
        Me.chkT5.Enabled = False
        Me.chkT5.Location = New System.Drawing.Point(224, 32)
        Me.chkT5.Name = "chkT5"
        Me.chkT5.Size = New System.Drawing.Size(48, 24)
        Me.chkT5.TabIndex = 5
        Me.chkT5.Text = "5"
        Me.chkT5.UseWaitCursor = True
        '
        'chkT4
        '
        Me.chkT4.Enabled = False
        Me.chkT4.Location = New System.Drawing.Point(176, 32)
        Me.chkT4.Name = "chkT4"
        Me.chkT4.Size = New System.Drawing.Size(48, 24)
        Me.chkT4.TabIndex = 4
        Me.chkT4.Text = "4"
        Me.chkT4.UseWaitCursor = True
        '
        'chkT3
        '
        Me.chkT3.Enabled = False
        Me.chkT3.Location = New System.Drawing.Point(128, 32)
        Me.chkT3.Name = "chkT3"
        Me.chkT3.Size = New System.Drawing.Size(48, 24)
        Me.chkT3.TabIndex = 3
        Me.chkT3.Text = "3"
        Me.chkT3.UseWaitCursor = True
        '
        'chkT2
        '
        Me.chkT2.Enabled = False
        Me.chkT2.Location = New System.Drawing.Point(80, 32)
        Me.chkT2.Name = "chkT2"
        Me.chkT2.Size = New System.Drawing.Size(48, 24)
        Me.chkT2.TabIndex = 2
        Me.chkT2.Text = "2"
        Me.chkT2.UseWaitCursor = True
        '
        'chkT1
        '
        Me.chkT1.Enabled = False
        Me.chkT1.Location = New System.Drawing.Point(32, 32)
        Me.chkT1.Name = "chkT1"
        Me.chkT1.Size = New System.Drawing.Size(48, 24)
        Me.chkT1.TabIndex = 1
        Me.chkT1.Text = "1"
        Me.chkT1.UseWaitCursor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(528, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "According to your selection above, the following templates will be used:"
        Me.Label1.UseWaitCursor = True
        '
        'pnlStep2
        '
        Me.pnlStep2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStep2.Controls.Add(Me.GroupBox4)
        Me.pnlStep2.Location = New System.Drawing.Point(7, 12)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep2.TabIndex = 39
        Me.pnlStep2.UseWaitCursor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkNoBackground)
        Me.GroupBox5.Controls.Add(Me.lvwBackgroundsList)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(576, 288)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " Background "
        Me.GroupBox5.UseWaitCursor = True
        '
        'chkNoBackground
        '
        Me.chkNoBackground.Location = New System.Drawing.Point(32, 32)
        Me.chkNoBackground.Name = "chkNoBackground"
        Me.chkNoBackground.Size = New System.Drawing.Size(512, 24)
        Me.chkNoBackground.TabIndex = 48
        Me.chkNoBackground.Text = "No Background Image"
        Me.chkNoBackground.UseWaitCursor = True
        '
        'lvwBackgroundsList
        '
        Me.lvwBackgroundsList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lvwBackgroundsList.HideSelection = False
        Me.lvwBackgroundsList.LargeImageList = Me.ILBackgrounds
        Me.lvwBackgroundsList.Location = New System.Drawing.Point(16, 88)
        Me.lvwBackgroundsList.MultiSelect = False
        Me.lvwBackgroundsList.Name = "lvwBackgroundsList"
        Me.lvwBackgroundsList.Size = New System.Drawing.Size(544, 184)
        Me.lvwBackgroundsList.TabIndex = 47
        Me.lvwBackgroundsList.UseCompatibleStateImageBehavior = False
        Me.lvwBackgroundsList.UseWaitCursor = True
        '
        'ILBackgrounds
        '
        Me.ILBackgrounds.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ILBackgrounds.ImageSize = New System.Drawing.Size(50, 50)
        Me.ILBackgrounds.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(528, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "According to your selection above, the following background will be used for all " &
    "pages:"
        Me.Label2.UseWaitCursor = True
        '
        'pnlStep3
        '
        Me.pnlStep3.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStep3.Controls.Add(Me.GroupBox5)
        Me.pnlStep3.Location = New System.Drawing.Point(7, 12)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep3.TabIndex = 40
        Me.pnlStep3.UseWaitCursor = True
        '
        'rdbDeletePages
        '
        Me.rdbDeletePages.Checked = True
        Me.rdbDeletePages.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rdbDeletePages.Location = New System.Drawing.Point(32, 32)
        Me.rdbDeletePages.Name = "rdbDeletePages"
        Me.rdbDeletePages.Size = New System.Drawing.Size(408, 24)
        Me.rdbDeletePages.TabIndex = 0
        Me.rdbDeletePages.TabStop = True
        Me.rdbDeletePages.Text = "Delete existing pages and start all over (recommanded)"
        Me.rdbDeletePages.UseWaitCursor = True
        '
        'rdbLeavePages
        '
        Me.rdbLeavePages.Location = New System.Drawing.Point(32, 80)
        Me.rdbLeavePages.Name = "rdbLeavePages"
        Me.rdbLeavePages.Size = New System.Drawing.Size(408, 24)
        Me.rdbLeavePages.TabIndex = 1
        Me.rdbLeavePages.Text = "Leave existing pages and add new ones"
        Me.rdbLeavePages.UseWaitCursor = True
        '
        'pnlStep1
        '
        Me.pnlStep1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStep1.Controls.Add(Me.GroupBox3)
        Me.pnlStep1.Controls.Add(Me.GroupBox2)
        Me.pnlStep1.Location = New System.Drawing.Point(7, 12)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(592, 312)
        Me.pnlStep1.TabIndex = 38
        Me.pnlStep1.UseWaitCursor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdbSelectedImages)
        Me.GroupBox3.Controls.Add(Me.rdbUnusedImages)
        Me.GroupBox3.Controls.Add(Me.rdbAllImages)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 144)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(576, 160)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Images To Use "
        Me.GroupBox3.UseWaitCursor = True
        '
        'rdbSelectedImages
        '
        Me.rdbSelectedImages.Location = New System.Drawing.Point(32, 128)
        Me.rdbSelectedImages.Name = "rdbSelectedImages"
        Me.rdbSelectedImages.Size = New System.Drawing.Size(408, 24)
        Me.rdbSelectedImages.TabIndex = 2
        Me.rdbSelectedImages.Text = "Selected Images"
        Me.rdbSelectedImages.UseWaitCursor = True
        '
        'rdbUnusedImages
        '
        Me.rdbUnusedImages.Location = New System.Drawing.Point(32, 80)
        Me.rdbUnusedImages.Name = "rdbUnusedImages"
        Me.rdbUnusedImages.Size = New System.Drawing.Size(408, 24)
        Me.rdbUnusedImages.TabIndex = 1
        Me.rdbUnusedImages.Text = "Unused Images"
        Me.rdbUnusedImages.UseWaitCursor = True
        '
        'rdbAllImages
        '
        Me.rdbAllImages.Checked = True
        Me.rdbAllImages.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rdbAllImages.Location = New System.Drawing.Point(32, 32)
        Me.rdbAllImages.Name = "rdbAllImages"
        Me.rdbAllImages.Size = New System.Drawing.Size(408, 24)
        Me.rdbAllImages.TabIndex = 0
        Me.rdbAllImages.TabStop = True
        Me.rdbAllImages.Text = "All Images (recommanded)"
        Me.rdbAllImages.UseWaitCursor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbLeavePages)
        Me.GroupBox2.Controls.Add(Me.rdbDeletePages)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(576, 112)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Existing Pages "
        Me.GroupBox2.UseWaitCursor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(23, 330)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(560, 2)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.UseWaitCursor = True
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.SystemColors.Control
        Me.btnBack.Location = New System.Drawing.Point(182, 349)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 35
        Me.btnBack.Text = "<Back"
        Me.btnBack.UseVisualStyleBackColor = False
        Me.btnBack.UseWaitCursor = True
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.SystemColors.Control
        Me.btnNext.Location = New System.Drawing.Point(257, 349)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 36
        Me.btnNext.Text = "Next>"
        Me.btnNext.UseVisualStyleBackColor = False
        Me.btnNext.UseWaitCursor = True
        '
        'OrganizerWizard
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(606, 385)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.pnlStep2)
        Me.Controls.Add(Me.pnlStep3)
        Me.Controls.Add(Me.pnlStep1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OrganizerWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Organizer Album Wizard"
        Me.UseWaitCursor = True
        Me.GroupBox4.ResumeLayout(False)
        Me.pnlStep2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.pnlStep3.ResumeLayout(False)
        Me.pnlStep1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ILTemplates As ImageList
    Friend WithEvents btnCancel As Button
    Friend WithEvents chkSameTemplate As CheckBox
    Friend WithEvents SFD As SaveFileDialog
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents lvwTemplatesList As ListView
    Friend WithEvents chkT5 As CheckBox
    Friend WithEvents chkT4 As CheckBox
    Friend WithEvents chkT3 As CheckBox
    Friend WithEvents chkT2 As CheckBox
    Friend WithEvents chkT1 As CheckBox
    Friend WithEvents Label1 As Label
    Private WithEvents pnlStep2 As Panel
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents chkNoBackground As CheckBox
    Friend WithEvents lvwBackgroundsList As ListView
    Friend WithEvents ILBackgrounds As ImageList
    Friend WithEvents Label2 As Label
    Friend WithEvents pnlStep3 As Panel
    Friend WithEvents rdbDeletePages As RadioButton
    Friend WithEvents rdbLeavePages As RadioButton
    Private WithEvents pnlStep1 As Panel
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents rdbSelectedImages As RadioButton
    Friend WithEvents rdbUnusedImages As RadioButton
    Friend WithEvents rdbAllImages As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnBack As Button
    Friend WithEvents btnNext As Button
    Friend WithEvents chkTAll As CheckBox
    Friend WithEvents chkT9 As CheckBox
    Friend WithEvents chkT8 As CheckBox
    Friend WithEvents chkT10 As CheckBox
    Friend WithEvents chkT7 As CheckBox
    Friend WithEvents chkT6 As CheckBox
End Class
