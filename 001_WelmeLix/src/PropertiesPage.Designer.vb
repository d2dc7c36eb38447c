<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertiesPage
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbOpenEditor As System.Windows.Forms.ComboBox
    Friend WithEvents chkSpaceWarning As System.Windows.Forms.CheckBox
    Friend WithEvents chkRTL As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoRotate As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubfolders As System.Windows.Forms.CheckBox
    Friend WithEvents chkRotationMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkLowresWarning As System.Windows.Forms.CheckBox
    Friend WithEvents chkRotationWindow As System.Windows.Forms.CheckBox
    Friend WithEvents txtProjectPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnProjectPath As System.Windows.Forms.Button
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkBasicMode As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnProjectPath = New System.Windows.Forms.Button()
        Me.txtProjectPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkLowresWarning = New System.Windows.Forms.CheckBox()
        Me.chkRotationWindow = New System.Windows.Forms.CheckBox()
        Me.chkRotationMode = New System.Windows.Forms.CheckBox()
        Me.chkAutoRotate = New System.Windows.Forms.CheckBox()
        Me.chkSubfolders = New System.Windows.Forms.CheckBox()
        Me.chkRTL = New System.Windows.Forms.CheckBox()
        Me.chkSpaceWarning = New System.Windows.Forms.CheckBox()
        Me.cmbOpenEditor = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkBasicMode = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnProjectPath)
        Me.GroupBox1.Controls.Add(Me.txtProjectPath)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkLowresWarning)
        Me.GroupBox1.Controls.Add(Me.chkRotationWindow)
        Me.GroupBox1.Controls.Add(Me.chkRotationMode)
        Me.GroupBox1.Controls.Add(Me.chkAutoRotate)
        Me.GroupBox1.Controls.Add(Me.chkSubfolders)
        Me.GroupBox1.Controls.Add(Me.chkRTL)
        Me.GroupBox1.Controls.Add(Me.chkSpaceWarning)
        Me.GroupBox1.Controls.Add(Me.cmbOpenEditor)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.chkBasicMode)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(552, 295)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = ""
        '
        'btnProjectPath
        '
        Me.btnProjectPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnProjectPath.Location = New System.Drawing.Point(594, 301)
        Me.btnProjectPath.Name = "btnProjectPath"
        Me.btnProjectPath.Size = New System.Drawing.Size(27, 29)
        Me.btnProjectPath.TabIndex = 62
        Me.btnProjectPath.Text = "..."
        Me.btnProjectPath.UseVisualStyleBackColor = True
        '
        'txtProjectPath
        '
        Me.txtProjectPath.BackColor = System.Drawing.Color.Gainsboro
        Me.txtProjectPath.Location = New System.Drawing.Point(200, 302)
        Me.txtProjectPath.Name = "txtProjectPath"
        Me.txtProjectPath.ReadOnly = True
        Me.txtProjectPath.Size = New System.Drawing.Size(387, 25)
        Me.txtProjectPath.TabIndex = 61
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(16, 306)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(612, 26)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Project directory"
        '
        'chkLowresWarning
        '
        Me.chkLowresWarning.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLowresWarning.Location = New System.Drawing.Point(18, 163)
        Me.chkLowresWarning.Name = "chkLowresWarning"
        Me.chkLowresWarning.Size = New System.Drawing.Size(611, 26)
        Me.chkLowresWarning.TabIndex = 59
        Me.chkLowresWarning.Text = "Print quality Warning"
        '
        'chkRotationWindow
        '
        Me.chkRotationWindow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRotationWindow.Location = New System.Drawing.Point(18, 230)
        Me.chkRotationWindow.Name = "chkRotationWindow"
        Me.chkRotationWindow.Size = New System.Drawing.Size(611, 26)
        Me.chkRotationWindow.TabIndex = 58
        Me.chkRotationWindow.Text = "Open rotate window"
        '
        'chkRotationMode
        '
        Me.chkRotationMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRotationMode.Location = New System.Drawing.Point(18, 197)
        Me.chkRotationMode.Name = "chkRotationMode"
        Me.chkRotationMode.Size = New System.Drawing.Size(611, 25)
        Me.chkRotationMode.TabIndex = 57
        Me.chkRotationMode.Text = "Rotate Mode"
        '
        'chkAutoRotate
        '
        Me.chkAutoRotate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoRotate.Location = New System.Drawing.Point(18, 130)
        Me.chkAutoRotate.Name = "chkAutoRotate"
        Me.chkAutoRotate.Size = New System.Drawing.Size(611, 26)
        Me.chkAutoRotate.TabIndex = 56
        Me.chkAutoRotate.Text = "Auto-rotate image according to EXlF info (if available)"
        '
        'chkSubfolders
        '
        Me.chkSubfolders.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSubfolders.Location = New System.Drawing.Point(18, 96)
        Me.chkSubfolders.Name = "chkSubfolders"
        Me.chkSubfolders.Size = New System.Drawing.Size(611, 26)
        Me.chkSubfolders.TabIndex = 55
        Me.chkSubfolders.Text = "Include All subfolders"
        '
        'chkRTL
        '
        Me.chkRTL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRTL.Location = New System.Drawing.Point(18, 264)
        Me.chkRTL.Name = "chkRTL"
        Me.chkRTL.Size = New System.Drawing.Size(611, 25)
        Me.chkRTL.TabIndex = 54
        Me.chkRTL.Text = "RTL"
        Me.chkRTL.Visible = False
        '
        'chkSpaceWarning
        '
        Me.chkSpaceWarning.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSpaceWarning.Location = New System.Drawing.Point(18, 63)
        Me.chkSpaceWarning.Name = "chkSpaceWarning"
        Me.chkSpaceWarning.Size = New System.Drawing.Size(611, 26)
        Me.chkSpaceWarning.TabIndex = 53
        Me.chkSpaceWarning.Text = "Free disk space Warning"
        '
        'cmbOpenEditor
        '
        Me.cmbOpenEditor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOpenEditor.Items.AddRange(New Object() {"", "Add Text", "Crop", "Split", "Rotate", "Frame", "Mask", "Color", "Effects", "Photoshop", "Paint"})
        Me.cmbOpenEditor.Location = New System.Drawing.Point(252, 343)
        Me.cmbOpenEditor.MaxDropDownItems = 15
        Me.cmbOpenEditor.Name = "cmbOpenEditor"
        Me.cmbOpenEditor.Size = New System.Drawing.Size(140, 25)
        Me.cmbOpenEditor.TabIndex = 47
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(16, 347)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(612, 26)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Double Click on image open"
        '
        'chkBasicMode
        '
        Me.chkBasicMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBasicMode.Location = New System.Drawing.Point(18, 30)
        Me.chkBasicMode.Name = "chkBasicMode"
        Me.chkBasicMode.Size = New System.Drawing.Size(611, 25)
        Me.chkBasicMode.TabIndex = 52
        Me.chkBasicMode.Text = "Basic Mode"
        Me.chkBasicMode.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(282, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 29)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(94, 312)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(87, 29)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'PropertiesPage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(554, 355)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PropertiesPage"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
