''' <summary>
''' A progress window that the caller drives step by step. The caller runs InitProgress with a step
''' count and a caption prefix, then DoProgress for each step and UpdateProgress for each item,
''' checks IsExit, and ends with TryClose. SetSpecialForm, called first, hides the cancel button and
''' makes the window modal. Any close asks the user to confirm: IsExit takes the answer, and a No
''' keeps the form open.
''' </summary>
Public Class ProgressDialog
    Private specialFlag As Boolean = False
    Private max As Integer
    Private capation As String
    Public IsExit As Boolean = False

    Public Sub New(ByRef own As Control)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TranslateAllComponents(Me, Nothing)

        'Set owner by caller
        Me.Owner = own

    End Sub

    Private Sub ProgressDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        IsExit = UserRequestOK()
        If Not IsExit Then
            e.Cancel = True 'Deny closing
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Close the form, which always passes through FormClosing
        Me.Close()
    End Sub

    Private Function UserRequestOK() As Boolean
        Dim res As DialogResult = MessageBox.Show(TRE("Do you want to Stop?"), TRE("Progress..."), _
         MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If res = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub SetSpecialForm()
        'Form with label and progressbar only
        specialFlag = True

        'No cancel button
        btnCancel.Visible = False
    End Sub

    Public Sub InitProgress(ByVal _max As Integer, ByVal _capation As String)
        max = _max
        capation = _capation

        'Initialize ProgressBar
        prbProgress.Maximum = max
        prbProgress.Value = 0

        lblText.Text = TRE("Initialize...")
        lblPercent.Text = "0%"

        'Reset exit flag
        IsExit = False

        'Special form?
        If specialFlag Then
            ' ShowDialog blocks until the form closes, so in special mode InitProgress does not
            ' return to the caller until then.
            Me.ShowDialog()
        Else
            Me.Show()
        End If
    End Sub

    Public Sub DoProgress()
        Dim current As Integer = prbProgress.Value + 1

        'Check Maximum reached?
        If current > max Then
            ' Extra calls past max are ignored, and with max 0 the first call exits here, so the
            ' division below never divides by zero.
            Exit Sub
        End If

        prbProgress.Value = current

        'Calc percent
        current = (current * 100) / max
        ' The "/" division is floating point and is rounded when stored in the Integer, so with
        ' max 3, step 2 gives 66.67 and shows 67%.
        lblPercent.Text = current & "%"

        ' Pumping messages repaints the form and lets a Cancel click and its prompt run during the
        ' caller's loop, so IsExit can change mid-work.
        Application.DoEvents()
    End Sub

    Public Sub UpdateProgress(ByVal fName As String)
        ' The caption is joined straight to fName with no separator.
        lblText.Text = capation & fName
        Application.DoEvents()
    End Sub

    Public Sub TryClose()
        Try
            Try
                Me.Hide()
            Catch ex As Exception
            End Try
        Finally
            Try
                ' Each step swallows its own exception, so Dispose still runs even if Hide throws.
                Me.Dispose()
            Catch ex As Exception
            End Try
        End Try
    End Sub
End Class
