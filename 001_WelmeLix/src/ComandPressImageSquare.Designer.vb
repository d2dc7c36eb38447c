<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComandPressImageSquare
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlBasis As System.Windows.Forms.Panel
    Friend WithEvents pbRightWhiteLine As System.Windows.Forms.PictureBox
    Friend WithEvents pbLeftBlackLine As System.Windows.Forms.PictureBox
    Friend WithEvents pbTopBlackLine As System.Windows.Forms.PictureBox
    Friend WithEvents pbBottomWhiteLine As System.Windows.Forms.PictureBox
    Friend WithEvents pbImage As System.Windows.Forms.PictureBox
    Friend WithEvents pbLeftLine As System.Windows.Forms.PictureBox
    Friend WithEvents pbTopLine As System.Windows.Forms.PictureBox
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlBasis = New System.Windows.Forms.Panel()
        Me.pbRightWhiteLine = New System.Windows.Forms.PictureBox()
        Me.pbLeftBlackLine = New System.Windows.Forms.PictureBox()
        Me.pbTopBlackLine = New System.Windows.Forms.PictureBox()
        Me.pbBottomWhiteLine = New System.Windows.Forms.PictureBox()
        Me.pbImage = New System.Windows.Forms.PictureBox()
        Me.pbLeftLine = New System.Windows.Forms.PictureBox()
        Me.pbTopLine = New System.Windows.Forms.PictureBox()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.pnlBasis.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBasis
        '
        Me.pnlBasis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlBasis.BackColor = System.Drawing.Color.Black
        Me.pnlBasis.Controls.Add(Me.pbRightWhiteLine)
        Me.pnlBasis.Controls.Add(Me.pbLeftBlackLine)
        Me.pnlBasis.Controls.Add(Me.pbTopBlackLine)
        Me.pnlBasis.Controls.Add(Me.pbBottomWhiteLine)
        Me.pnlBasis.Controls.Add(Me.pbImage)
        Me.pnlBasis.Controls.Add(Me.pbLeftLine)
        Me.pnlBasis.Controls.Add(Me.pbTopLine)
        Me.pnlBasis.Controls.Add(Me.lblCaption)
        Me.pnlBasis.Location = New System.Drawing.Point(0, 0)
        Me.pnlBasis.Name = "pnlBasis"
        Me.pnlBasis.Size = New System.Drawing.Size(424, 152)
        Me.pnlBasis.TabIndex = 7
        '
        'pbRightWhiteLine
        '
        Me.pbRightWhiteLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbRightWhiteLine.BackColor = System.Drawing.Color.White
        Me.pbRightWhiteLine.Location = New System.Drawing.Point(419, 1)
        Me.pbRightWhiteLine.Name = "pbRightWhiteLine"
        Me.pbRightWhiteLine.Size = New System.Drawing.Size(5, 152)
        Me.pbRightWhiteLine.TabIndex = 5
        Me.pbRightWhiteLine.TabStop = False
        Me.pbRightWhiteLine.Visible = False
        '
        'pbLeftBlackLine
        '
        Me.pbLeftBlackLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbLeftBlackLine.BackColor = System.Drawing.Color.Black
        Me.pbLeftBlackLine.Location = New System.Drawing.Point(16, 0)
        Me.pbLeftBlackLine.Name = "pbLeftBlackLine"
        Me.pbLeftBlackLine.Size = New System.Drawing.Size(5, 152)
        Me.pbLeftBlackLine.TabIndex = 7
        Me.pbLeftBlackLine.TabStop = False
        Me.pbLeftBlackLine.Visible = False
        '
        'pbTopBlackLine
        '
        Me.pbTopBlackLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbTopBlackLine.BackColor = System.Drawing.Color.Black
        Me.pbTopBlackLine.Location = New System.Drawing.Point(1, 8)
        Me.pbTopBlackLine.Name = "pbTopBlackLine"
        Me.pbTopBlackLine.Size = New System.Drawing.Size(424, 5)
        Me.pbTopBlackLine.TabIndex = 6
        Me.pbTopBlackLine.TabStop = False
        Me.pbTopBlackLine.Visible = False
        '
        'pbBottomWhiteLine
        '
        Me.pbBottomWhiteLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbBottomWhiteLine.BackColor = System.Drawing.Color.White
        Me.pbBottomWhiteLine.Location = New System.Drawing.Point(1, 138)
        Me.pbBottomWhiteLine.Name = "pbBottomWhiteLine"
        Me.pbBottomWhiteLine.Size = New System.Drawing.Size(424, 5)
        Me.pbBottomWhiteLine.TabIndex = 4
        Me.pbBottomWhiteLine.TabStop = False
        Me.pbBottomWhiteLine.Visible = False
        '
        'pbImage
        '
        Me.pbImage.BackColor = System.Drawing.Color.Silver
        Me.pbImage.Location = New System.Drawing.Point(5, 5)
        Me.pbImage.Name = "pbImage"
        Me.pbImage.Size = New System.Drawing.Size(145, 140)
        Me.pbImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbImage.TabIndex = 0
        Me.pbImage.TabStop = False
        '
        'pbLeftLine
        '
        Me.pbLeftLine.BackColor = System.Drawing.Color.White
        Me.pbLeftLine.Location = New System.Drawing.Point(0, 0)
        Me.pbLeftLine.Name = "pbLeftLine"
        Me.pbLeftLine.Size = New System.Drawing.Size(1, 150)
        Me.pbLeftLine.TabIndex = 3
        Me.pbLeftLine.TabStop = False
        Me.pbLeftLine.Visible = False
        '
        'pbTopLine
        '
        Me.pbTopLine.BackColor = System.Drawing.Color.White
        Me.pbTopLine.Location = New System.Drawing.Point(0, 0)
        Me.pbTopLine.Name = "pbTopLine"
        Me.pbTopLine.Size = New System.Drawing.Size(424, 1)
        Me.pbTopLine.TabIndex = 2
        Me.pbTopLine.TabStop = False
        Me.pbTopLine.Visible = False
        '
        'lblCaption
        '
        Me.lblCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCaption.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaption.Location = New System.Drawing.Point(150, 0)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(274, 150)
        Me.lblCaption.TabIndex = 1
        Me.lblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCaption.Visible = False
        '
        'ComandPressImageSquare
        '
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.pnlBasis)
        Me.Name = "ComandPressImageSquare"
        Me.Size = New System.Drawing.Size(448, 168)
        Me.pnlBasis.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
