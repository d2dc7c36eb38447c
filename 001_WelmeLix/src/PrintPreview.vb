Public Class PrintPreview

    ''' <summary>
    ''' Borrows the main form's icon; My.Forms creates MainForm if none exists.
    ''' </summary>
    Private Sub PrintPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'set the printpreview icon to main icon
        Me.Icon = My.Forms.MainForm.Icon

    End Sub

End Class
