<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintPreview
    Inherits System.Windows.Forms.PrintPreviewDialog

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnPageSetup = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnPageSetup
        '
        Me.btnPageSetup.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPageSetup.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPageSetup.Location = New System.Drawing.Point(226, 1)
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.btnPageSetup.Size = New System.Drawing.Size(74, 19)
        Me.btnPageSetup.TabIndex = 2
        Me.btnPageSetup.Text = "Page Setup"
        Me.btnPageSetup.UseVisualStyleBackColor = True
        '
        'PrintPreview
        '
        Me.ClientSize = New System.Drawing.Size(605, 449)
        Me.Controls.Add(Me.btnPageSetup)
        Me.Name = "PrintPreview"
        Me.UseAntiAlias = True
        Me.Controls.SetChildIndex(Me.btnPageSetup, 0)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnPageSetup As System.Windows.Forms.Button
End Class
