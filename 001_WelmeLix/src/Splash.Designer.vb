Partial Class Splash
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlRibbleBox As Panel
    Friend WithEvents pnlEclipse As Panel
    Friend WithEvents pnlPanorama As Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Splash))
        Me.pnlEclipse = New System.Windows.Forms.Panel()
        Me.pnlPanorama = New System.Windows.Forms.Panel()
        Me.pnlRibbleBox = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'pnlEclipse
        '
        Me.pnlEclipse.BackgroundImage = CType(resources.GetObject("pnlEclipse.BackgroundImage"), System.Drawing.Image)
        Me.pnlEclipse.Location = New System.Drawing.Point(0, 0)
        Me.pnlEclipse.Name = "pnlEclipse"
        Me.pnlEclipse.Size = New System.Drawing.Size(756, 461)
        Me.pnlEclipse.TabIndex = 2
        Me.pnlEclipse.UseWaitCursor = True
        Me.pnlEclipse.Visible = False
        '
        'pnlPanorama
        '
        Me.pnlPanorama.AutoSize = True
        Me.pnlPanorama.BackgroundImage = CType(resources.GetObject("pnlPanorama.BackgroundImage"), System.Drawing.Image)
        Me.pnlPanorama.Location = New System.Drawing.Point(0, 0)
        Me.pnlPanorama.Name = "pnlPanorama"
        Me.pnlPanorama.Size = New System.Drawing.Size(485, 344)
        Me.pnlPanorama.TabIndex = 3
        Me.pnlPanorama.Tag = ""
        Me.pnlPanorama.UseWaitCursor = True
        '
        'pnlRibbleBox
        '
        Me.pnlRibbleBox.BackgroundImage = CType(resources.GetObject("pnlRibbleBox.BackgroundImage"), System.Drawing.Image)
        Me.pnlRibbleBox.Location = New System.Drawing.Point(154, 32)
        Me.pnlRibbleBox.Name = "pnlRibbleBox"
        Me.pnlRibbleBox.Size = New System.Drawing.Size(560, 420)
        Me.pnlRibbleBox.TabIndex = 4
        Me.pnlRibbleBox.Tag = ""
        Me.pnlRibbleBox.UseWaitCursor = True
        Me.pnlRibbleBox.Visible = False
        '
        'Splash
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlPanorama)
        Me.Controls.Add(Me.pnlRibbleBox)
        Me.Controls.Add(Me.pnlEclipse)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Name = "Splash"
        Me.Size = New System.Drawing.Size(760, 472)
        Me.UseWaitCursor = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
