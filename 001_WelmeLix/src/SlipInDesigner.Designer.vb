<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SlipInDesigner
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
        Me.btnAddCenterfold = New System.Windows.Forms.Button()
        Me.btnAddRight = New System.Windows.Forms.Button()
        Me.btnAddLeft = New System.Windows.Forms.Button()
        Me.btnDeleteLeft = New System.Windows.Forms.Button()
        Me.btnDeleteRight = New System.Windows.Forms.Button()
        Me.btnDeleteCenterfold = New System.Windows.Forms.Button()
        Me.chkShadow = New System.Windows.Forms.CheckBox()
        Me.cmbFrameSize = New System.Windows.Forms.ComboBox()
        Me.TS = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.TSLeftBack = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.TSLeftFrame = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSRightFrame = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.TSRightBack = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.ColorDlg = New System.Windows.Forms.ColorDialog()
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAddCenterfold
        '
        Me.btnAddCenterfold.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddCenterfold.Location = New System.Drawing.Point(271, 30)
        Me.btnAddCenterfold.Name = "btnAddCenterfold"
        Me.btnAddCenterfold.Size = New System.Drawing.Size(54, 23)
        Me.btnAddCenterfold.TabIndex = 2
        Me.btnAddCenterfold.Text = ">+<"
        Me.btnAddCenterfold.UseCompatibleTextRendering = True
        Me.btnAddCenterfold.UseVisualStyleBackColor = True
        '
        'btnAddRight
        '
        Me.btnAddRight.Enabled = False
        Me.btnAddRight.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.btnAddRight.Location = New System.Drawing.Point(378, 95)
        Me.btnAddRight.Name = "btnAddRight"
        Me.btnAddRight.Size = New System.Drawing.Size(54, 23)
        Me.btnAddRight.TabIndex = 3
        Me.btnAddRight.Text = ">+"
        Me.btnAddRight.UseCompatibleTextRendering = True
        Me.btnAddRight.UseVisualStyleBackColor = True
        '
        'btnAddLeft
        '
        Me.btnAddLeft.Enabled = False
        Me.btnAddLeft.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.btnAddLeft.Location = New System.Drawing.Point(12, 95)
        Me.btnAddLeft.Name = "btnAddLeft"
        Me.btnAddLeft.Size = New System.Drawing.Size(54, 23)
        Me.btnAddLeft.TabIndex = 4
        Me.btnAddLeft.Text = "+<"
        Me.btnAddLeft.UseCompatibleTextRendering = True
        Me.btnAddLeft.UseVisualStyleBackColor = True
        '
        'btnDeleteLeft
        '
        Me.btnDeleteLeft.Enabled = False
        Me.btnDeleteLeft.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.btnDeleteLeft.Location = New System.Drawing.Point(12, 66)
        Me.btnDeleteLeft.Name = "btnDeleteLeft"
        Me.btnDeleteLeft.Size = New System.Drawing.Size(54, 23)
        Me.btnDeleteLeft.TabIndex = 7
        Me.btnDeleteLeft.Text = "-<"
        Me.btnDeleteLeft.UseCompatibleTextRendering = True
        Me.btnDeleteLeft.UseVisualStyleBackColor = True
        '
        'btnDeleteRight
        '
        Me.btnDeleteRight.Enabled = False
        Me.btnDeleteRight.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.btnDeleteRight.Location = New System.Drawing.Point(378, 66)
        Me.btnDeleteRight.Name = "btnDeleteRight"
        Me.btnDeleteRight.Size = New System.Drawing.Size(54, 23)
        Me.btnDeleteRight.TabIndex = 6
        Me.btnDeleteRight.Text = ">-"
        Me.btnDeleteRight.UseCompatibleTextRendering = True
        Me.btnDeleteRight.UseVisualStyleBackColor = True
        '
        'btnDeleteCenterfold
        '
        Me.btnDeleteCenterfold.Font = New System.Drawing.Font("Arial", 15.75!)
        Me.btnDeleteCenterfold.Location = New System.Drawing.Point(331, 30)
        Me.btnDeleteCenterfold.Name = "btnDeleteCenterfold"
        Me.btnDeleteCenterfold.Size = New System.Drawing.Size(54, 23)
        Me.btnDeleteCenterfold.TabIndex = 5
        Me.btnDeleteCenterfold.Text = ">-<"
        Me.btnDeleteCenterfold.UseCompatibleTextRendering = True
        Me.btnDeleteCenterfold.UseVisualStyleBackColor = True
        '
        'chkShadow
        '
        Me.chkShadow.AutoSize = True
        Me.chkShadow.Location = New System.Drawing.Point(12, 32)
        Me.chkShadow.Name = "chkShadow"
        Me.chkShadow.Size = New System.Drawing.Size(71, 19)
        Me.chkShadow.TabIndex = 9
        Me.chkShadow.Text = "Shadow"
        Me.chkShadow.UseVisualStyleBackColor = True
        '
        'cmbFrameSize
        '
        Me.cmbFrameSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFrameSize.FormattingEnabled = True
        Me.cmbFrameSize.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbFrameSize.Location = New System.Drawing.Point(191, 28)
        Me.cmbFrameSize.Name = "cmbFrameSize"
        Me.cmbFrameSize.Size = New System.Drawing.Size(60, 23)
        Me.cmbFrameSize.TabIndex = 21
        '
        'TS
        '
        Me.TS.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripLabel5, Me.TSLeftBack, Me.ToolStripLabel6, Me.TSLeftFrame, Me.ToolStripSeparator1, Me.TSRightFrame, Me.ToolStripLabel3, Me.TSRightBack, Me.ToolStripLabel2, Me.ToolStripLabel1})
        Me.TS.Location = New System.Drawing.Point(0, 0)
        Me.TS.Name = "TS"
        Me.TS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TS.Size = New System.Drawing.Size(594, 25)
        Me.TS.TabIndex = 22
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripLabel4.Text = "Left:"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(63, 22)
        Me.ToolStripLabel5.Text = "Background"
        '
        'TSLeftBack
        '
        Me.TSLeftBack.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSLeftBack.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.TSLeftBack.Items.AddRange(New Object() {"Black", "White", "Offwhite", "Custom"})
        Me.TSLeftBack.Name = "TSLeftBack"
        Me.TSLeftBack.Size = New System.Drawing.Size(75, 25)
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(37, 22)
        Me.ToolStripLabel6.Text = "Frame"
        '
        'TSLeftFrame
        '
        Me.TSLeftFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSLeftFrame.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.TSLeftFrame.Items.AddRange(New Object() {"None", "Black", "White", "Custom"})
        Me.TSLeftFrame.Name = "TSLeftFrame"
        Me.TSLeftFrame.Size = New System.Drawing.Size(75, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TSRightFrame
        '
        Me.TSRightFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSRightFrame.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.TSRightFrame.Items.AddRange(New Object() {"None", "Black", "White", "Custom"})
        Me.TSRightFrame.Name = "TSRightFrame"
        Me.TSRightFrame.Size = New System.Drawing.Size(75, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(37, 22)
        Me.ToolStripLabel3.Text = "Frame"
        '
        'TSRightBack
        '
        Me.TSRightBack.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSRightBack.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.TSRightBack.Items.AddRange(New Object() {"Black", "White", "Offwhite", "Custom"})
        Me.TSRightBack.Name = "TSRightBack"
        Me.TSRightBack.Size = New System.Drawing.Size(75, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(63, 22)
        Me.ToolStripLabel2.Text = "Background"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripLabel1.Text = ":Right"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(107, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Frame width:"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(536, 33)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(54, 20)
        Me.btnSave.TabIndex = 24
        Me.btnSave.Text = "Save"
        Me.btnSave.UseCompatibleTextRendering = True
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'SlipInDesigner
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbFrameSize)
        Me.Controls.Add(Me.chkShadow)
        Me.Controls.Add(Me.btnDeleteLeft)
        Me.Controls.Add(Me.btnDeleteRight)
        Me.Controls.Add(Me.btnDeleteCenterfold)
        Me.Controls.Add(Me.btnAddLeft)
        Me.Controls.Add(Me.btnAddRight)
        Me.Controls.Add(Me.btnAddCenterfold)
        Me.Controls.Add(Me.TS)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Name = "SlipInDesigner"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(594, 55)
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAddCenterfold As System.Windows.Forms.Button
    Friend WithEvents btnAddRight As System.Windows.Forms.Button
    Friend WithEvents btnAddLeft As System.Windows.Forms.Button
    Friend WithEvents btnDeleteLeft As System.Windows.Forms.Button
    Friend WithEvents btnDeleteRight As System.Windows.Forms.Button
    Friend WithEvents btnDeleteCenterfold As System.Windows.Forms.Button
    Friend WithEvents chkShadow As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFrameSize As System.Windows.Forms.ComboBox
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSLeftBack As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TSRightBack As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TSLeftFrame As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TSRightFrame As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents ColorDlg As System.Windows.Forms.ColorDialog

End Class
