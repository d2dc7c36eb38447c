''' <summary>
''' Asks how many pages to insert and where. Closes with OK or Cancel; the caller reads Pages and
''' Position after OK.
''' </summary>
Public Class MultiplePages
    Inherits System.Windows.Forms.Form

    Private lblPages As New Label
    Private nudPages As New NumericUpDown
    Private grbPosition As New GroupBox
    Private rbBeforeLeft As New RadioButton
    Private rbBeforeRight As New RadioButton
    Private rbAtEnd As New RadioButton
    Private btnOK As New Button
    Private btnCancel As New Button

    Public Sub New()
        Me.SuspendLayout()
        lblPages.Text = "Number of pages:"
        lblPages.AutoSize = True
        lblPages.Location = New Point(12, 16)
        ' Pages reads this value, so it always lies between 1 and 100; the dialog opens with 2.
        nudPages.Minimum = 1
        nudPages.Maximum = 100
        nudPages.Value = 2
        nudPages.Location = New Point(130, 12)
        nudPages.Size = New Size(60, 20)

        grbPosition.Text = "Insert"
        grbPosition.Location = New Point(12, 44)
        grbPosition.Size = New Size(226, 96)
        rbBeforeLeft.Text = "Before left page"
        rbBeforeLeft.Location = New Point(10, 18)
        rbBeforeLeft.AutoSize = True
        rbBeforeRight.Text = "Before right page"
        rbBeforeRight.Location = New Point(10, 42)
        rbBeforeRight.AutoSize = True
        rbAtEnd.Text = "At the end"
        rbAtEnd.Location = New Point(10, 66)
        rbAtEnd.AutoSize = True
        ' The three buttons share the group box, so checking one unchecks the others; At the end
        ' is the default until the user picks another.
        rbAtEnd.Checked = True
        grbPosition.Controls.AddRange(New Control() {rbBeforeLeft, rbBeforeRight, rbAtEnd})

        btnOK.Text = "OK"
        ' A button with a DialogResult closes the dialog with that result without any click
        ' handler, and AcceptButton and CancelButton below also map Enter and Esc to these two
        ' buttons.
        btnOK.DialogResult = DialogResult.OK
        btnOK.Location = New Point(82, 152)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New Point(163, 152)

        Me.Text = "Insert Multiple Pages"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(250, 186)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lblPages, nudPages, grbPosition, btnOK, btnCancel})
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public ReadOnly Property Pages As Integer
        Get
            ' NumericUpDown keeps Value inside Minimum and Maximum and shows no decimal places by
            ' default, so the conversion gives a whole count from 1 to 100.
            Return CInt(nudPages.Value)
        End Get
    End Property

    Public ReadOnly Property Position As PositionEnum
        Get
            ' The buttons are checked in order, and AtEnd is returned whenever neither of the
            ' first two is checked.
            If rbBeforeLeft.Checked Then Return PositionEnum.BeforeLeft
            If rbBeforeRight.Checked Then Return PositionEnum.BeforeRight
            Return PositionEnum.AtEnd
        End Get
    End Property

    Private Sub MultiplePages_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' This runs on Load, after the constructor has added every control, so the call sees the
        ' full set of controls.
        TranslateAllComponents(Me, Nothing)
    End Sub

End Class
