''' <summary>
''' Registers a new client on the order server (DBConnection.CreateClient). After OK, loginName
''' holds the login the client was created with.
''' </summary>
Public Class UserRegister
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This stays empty unless btnOK_Click finishes with a created client; it then holds the
    ''' trimmed email with the case the user typed.
    ''' </summary>
    Public loginName As String = ""

    Private lblEmail As New Label
    Private txtEmail As New TextBox
    Private lblPassword As New Label
    Private txtPassword As New TextBox
    Private lblConfirm As New Label
    Private txtConfirm As New TextBox
    Private lblName As New Label
    Private txtName As New TextBox
    Private lblDistr As New Label
    Private txtDistr As New TextBox
    Private WithEvents btnOK As New Button
    Private btnCancel As New Button

    Public Sub New()
        Me.SuspendLayout()
        ' The rows are 28 pixels apart, from y = 14 to 126, which leaves room for the buttons at y
        ' = 160.
        AddField(lblEmail, txtEmail, "Login Email:", 14)
        AddField(lblPassword, txtPassword, "Password:", 42)
        AddField(lblConfirm, txtConfirm, "Confirm Password:", 70)
        AddField(lblName, txtName, "Client Name:", 98)
        AddField(lblDistr, txtDistr, "Distributor Code:", 126)
        txtPassword.UseSystemPasswordChar = True
        txtConfirm.UseSystemPasswordChar = True

        btnOK.Text = "OK"
        btnOK.Location = New Point(174, 160)
        btnCancel.Text = "Cancel"
        ' Cancel closes the form through its own DialogResult. OK has none, so the form stays open
        ' until btnOK_Click sets OK after a successful create.
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New Point(255, 160)

        Me.Text = "New User Registration"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(344, 196)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {btnOK, btnCancel})
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub AddField(ByVal lbl As Label, ByVal txt As TextBox, ByVal caption As String, ByVal y As Integer)
        lbl.Text = caption
        lbl.AutoSize = True
        ' The label sits 3 pixels below its box so that both texts line up on one baseline.
        lbl.Location = New Point(12, y + 3)
        txt.Location = New Point(130, y)
        txt.Size = New Size(200, 20)
        Me.Controls.Add(lbl)
        Me.Controls.Add(txt)
    End Sub

    Private Sub UserRegister_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        TranslateAllComponents(Me, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim email As String = txtEmail.Text.Trim
        ' The check is loose: at least 3 characters and an "@" anywhere, so "a@b" passes.
        If email.Length < 3 OrElse Not email.Contains("@") Then
            MsgBox(TRE("Invalid Email!"), MsgBoxStyle.Exclamation)
            txtEmail.Select()
            Exit Sub
        End If
        ' Only a password made entirely of spaces is refused; the untrimmed text is what gets
        ' compared and sent.
        If txtPassword.Text.Trim.Length = 0 Then
            MsgBox(TRE("Invalid Password!"), MsgBoxStyle.Exclamation)
            txtPassword.Select()
            Exit Sub
        End If
        ' The comparison is exact, so a trailing space in only one of the boxes counts as a
        ' mismatch.
        If txtPassword.Text <> txtConfirm.Text Then
            MsgBox(TRE("The passwords do not match!"), MsgBoxStyle.Exclamation)
            txtConfirm.Select()
            Exit Sub
        End If
        ' TextLength counts spaces too, so a name of two spaces passes.
        If txtName.TextLength < 2 Then
            MsgBox(TRE("Invalid Client Name!"), MsgBoxStyle.Exclamation)
            txtName.Select()
            Exit Sub
        End If

        ' Each return to the user below resets the default cursor first.
        Me.Cursor = Cursors.WaitCursor
        Dim con As New DBConnection()
        ' The distributor code may be left empty (stored as 0, no distributor); one that is given must exist.
        If txtDistr.Text.Trim.Length > 0 AndAlso Not con.CheckDistributor(txtDistr.Text.Trim) Then
            Me.Cursor = Cursors.Default
            MsgBox(TRE("Invalid Distributor Code!"), MsgBoxStyle.Exclamation)
            txtDistr.Select()
            Exit Sub
        End If

        ' CreateClient trims every field, so none may be Nothing. The login is unique on the
        ' server, so it also serves as the client code.
        Dim ud As New ClientData
        ud.ClientCode = email.ToLower : ud.DistrCode = If(txtDistr.Text.Trim.Length > 0, txtDistr.Text.Trim, "0") : ud.LoginName = email
        ud.Password = txtPassword.Text : ud.ClientName = txtName.Text : ud.Email = email
        ud.Address = "" : ud.City = "" : ud.Zip = "" : ud.Country = "" : ud.Tel1 = "" : ud.Tel2 = ""
        ud.Cell1 = "" : ud.Fax1 = "" : ud.Company = "" : ud.WebSite = "" : ud.Notes = ""
        Dim created As Boolean = con.CreateClient(ud)
        Me.Cursor = Cursors.Default
        ' On failure the form stays open with loginName unchanged, and no message is shown here.
        If Not created Then Exit Sub

        loginName = email
        ' Setting DialogResult closes the modal form, and the caller can then read loginName.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
