''' <summary>
''' Shows a splash form that takes its look from one of three designer panels. On Load, the first
''' visible of pnlEclipse and pnlRibbleBox, or else pnlPanorama, supplies the form size, background
''' image, text brush and two text positions; all three panels are then hidden and the form is
''' centred in the primary screen's working area. Paint stretches that image over the form and draws
''' the current message at (x1, y1) and "Version" with the executing assembly's version at (x2, y2),
''' both passed through TRE. SetMessage swaps the message, repaints at once and pumps pending
''' messages, so new text shows while the caller keeps the UI thread busy.
''' </summary>
Public Class Splash

    Dim msg As String = "Initializing..."

    Public Sub New()

        ' This call is required by the designer.
        Call InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.BackColor = Color.Transparent

    End Sub

    Dim logo As Bitmap = Nothing
    Dim x1, y1, x2, y2 As Integer
    Dim b As Brush = Brushes.Black

    Public Sub SetMessage(ByVal m As String)
        msg = m
        Me.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If pnlEclipse.Visible Then
            Me.Size = pnlEclipse.Size
            logo = pnlEclipse.BackgroundImage
            b = Brushes.DarkGray
            x1 = 610
            y1 = 430
            x2 = 17
            y2 = 20
        ElseIf pnlRibbleBox.Visible Then
            Me.Size = pnlRibbleBox.Size
            logo = pnlRibbleBox.BackgroundImage
            b = Brushes.Black
            x1 = 19
            y1 = 190
            x2 = 258
            y2 = 28
        Else
            Me.Size = pnlPanorama.Size
            logo = pnlPanorama.BackgroundImage
            b = New SolidBrush(ColorTranslator.FromHtml("#25408f"))
            x1 = 200
            y1 = 250
            x2 = x1
            y2 = 296
        End If
        pnlEclipse.Visible = False
        pnlRibbleBox.Visible = False
        pnlPanorama.Visible = False
        Me.Location = New Point(((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2), ((Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2))
    End Sub

    Private Sub Splash_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If logo Is Nothing Then Exit Sub
        e.Graphics.DrawImage(logo, 0, 0, Me.Width, Me.Height)
        Using f As New Font("Arial", 9.75!, FontStyle.Bold)
            e.Graphics.DrawString(TRE(msg), f, b, x1, y1)
            e.Graphics.DrawString(TRE("Version") & " " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(), f, b, x2, y2)
        End Using
    End Sub
End Class
