''' <summary>
''' Dialog that collects a page layout: the caller sets margins, shows the form, and on an OK result
''' reads the side count (1 or 2), column and row counts, spacing, margins and replace flag from the
''' public fields.
''' </summary>
Public Class AddSetTemplates

    Public pgeSide As Integer
    Public col As Integer
    Public row As Integer
    Public colSpace As Integer
    Public rowSpace As Integer
    Public margins As Padding
    Public replace As Boolean = False
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TranslateAllComponents(Me, Nothing)
    End Sub

    Private Sub AddSetTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The boxes start from the margins field, so the caller must fill it before the form
        ' loads.
        txtMarginLeft.Text = margins.Left
        txtMarginTop.Text = margins.Top
        txtMarginRight.Text = margins.Right
        txtMarginBottom.Text = margins.Bottom
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If rdbSingle.Checked Then
            pgeSide = 1
        Else
            pgeSide = 2
        End If

        ' Val of empty text gives 0, and Val reads only a leading number, so "3 cols" gives 3.
        col = Val(" " & txtCol.Text)
        row = Val(" " & txtRow.Text)
        ' Zero columns or rows ends as Cancel and leaves spacing, margins and replace as they
        ' were.
        If col = 0 OrElse row = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If
        colSpace = Val(" " & txtColSpace.Text)
        rowSpace = Val(" " & txtRowSpace.Text)

        margins.Left = Val(" " & txtMarginLeft.Text)
        margins.Top = Val(" " & txtMarginTop.Text)
        margins.Right = Val(" " & txtMarginRight.Text)
        margins.Bottom = Val(" " & txtMarginBottom.Text)

        ' Replace is only ever set here and never cleared, so a True value set by the caller stays
        ' True.
        If chkReplace.Checked = True Then
            replace = True
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
