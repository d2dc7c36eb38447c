''' <summary>
''' Shows the product name, version and copyright of this assembly.
''' </summary>
Public Class About
    Inherits System.Windows.Forms.Form

    Private lblProduct As New Label
    Private lblVersion As New Label
    Private lblCopyright As New Label
    Private btnOK As New Button

    Public Sub New()
        ' SuspendLayout pairs with the ResumeLayout(False) and PerformLayout calls at the end, so
        ' layout runs once, after every control is set up.
        Me.SuspendLayout()
        lblProduct.Font = New Font("Arial", 12.0!, FontStyle.Bold)
        lblProduct.AutoSize = True
        lblProduct.Location = New Point(16, 16)
        lblVersion.AutoSize = True
        lblVersion.Location = New Point(16, 48)
        lblCopyright.AutoSize = True
        lblCopyright.Location = New Point(16, 72)
        btnOK.Text = "OK"
        ' With DialogResult OK, and with this button as both AcceptButton and CancelButton below,
        ' Enter, Escape and a click all close the dialog with OK.
        btnOK.DialogResult = DialogResult.OK
        ' With the default 75-pixel button width, the button ends at 284, which leaves a 16-pixel
        ' right margin in the 300-wide client area, matching the labels' left margin.
        btnOK.Location = New Point(209, 104)

        Me.Text = "About"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(300, 140)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnOK
        Me.Controls.AddRange(New Control() {lblProduct, lblVersion, lblCopyright, btnOK})
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub About_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        TranslateAllComponents(Me, Nothing)
        ' Filled after translating, so the assembly's own strings are shown as they are.
        With My.Application.Info
            ' This replaces the constructor's "About" title with the translated word plus the
            ' product name.
            Me.Text = TRE("About") & " " & .ProductName
            lblProduct.Text = .ProductName
            lblVersion.Text = TRE("Version") & " " & .Version.ToString
            lblCopyright.Text = .Copyright
        End With
    End Sub

End Class
