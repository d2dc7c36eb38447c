<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddSetTemplates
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
    Friend WithEvents Label11 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMarginLeft As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMarginBottom As System.Windows.Forms.TextBox
    Friend WithEvents txtMarginRight As System.Windows.Forms.TextBox
    Friend WithEvents txtMarginTop As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRow As System.Windows.Forms.TextBox
    Friend WithEvents txtCol As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rdbSingle As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCenterfold As System.Windows.Forms.RadioButton
    Friend WithEvents chkReplace As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtColSpace As System.Windows.Forms.TextBox
    Friend WithEvents txtRowSpace As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rdbSingle = New System.Windows.Forms.RadioButton()
        Me.rdbCenterfold = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtRowSpace = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRow = New System.Windows.Forms.TextBox()
        Me.txtColSpace = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMarginBottom = New System.Windows.Forms.TextBox()
        Me.txtMarginRight = New System.Windows.Forms.TextBox()
        Me.txtMarginTop = New System.Windows.Forms.TextBox()
        Me.txtMarginLeft = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCol = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkReplace = New System.Windows.Forms.CheckBox()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(104, 218)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "Add"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(208, 218)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(352, 23)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Page side:"
        '
        'rdbSingle
        '
        Me.rdbSingle.Checked = True
        Me.rdbSingle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbSingle.Location = New System.Drawing.Point(112, 5)
        Me.rdbSingle.Name = "rdbSingle"
        Me.rdbSingle.Size = New System.Drawing.Size(72, 24)
        Me.rdbSingle.TabIndex = 1
        Me.rdbSingle.TabStop = True
        Me.rdbSingle.Text = "Single"
        '
        'rdbCenterfold
        '
        Me.rdbCenterfold.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdbCenterfold.Location = New System.Drawing.Point(200, 5)
        Me.rdbCenterfold.Name = "rdbCenterfold"
        Me.rdbCenterfold.Size = New System.Drawing.Size(88, 24)
        Me.rdbCenterfold.TabIndex = 2
        Me.rdbCenterfold.Text = "Centerfold"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtRowSpace)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtRow)
        Me.GroupBox3.Controls.Add(Me.txtColSpace)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtMarginBottom)
        Me.GroupBox3.Controls.Add(Me.txtMarginRight)
        Me.GroupBox3.Controls.Add(Me.txtMarginTop)
        Me.GroupBox3.Controls.Add(Me.txtMarginLeft)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.txtCol)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 146)
        Me.GroupBox3.TabIndex = 44
        Me.GroupBox3.TabStop = False
        '
        'txtRowSpace
        '
        Me.txtRowSpace.Location = New System.Drawing.Point(235, 63)
        Me.txtRowSpace.MaxLength = 7
        Me.txtRowSpace.Name = "txtRowSpace"
        Me.txtRowSpace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRowSpace.Size = New System.Drawing.Size(48, 21)
        Me.txtRowSpace.TabIndex = 6
        Me.txtRowSpace.Text = "0"
        Me.txtRowSpace.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(164, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 23)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Spacing:"
        '
        'txtRow
        '
        Me.txtRow.Location = New System.Drawing.Point(88, 65)
        Me.txtRow.MaxLength = 3
        Me.txtRow.Name = "txtRow"
        Me.txtRow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRow.Size = New System.Drawing.Size(48, 21)
        Me.txtRow.TabIndex = 4
        Me.txtRow.Text = "0"
        Me.txtRow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtColSpace
        '
        Me.txtColSpace.Location = New System.Drawing.Point(235, 22)
        Me.txtColSpace.MaxLength = 7
        Me.txtColSpace.Name = "txtColSpace"
        Me.txtColSpace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtColSpace.Size = New System.Drawing.Size(48, 21)
        Me.txtColSpace.TabIndex = 5
        Me.txtColSpace.Text = "0"
        Me.txtColSpace.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(24, 66)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 23)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Rows:"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.Label10.Location = New System.Drawing.Point(264, 127)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Bottom"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.Label7.Location = New System.Drawing.Point(205, 127)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Right"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.Label6.Location = New System.Drawing.Point(147, 127)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Top"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 7.5!)
        Me.Label4.Location = New System.Drawing.Point(88, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Left"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtMarginBottom
        '
        Me.txtMarginBottom.Location = New System.Drawing.Point(264, 104)
        Me.txtMarginBottom.MaxLength = 7
        Me.txtMarginBottom.Name = "txtMarginBottom"
        Me.txtMarginBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMarginBottom.Size = New System.Drawing.Size(48, 21)
        Me.txtMarginBottom.TabIndex = 14
        Me.txtMarginBottom.Text = "0"
        Me.txtMarginBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMarginRight
        '
        Me.txtMarginRight.Location = New System.Drawing.Point(205, 104)
        Me.txtMarginRight.MaxLength = 7
        Me.txtMarginRight.Name = "txtMarginRight"
        Me.txtMarginRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMarginRight.Size = New System.Drawing.Size(48, 21)
        Me.txtMarginRight.TabIndex = 13
        Me.txtMarginRight.Text = "0"
        Me.txtMarginRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMarginTop
        '
        Me.txtMarginTop.Location = New System.Drawing.Point(147, 104)
        Me.txtMarginTop.MaxLength = 7
        Me.txtMarginTop.Name = "txtMarginTop"
        Me.txtMarginTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMarginTop.Size = New System.Drawing.Size(48, 21)
        Me.txtMarginTop.TabIndex = 12
        Me.txtMarginTop.Text = "0"
        Me.txtMarginTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMarginLeft
        '
        Me.txtMarginLeft.Location = New System.Drawing.Point(88, 104)
        Me.txtMarginLeft.MaxLength = 7
        Me.txtMarginLeft.Name = "txtMarginLeft"
        Me.txtMarginLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMarginLeft.Size = New System.Drawing.Size(48, 21)
        Me.txtMarginLeft.TabIndex = 10
        Me.txtMarginLeft.Text = "0"
        Me.txtMarginLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(164, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 23)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Spacing:"
        '
        'txtCol
        '
        Me.txtCol.Location = New System.Drawing.Point(88, 22)
        Me.txtCol.MaxLength = 3
        Me.txtCol.Name = "txtCol"
        Me.txtCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCol.Size = New System.Drawing.Size(48, 21)
        Me.txtCol.TabIndex = 3
        Me.txtCol.Text = "0"
        Me.txtCol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(61, 23)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Columns:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 23)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Margin:"
        '
        'chkReplace
        '
        Me.chkReplace.Location = New System.Drawing.Point(13, 185)
        Me.chkReplace.Name = "chkReplace"
        Me.chkReplace.Size = New System.Drawing.Size(360, 24)
        Me.chkReplace.TabIndex = 7
        Me.chkReplace.Text = "Replace templates"
        '
        'AddSetTemplates
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(386, 248)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.rdbCenterfold)
        Me.Controls.Add(Me.rdbSingle)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkReplace)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddSetTemplates"
        Me.RightToLeftLayout = True
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Set Templates"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
