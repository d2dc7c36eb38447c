Partial Class EffectsTable
    Inherits System.Windows.Forms.UserControl

    'Element remplaçant Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents EffectItem1 As EffectItem
    Friend WithEvents EffectItem2 As EffectItem
    Friend WithEvents EffectItem3 As EffectItem
    Friend WithEvents EffectItem4 As EffectItem
    Friend WithEvents EffectItem6 As EffectItem
    Friend WithEvents EffectItem7 As EffectItem
    Friend WithEvents EffectItem8 As EffectItem
    Friend WithEvents EffectItem9 As EffectItem
    Friend WithEvents EffectItem5 As EffectItem
    Friend WithEvents EffectItem11 As EffectItem
    Friend WithEvents EffectItem10 As EffectItem
    Friend WithEvents EffectItem13 As EffectItem
    Friend WithEvents EffectItem12 As EffectItem
    Friend WithEvents EffectItem15 As EffectItem
    Friend WithEvents EffectItem14 As EffectItem
    Friend WithEvents EffectItem16 As EffectItem
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.EffectItem1 = New WelmeLix.EffectItem()
        Me.EffectItem2 = New WelmeLix.EffectItem()
        Me.EffectItem3 = New WelmeLix.EffectItem()
        Me.EffectItem4 = New WelmeLix.EffectItem()
        Me.EffectItem6 = New WelmeLix.EffectItem()
        Me.EffectItem7 = New WelmeLix.EffectItem()
        Me.EffectItem8 = New WelmeLix.EffectItem()
        Me.EffectItem9 = New WelmeLix.EffectItem()
        Me.EffectItem5 = New WelmeLix.EffectItem()
        Me.EffectItem11 = New WelmeLix.EffectItem()
        Me.EffectItem10 = New WelmeLix.EffectItem()
        Me.EffectItem13 = New WelmeLix.EffectItem()
        Me.EffectItem12 = New WelmeLix.EffectItem()
        Me.EffectItem15 = New WelmeLix.EffectItem()
        Me.EffectItem14 = New WelmeLix.EffectItem()
        Me.EffectItem16 = New WelmeLix.EffectItem()
        Me.SuspendLayout()
        '
        'EffectItem1
        '
        Me.EffectItem1.BackColor = System.Drawing.Color.Silver
        Me.EffectItem1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem1.EffectName = "Original"
        Me.EffectItem1.EffectType = WelmeLix.TemplateEffectsType.None
        Me.EffectItem1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem1.ImgIndex = CType(0, Long)
        Me.EffectItem1.Location = New System.Drawing.Point(6, 4)
        Me.EffectItem1.Name = "EffectItem1"
        Me.EffectItem1.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem1.TabIndex = 0
        '
        'EffectItem2
        '
        Me.EffectItem2.BackColor = System.Drawing.Color.Silver
        Me.EffectItem2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem2.EffectName = "Sepia"
        Me.EffectItem2.EffectType = WelmeLix.TemplateEffectsType.Effect01
        Me.EffectItem2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem2.ImgIndex = CType(1, Long)
        Me.EffectItem2.Location = New System.Drawing.Point(66, 4)
        Me.EffectItem2.Name = "EffectItem2"
        Me.EffectItem2.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem2.TabIndex = 1
        '
        'EffectItem3
        '
        Me.EffectItem3.BackColor = System.Drawing.Color.Silver
        Me.EffectItem3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem3.EffectName = "B&W"
        Me.EffectItem3.EffectType = WelmeLix.TemplateEffectsType.Effect02
        Me.EffectItem3.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem3.ImgIndex = CType(2, Long)
        Me.EffectItem3.Location = New System.Drawing.Point(126, 4)
        Me.EffectItem3.Name = "EffectItem3"
        Me.EffectItem3.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem3.TabIndex = 2
        '
        'EffectItem4
        '
        Me.EffectItem4.BackColor = System.Drawing.Color.Silver
        Me.EffectItem4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem4.EffectName = "Watermark"
        Me.EffectItem4.EffectType = WelmeLix.TemplateEffectsType.Effect03
        Me.EffectItem4.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem4.ImgIndex = CType(3, Long)
        Me.EffectItem4.Location = New System.Drawing.Point(186, 4)
        Me.EffectItem4.Name = "EffectItem4"
        Me.EffectItem4.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem4.TabIndex = 3
        '
        'EffectItem6
        '
        Me.EffectItem6.BackColor = System.Drawing.Color.Silver
        Me.EffectItem6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem6.EffectName = "Black Frame"
        Me.EffectItem6.EffectType = WelmeLix.TemplateEffectsType.Effect05
        Me.EffectItem6.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem6.ImgIndex = CType(5, Long)
        Me.EffectItem6.Location = New System.Drawing.Point(306, 4)
        Me.EffectItem6.Name = "EffectItem6"
        Me.EffectItem6.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem6.TabIndex = 4
        Me.EffectItem6.Visible = False
        '
        'EffectItem7
        '
        Me.EffectItem7.BackColor = System.Drawing.Color.Silver
        Me.EffectItem7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem7.EffectName = "White Frame"
        Me.EffectItem7.EffectType = WelmeLix.TemplateEffectsType.Effect06
        Me.EffectItem7.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem7.ImgIndex = CType(6, Long)
        Me.EffectItem7.Location = New System.Drawing.Point(366, 4)
        Me.EffectItem7.Name = "EffectItem7"
        Me.EffectItem7.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem7.TabIndex = 5
        Me.EffectItem7.Visible = False
        '
        'EffectItem8
        '
        Me.EffectItem8.BackColor = System.Drawing.Color.Silver
        Me.EffectItem8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem8.EffectName = "100"
        Me.EffectItem8.EffectType = WelmeLix.TemplateEffectsType.Effect07
        Me.EffectItem8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem8.ImgIndex = CType(7, Long)
        Me.EffectItem8.Location = New System.Drawing.Point(426, 4)
        Me.EffectItem8.Name = "EffectItem8"
        Me.EffectItem8.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem8.TabIndex = 6
        Me.EffectItem8.Visible = False
        '
        'EffectItem9
        '
        Me.EffectItem9.BackColor = System.Drawing.Color.Silver
        Me.EffectItem9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem9.EffectName = "101"
        Me.EffectItem9.EffectType = WelmeLix.TemplateEffectsType.Effect08
        Me.EffectItem9.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem9.ImgIndex = CType(8, Long)
        Me.EffectItem9.Location = New System.Drawing.Point(486, 4)
        Me.EffectItem9.Name = "EffectItem9"
        Me.EffectItem9.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem9.TabIndex = 7
        Me.EffectItem9.Visible = False
        '
        'EffectItem5
        '
        Me.EffectItem5.BackColor = System.Drawing.Color.Silver
        Me.EffectItem5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem5.EffectName = "Brown Frame"
        Me.EffectItem5.EffectType = WelmeLix.TemplateEffectsType.Effect04
        Me.EffectItem5.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem5.ImgIndex = CType(4, Long)
        Me.EffectItem5.Location = New System.Drawing.Point(246, 4)
        Me.EffectItem5.Name = "EffectItem5"
        Me.EffectItem5.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem5.TabIndex = 9
        Me.EffectItem5.Visible = False
        '
        'EffectItem11
        '
        Me.EffectItem11.BackColor = System.Drawing.Color.Silver
        Me.EffectItem11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem11.EffectName = "103"
        Me.EffectItem11.EffectType = WelmeLix.TemplateEffectsType.Effect10
        Me.EffectItem11.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem11.ImgIndex = CType(10, Long)
        Me.EffectItem11.Location = New System.Drawing.Point(606, 4)
        Me.EffectItem11.Name = "EffectItem11"
        Me.EffectItem11.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem11.TabIndex = 11
        Me.EffectItem11.Visible = False
        '
        'EffectItem10
        '
        Me.EffectItem10.BackColor = System.Drawing.Color.Silver
        Me.EffectItem10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem10.EffectName = "102"
        Me.EffectItem10.EffectType = WelmeLix.TemplateEffectsType.Effect09
        Me.EffectItem10.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem10.ImgIndex = CType(9, Long)
        Me.EffectItem10.Location = New System.Drawing.Point(546, 4)
        Me.EffectItem10.Name = "EffectItem10"
        Me.EffectItem10.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem10.TabIndex = 10
        Me.EffectItem10.Visible = False
        '
        'EffectItem13
        '
        Me.EffectItem13.BackColor = System.Drawing.Color.Silver
        Me.EffectItem13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem13.EffectName = "104"
        Me.EffectItem13.EffectType = WelmeLix.TemplateEffectsType.Effect12
        Me.EffectItem13.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem13.ImgIndex = CType(12, Long)
        Me.EffectItem13.Location = New System.Drawing.Point(726, 4)
        Me.EffectItem13.Name = "EffectItem13"
        Me.EffectItem13.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem13.TabIndex = 13
        Me.EffectItem13.Visible = False
        '
        'EffectItem12
        '
        Me.EffectItem12.BackColor = System.Drawing.Color.Silver
        Me.EffectItem12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem12.EffectName = "105"
        Me.EffectItem12.EffectType = WelmeLix.TemplateEffectsType.Effect11
        Me.EffectItem12.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem12.ImgIndex = CType(11, Long)
        Me.EffectItem12.Location = New System.Drawing.Point(666, 4)
        Me.EffectItem12.Name = "EffectItem12"
        Me.EffectItem12.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem12.TabIndex = 12
        Me.EffectItem12.Visible = False
        '
        'EffectItem15
        '
        Me.EffectItem15.BackColor = System.Drawing.Color.Silver
        Me.EffectItem15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem15.EffectName = "106"
        Me.EffectItem15.EffectType = WelmeLix.TemplateEffectsType.Effect14
        Me.EffectItem15.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem15.ImgIndex = CType(14, Long)
        Me.EffectItem15.Location = New System.Drawing.Point(846, 4)
        Me.EffectItem15.Name = "EffectItem15"
        Me.EffectItem15.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem15.TabIndex = 15
        Me.EffectItem15.Visible = False
        '
        'EffectItem14
        '
        Me.EffectItem14.BackColor = System.Drawing.Color.Silver
        Me.EffectItem14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem14.EffectName = "107"
        Me.EffectItem14.EffectType = WelmeLix.TemplateEffectsType.Effect13
        Me.EffectItem14.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem14.ImgIndex = CType(13, Long)
        Me.EffectItem14.Location = New System.Drawing.Point(786, 4)
        Me.EffectItem14.Name = "EffectItem14"
        Me.EffectItem14.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem14.TabIndex = 14
        Me.EffectItem14.Visible = False
        '
        'EffectItem16
        '
        Me.EffectItem16.BackColor = System.Drawing.Color.Silver
        Me.EffectItem16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EffectItem16.EffectName = "108"
        Me.EffectItem16.EffectType = WelmeLix.TemplateEffectsType.Effect15
        Me.EffectItem16.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.EffectItem16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EffectItem16.ImgIndex = CType(15, Long)
        Me.EffectItem16.Location = New System.Drawing.Point(906, 4)
        Me.EffectItem16.Name = "EffectItem16"
        Me.EffectItem16.Size = New System.Drawing.Size(58, 80)
        Me.EffectItem16.TabIndex = 17
        Me.EffectItem16.Visible = False
        '
        'EffectsTable
        '
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.Controls.Add(Me.EffectItem16)
        Me.Controls.Add(Me.EffectItem15)
        Me.Controls.Add(Me.EffectItem14)
        Me.Controls.Add(Me.EffectItem13)
        Me.Controls.Add(Me.EffectItem12)
        Me.Controls.Add(Me.EffectItem11)
        Me.Controls.Add(Me.EffectItem10)
        Me.Controls.Add(Me.EffectItem5)
        Me.Controls.Add(Me.EffectItem9)
        Me.Controls.Add(Me.EffectItem8)
        Me.Controls.Add(Me.EffectItem7)
        Me.Controls.Add(Me.EffectItem6)
        Me.Controls.Add(Me.EffectItem4)
        Me.Controls.Add(Me.EffectItem3)
        Me.Controls.Add(Me.EffectItem2)
        Me.Controls.Add(Me.EffectItem1)
        Me.Name = "EffectsTable"
        Me.Size = New System.Drawing.Size(968, 104)
        Me.ResumeLayout(False)

    End Sub

End Class
