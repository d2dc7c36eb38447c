<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpenWizard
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
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ltvProjects = New System.Windows.Forms.ListView()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.CM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MIOpenContainingFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnBrowseAll = New System.Windows.Forms.Button()
        Me.CM.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(686, 573)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 30)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "Cancel"
        '
        'ltvProjects
        '
        Me.ltvProjects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ltvProjects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.ltvProjects.ContextMenuStrip = Me.CM
        Me.ltvProjects.FullRowSelect = True
        Me.ltvProjects.GridLines = True
        Me.ltvProjects.HideSelection = False
        Me.ltvProjects.Location = New System.Drawing.Point(0, 10)
        Me.ltvProjects.Name = "ltvProjects"
        Me.ltvProjects.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ltvProjects.Size = New System.Drawing.Size(907, 541)
        Me.ltvProjects.TabIndex = 24
        Me.ltvProjects.UseCompatibleStateImageBehavior = False
        Me.ltvProjects.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Date last saved"
        Me.ColumnHeader8.Width = 110
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "File Name (*.pan)"
        Me.ColumnHeader1.Width = 135
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Pages"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Name"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Location"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Date"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Photographer"
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Location on disk"
        Me.ColumnHeader7.Width = 220
        '
        'CM
        '
        Me.CM.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIOpenContainingFolder, Me.ToolStripMenuItem1, Me.MIDelete})
        Me.CM.Name = "ContextMenuStrip1"
        Me.CM.Size = New System.Drawing.Size(237, 58)
        '
        'MIOpenContainingFolder
        '
        Me.MIOpenContainingFolder.Name = "MIOpenContainingFolder"
        Me.MIOpenContainingFolder.Size = New System.Drawing.Size(236, 24)
        Me.MIOpenContainingFolder.Text = "Open Containing Folder"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(233, 6)
        Me.ToolStripMenuItem1.Visible = False
        '
        'MIDelete
        '
        Me.MIDelete.Name = "MIDelete"
        Me.MIDelete.Size = New System.Drawing.Size(236, 24)
        Me.MIDelete.Text = "Delete"
        Me.MIDelete.Visible = False
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemove.Location = New System.Drawing.Point(266, 573)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(93, 30)
        Me.btnRemove.TabIndex = 25
        Me.btnRemove.Text = "Remove"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(406, 573)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(93, 30)
        Me.btnBrowse.TabIndex = 26
        Me.btnBrowse.Text = "Browse..."
        '
        'lblLoading
        '
        Me.lblLoading.AutoSize = True
        Me.lblLoading.BackColor = System.Drawing.Color.Transparent
        Me.lblLoading.Location = New System.Drawing.Point(396, 307)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(123, 17)
        Me.lblLoading.TabIndex = 28
        Me.lblLoading.Text = "Loading Albums..."
        '
        'btnReset
        '
        Me.btnReset.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReset.Location = New System.Drawing.Point(126, 573)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(93, 30)
        Me.btnReset.TabIndex = 29
        Me.btnReset.Text = "Reset"
        '
        'btnBrowseAll
        '
        Me.btnBrowseAll.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBrowseAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseAll.Location = New System.Drawing.Point(546, 573)
        Me.btnBrowseAll.Name = "btnBrowseAll"
        Me.btnBrowseAll.Size = New System.Drawing.Size(93, 30)
        Me.btnBrowseAll.TabIndex = 30
        Me.btnBrowseAll.Text = "Browse All..."
        '
        'OpenWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(907, 622)
        Me.Controls.Add(Me.btnBrowseAll)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.lblLoading)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.ltvProjects)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(925, 669)
        Me.Name = "OpenWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Open Wizard"
        Me.CM.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ltvProjects As System.Windows.Forms.ListView
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CM As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MIOpenContainingFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnBrowseAll As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MIDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
