''' <summary>
''' Shows the ordering agreement that the order wizard asks the client to accept. The agreement's
''' text does not come with the program, so the box is a blank placeholder.
''' </summary>
Public Class Agreement
    Inherits System.Windows.Forms.Form

    Private txtAgreement As New TextBox
    Private btnClose As New Button

    Public Sub New()
        Me.SuspendLayout()
        txtAgreement.Multiline = True
        txtAgreement.ReadOnly = True
        txtAgreement.ScrollBars = ScrollBars.Vertical
        txtAgreement.Location = New Point(12, 12)
        txtAgreement.Size = New Size(476, 300)
        btnClose.Text = "Close"
        btnClose.DialogResult = DialogResult.OK
        btnClose.Location = New Point(413, 324)

        Me.Text = "Agreement"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(500, 358)
        Me.AcceptButton = btnClose
        Me.CancelButton = btnClose
        Me.Controls.AddRange(New Control() {txtAgreement, btnClose})
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub Agreement_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        TranslateAllComponents(Me, Nothing)
    End Sub

End Class
