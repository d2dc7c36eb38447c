''' <summary>
''' Shows what is new in this version: the version number and the notes box, which stays empty
''' because no release notes come with the program.
''' </summary>
Public Class WhatIsNew
    Inherits System.Windows.Forms.Form

    Private lblVersion As New Label
    Private txtNotes As New TextBox
    Private btnOK As New Button

    Public Sub New()
        Me.SuspendLayout()
        lblVersion.AutoSize = True
        lblVersion.Location = New Point(12, 12)
        txtNotes.Multiline = True
        ' This is a read-only multiline box with a vertical scroll bar, and nothing in this form
        ' fills it.
        txtNotes.ReadOnly = True
        txtNotes.ScrollBars = ScrollBars.Vertical
        txtNotes.Location = New Point(12, 36)
        txtNotes.Size = New Size(376, 200)
        btnOK.Text = "OK"
        ' OK is both AcceptButton and CancelButton, so Enter and Esc both close the form with
        ' DialogResult.OK.
        btnOK.DialogResult = DialogResult.OK
        btnOK.Location = New Point(313, 248)

        Me.Text = "What Is New?"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(400, 282)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnOK
        Me.Controls.AddRange(New Control() {lblVersion, txtNotes, btnOK})
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub WhatIsNew_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        TranslateAllComponents(Me, Nothing)
        ' The line is built at load from the assembly's product name and its version, with the
        ' word "Version" passed through TRE.
        lblVersion.Text = My.Application.Info.ProductName & " " & TRE("Version") & " " & My.Application.Info.Version.ToString
    End Sub

End Class
