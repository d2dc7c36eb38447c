' A dialog that edits an album's first and last page transparency flags, name, location, date and
' photographer through public fields. The caller sets the fields before showing it, Load copies
' them into the controls, and Save copies the controls back and returns OK. Cancel leaves the
' fields unchanged.
Imports WelmeLix.modTranslate

Public Class AlbumProperties

    Public albumFirstTransparent As Boolean
    Public albumLastTransparent As Boolean
    Public albumName As String
    Public albumLocation As String
    Public albumDate As String
    Public albumPhotographer As String

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click

        DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click

        albumFirstTransparent = chkFirstPage.Checked()
        albumLastTransparent = chkLastPage.Checked()

        albumName = txtName.Text
        albumLocation = txtLocation.Text

        albumDate = txtDate.Text()
        albumPhotographer = txtPhotographer.Text

        DialogResult = DialogResult.OK

    End Sub

    Public Sub New()

        InitializeComponent()
        ' Called after InitializeComponent so the controls it receives already exist.
        TranslateAllComponents(Me, Nothing)

    End Sub

    Private Sub AlbumProperties_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        chkFirstPage.Checked = albumFirstTransparent
        chkLastPage.Checked = albumLastTransparent

        txtName.Text = albumName
        txtLocation.Text = albumLocation

        txtDate.Text = albumDate
        txtPhotographer.Text = albumPhotographer

    End Sub

    Private Sub btnDate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDate.Click

        mncDate.Visible = Not mncDate.Visible

        ' The calendar is moved to today only when the date box is empty; existing text is never
        ' parsed back into it.
        If txtDate.Text.Length = 0 Then
            ' Raising MaxDate first stops SetDate from throwing when today lies beyond the
            ' calendar's maximum.
            If Date.Today > mncDate.MaxDate Then mncDate.MaxDate = Date.Today
            mncDate.SetDate(Date.Today)
        End If

    End Sub


    Private Sub mncDate_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles mncDate.DateSelected

        ' The date is stored as culture-formatted text, not as a Date value.
        txtDate.Text = e.Start.ToString("ddd, dd MMM, yyyy")

    End Sub

    Private Sub mncDate_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles mncDate.MouseLeave
        mncDate.Visible = False
    End Sub

End Class
