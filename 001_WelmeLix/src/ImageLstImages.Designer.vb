<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageLstImages
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnRotateLeft As System.Windows.Forms.Button
    Friend WithEvents btnRotateRight As System.Windows.Forms.Button
    Friend WithEvents btnPrevDir As System.Windows.Forms.Button
    Friend WithEvents btnNextDir As System.Windows.Forms.Button
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chbShowOnlyUnused As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageLstImages))
        Me.btnPrevDir = New System.Windows.Forms.Button()
        Me.btnNextDir = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRotateLeft = New System.Windows.Forms.Button()
        Me.btnRotateRight = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chbShowOnlyUnused = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnPrevDir
        '
        Me.btnPrevDir.BackColor = System.Drawing.Color.Silver
        Me.btnPrevDir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrevDir.Image = CType(resources.GetObject("btnPrevDir.Image"), System.Drawing.Image)
        Me.btnPrevDir.Location = New System.Drawing.Point(2, 26)
        Me.btnPrevDir.Name = "btnPrevDir"
        Me.btnPrevDir.Size = New System.Drawing.Size(20, 20)
        Me.btnPrevDir.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.btnPrevDir, "Previous")
        Me.btnPrevDir.UseVisualStyleBackColor = False
        '
        'btnNextDir
        '
        Me.btnNextDir.BackColor = System.Drawing.Color.Silver
        Me.btnNextDir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNextDir.Image = CType(resources.GetObject("btnNextDir.Image"), System.Drawing.Image)
        Me.btnNextDir.Location = New System.Drawing.Point(2, 2)
        Me.btnNextDir.Name = "btnNextDir"
        Me.btnNextDir.Size = New System.Drawing.Size(20, 20)
        Me.btnNextDir.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.btnNextDir, "Next")
        Me.btnNextDir.UseVisualStyleBackColor = False
        '
        'pnlMain
        '
        Me.pnlMain.AllowDrop = True
        Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlMain.AutoScroll = True
        Me.pnlMain.BackColor = System.Drawing.Color.DimGray
        Me.pnlMain.Location = New System.Drawing.Point(24, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlMain.Size = New System.Drawing.Size(424, 144)
        Me.pnlMain.TabIndex = 70
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.Color.Silver
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.btnBrowse.Location = New System.Drawing.Point(2, 50)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(20, 20)
        Me.btnBrowse.TabIndex = 71
        Me.btnBrowse.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "Add image...")
        Me.btnBrowse.UseCompatibleTextRendering = True
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.Color.Silver
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.Location = New System.Drawing.Point(2, 74)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(20, 20)
        Me.btnRefresh.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.btnRefresh, "Refresh")
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'btnRotateLeft
        '
        Me.btnRotateLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRotateLeft.BackColor = System.Drawing.Color.Silver
        Me.btnRotateLeft.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRotateLeft.Image = CType(resources.GetObject("btnRotateLeft.Image"), System.Drawing.Image)
        Me.btnRotateLeft.Location = New System.Drawing.Point(450, 26)
        Me.btnRotateLeft.Name = "btnRotateLeft"
        Me.btnRotateLeft.Size = New System.Drawing.Size(20, 20)
        Me.btnRotateLeft.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.btnRotateLeft, "Rotate Left")
        Me.btnRotateLeft.UseVisualStyleBackColor = False
        '
        'btnRotateRight
        '
        Me.btnRotateRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRotateRight.BackColor = System.Drawing.Color.Silver
        Me.btnRotateRight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRotateRight.Image = CType(resources.GetObject("btnRotateRight.Image"), System.Drawing.Image)
        Me.btnRotateRight.Location = New System.Drawing.Point(450, 2)
        Me.btnRotateRight.Name = "btnRotateRight"
        Me.btnRotateRight.Size = New System.Drawing.Size(20, 20)
        Me.btnRotateRight.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.btnRotateRight, "Rotate Right")
        Me.btnRotateRight.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.Silver
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.Button1.Location = New System.Drawing.Point(450, 50)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(20, 20)
        Me.Button1.TabIndex = 75
        Me.Button1.UseCompatibleTextRendering = True
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'chbShowOnlyUnused
        '
        Me.chbShowOnlyUnused.AutoSize = True
        Me.chbShowOnlyUnused.Location = New System.Drawing.Point(5, 103)
        Me.chbShowOnlyUnused.Name = "chbShowOnlyUnused"
        Me.chbShowOnlyUnused.Size = New System.Drawing.Size(15, 14)
        Me.chbShowOnlyUnused.TabIndex = 76
        Me.ToolTip1.SetToolTip(Me.chbShowOnlyUnused, "Show Only Unused Images")
        Me.chbShowOnlyUnused.UseVisualStyleBackColor = True
        '
        'ImageLstImages
        '
        Me.AllowDrop = True
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.Controls.Add(Me.chbShowOnlyUnused)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnRotateLeft)
        Me.Controls.Add(Me.btnRotateRight)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnPrevDir)
        Me.Controls.Add(Me.btnNextDir)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Name = "ImageLstImages"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(473, 144)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
