''' <summary>
''' Shows a progress window whose bar, percentage label and caption advance one step per
''' IncreaseProgressBar call, with an optional Stop button that only sets isStop.
''' </summary>
Public Class ProgressForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SetProgressBarVisible clears this and the Stop button sets it; the running work must poll
    ''' it.
    ''' </summary>
    Public isStop As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Call TranslateAllComponents(Me, Nothing)

    End Sub

#Region " Windows Form Designer generated code "

#End Region


    Private Sub ProgressForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form stays hidden until SetProgressBarVisible shows it.
        Me.Visible = False
    End Sub

    Public Sub SetProgressBarVisible(ByVal ProgBarMaxVal As Integer, Optional ByVal isEnableStop As Boolean = False)

        PrgrssBar.Minimum = 0
        PrgrssBar.Maximum = ProgBarMaxVal
        PrgrssBar.Value = 0
        panlProgbar.BringToFront()
        panlProgbar.Visible = True
        Me.Text = " 0%  Done  "
        lblProgress.Text = TRE(lblProgress.Text)
        lblPrgressNum.Text = "0 %"
        ' DoEvents lets the reset bar and labels repaint before the caller's work begins.
        Application.DoEvents()

        If isEnableStop Then
            cbStop.Text = "Stop"
            cbStop.Visible = True
        Else
            cbStop.Visible = False
        End If

        isStop = False
        Me.Visible = True

    End Sub
    Public Sub SetProgressBarUnvisible()
        panlProgbar.Visible = False
        Application.DoEvents()
        cbStop.Visible = False
        Me.Visible = False
    End Sub

    Public Sub IncreaseProgressBar()
        ' The percentage is computed for the value after this step, before Increment runs, e.g.
        ' Maximum 4 and Value 0 show 25%.
        lblPrgressNum.Text = Fix(((PrgrssBar.Value + 1) / PrgrssBar.Maximum) * 100) & "%"
        Me.Text = lblPrgressNum.Text & "  Done  "
        Application.DoEvents()
        PrgrssBar.Increment(1)
    End Sub

    Private Sub cbStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbStop.Click
        cbStop.Text = "Wait..."
        Application.DoEvents()
        isStop = True
    End Sub
End Class
