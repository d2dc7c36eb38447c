<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlbumProperties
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
    Friend WithEvents chkLastPage As System.Windows.Forms.CheckBox
    Friend WithEvents chkFirstPage As System.Windows.Forms.CheckBox
    Friend WithEvents txtPhotographer As System.Windows.Forms.TextBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents mncDate As System.Windows.Forms.MonthCalendar
    Friend WithEvents btnDate As System.Windows.Forms.Button
    Friend WithEvents txtDate As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlbumProperties))
        Me.chkLastPage = New System.Windows.Forms.CheckBox()
        Me.chkFirstPage = New System.Windows.Forms.CheckBox()
        Me.txtPhotographer = New System.Windows.Forms.TextBox()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.mncDate = New System.Windows.Forms.MonthCalendar()
        Me.btnDate = New System.Windows.Forms.Button()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkLastPage
        '
        Me.chkLastPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLastPage.Location = New System.Drawing.Point(104, 288)
        Me.chkLastPage.Name = "chkLastPage"
        Me.chkLastPage.Size = New System.Drawing.Size(352, 24)
        Me.chkLastPage.TabIndex = 5
        Me.chkLastPage.Text = "Last Page Transparent"
        '
        'chkFirstPage
        '
        Me.chkFirstPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFirstPage.Location = New System.Drawing.Point(104, 256)
        Me.chkFirstPage.Name = "chkFirstPage"
        Me.chkFirstPage.Size = New System.Drawing.Size(352, 24)
        Me.chkFirstPage.TabIndex = 4
        Me.chkFirstPage.Text = "First Page Transparent"
        '
        'txtPhotographer
        '
        Me.txtPhotographer.Location = New System.Drawing.Point(176, 190)
        Me.txtPhotographer.Name = "txtPhotographer"
        Me.txtPhotographer.Size = New System.Drawing.Size(232, 21)
        Me.txtPhotographer.TabIndex = 3
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(176, 106)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(232, 21)
        Me.txtLocation.TabIndex = 1
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(176, 64)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(232, 21)
        Me.txtName.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(64, 193)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(480, 17)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Photographer:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(64, 151)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(480, 17)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Date:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(64, 109)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(480, 17)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Location:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(64, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(480, 17)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Name:"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(160, 352)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 36
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(360, 352)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 35
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.mncDate)
        Me.GroupBox1.Controls.Add(Me.btnDate)
        Me.GroupBox1.Controls.Add(Me.txtDate)
        Me.GroupBox1.Controls.Add(Me.txtPhotographer)
        Me.GroupBox1.Controls.Add(Me.txtLocation)
        Me.GroupBox1.Controls.Add(Me.chkLastPage)
        Me.GroupBox1.Controls.Add(Me.chkFirstPage)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 344)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        '
        'mncDate
        '
        Me.mncDate.Location = New System.Drawing.Point(178, 170)
        Me.mncDate.MaxDate = New Date(2020, 12, 31, 0, 0, 0, 0)
        Me.mncDate.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.mncDate.Name = "mncDate"
        Me.mncDate.TabIndex = 13
        Me.mncDate.Visible = False
        '
        'btnDate
        '
        Me.btnDate.BackColor = System.Drawing.Color.White
        Me.btnDate.Image = CType(resources.GetObject("btnDate.Image"), System.Drawing.Image)
        Me.btnDate.Location = New System.Drawing.Point(409, 148)
        Me.btnDate.Name = "btnDate"
        Me.btnDate.Size = New System.Drawing.Size(20, 20)
        Me.btnDate.TabIndex = 22
        Me.btnDate.UseVisualStyleBackColor = False
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(176, 148)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(232, 21)
        Me.txtDate.TabIndex = 2
        '
        'AlbumProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(584, 383)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AlbumProperties"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Album Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
