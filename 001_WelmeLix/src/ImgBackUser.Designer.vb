<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImgBackUser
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'ImgBackUser
        '
        Me.AllowDrop = True
        Me.BackColor = System.Drawing.Color.Silver
        Me.DoubleBuffered = True
        Me.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Name = "ImgBackUser"
        Me.Size = New System.Drawing.Size(124, 146)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
