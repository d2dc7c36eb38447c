' Drives an order wizard form: the constructor stores its arguments, Load restores saved login
' fields and any stored last order from settings, and Shown then checks the album data unless an
' order was resumed. Load runs before Shown, so the uploadOrder value Load leaves decides whether
' Shown checks anything.
Imports System.Drawing.Printing
Imports System.ServiceModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports Ionic
Imports Ionic.Zip
Imports VBTablet.Classes

Partial Public Class OrderWizard
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal _fp As Object, ByVal presetOrderDetails As Order.OrderDetails)
        InitializeComponent()
        ' Translation runs right after InitializeComponent so that the designer controls already
        ' exist when they are walked.
        Call TranslateAllComponents(Me, Me.ToolTip1)
        fp = _fp
        ordrDetails = presetOrderDetails

    End Sub

    Private Sub OrderWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub


    Private Sub OrderWizard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.FindForm.WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub OrderWizard_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' A resumed order skips the album check and keeps Next as Load left it.
        If uploadOrder > 0 Then Exit Sub

        '---Check if Allowing Upload
        If fp Is Nothing Then Exit Sub
        btnNext.Enabled = fp.CheckAlbumData(Me.prgLogProgress, lvwLogError, Me.lvwLogWarning, lblTotalFiles)

        ' Integer division truncates toward zero: PageCount 40 gives 2, 37 gives 0, and 30 gives
        ' -3, which the next line clamps to 0.
        pAdd = (fp.PageCount - 36) \ 2
        If pAdd < 0 Then pAdd = 0


    End Sub

    Private Sub OrderWizard_Load(sender As Object, e As EventArgs) Handles Me.Load
        '---Fix Time----------------------------------
        Dim dtLastOrder As Date = Now
        '---Flags
        chkSavePassword.Checked = flagSavePassword
        If flagSavePassword Then
            Try
                ' Any settings or decode error is swallowed, so the fields keep their designer
                ' text.
                txtEmail.Text = GetSetting("CalvezaPro", "Config", "Email", "")
                txtPassword.Text = DeCodeUTF32(GetSetting("CalvezaPro", "Config", "Pwd", ""))
            Catch ex As Exception
            End Try
        End If

        '-----------------------------------
        cmbExpirityY.SelectedIndex = 0
        cmbExpirityM.SelectedIndex = 0
        pnlPrepay.Location = pnlIsra.Location
        pnlTel.Location = pnlIsra.Location
        btnNext.Tag = ""
        index = 0
        uploadOrder = 0

        '---check for stored last order
        Try
            ' Missing keys fall back to encoded defaults, so with nothing stored this yields 0.
            uploadOrder = CLng(Val(DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastOrder", EnCodeUTF32("0")))))
            ' The date is read in the dd/MM/yyyy form it is written in.
            dtLastOrder = Date.ParseExact(DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastOrderDate", EnCodeUTF32(Now.ToString("dd/MM/yyyy")))), "dd/MM/yyyy", Nothing)
        Catch ex As Exception
        End Try

        ' An order saved 3 days ago is resumed at step 5 with its saved total, name, address and
        ' notes, while one saved 8 days ago is dropped.
        If uploadOrder > 0 AndAlso Now.Subtract(dtLastOrder).TotalDays < 7 Then
            index = 5
            lblTotalPay.Text = DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastTotalPay", EnCodeUTF32("0")))
            lblName.Text = DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastName", EnCodeUTF32("")))
            lblAddress.Text = DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastAddress", EnCodeUTF32("")))
            txtNotes2.Text = DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastNotes2", EnCodeUTF32("")))
            lblOrder.Text = TRE("Order #:") & " " & uploadOrder
        Else
            ' Clearing this makes Shown run the album check as it would for a new order.
            uploadOrder = 0
        End If

        ' This call runs last, once index and uploadOrder are settled.
        CheckControl()
    End Sub

End Class
