''' <summary>
''' Draws an image-and-caption button whose raised, hovered and pressed 3D look comes from nudging
''' the inner panel pnlBasis and toggling line picture boxes; presses are re-raised as its own
''' MouseDown event. InitLocation sizes the panel inside a 5% margin (a 200-pixel-wide control gives
''' 10, a 180 panel, a 59 image and a 120 caption) and reapplies the offsets kept in the shared
''' ifMouseEnter and ifMousePress flags: hover moves up-left by 1, press down-right by 2. The mouse
''' handlers set those flags and shift the panel by the same amounts, and a static flag in MouseMove
''' skips calls re-entered through Application.DoEvents.
''' </summary>
Public Class ComandPressImage

    Public Event MouseDown()

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub InitLocation(Optional ifMouseUp As Boolean = False)
        Dim BorderWidth As Integer = 1
        Dim OutBorderWidth As Integer = Width * 0.05
        pnlBasis.Width = Width - 2 * OutBorderWidth
        pnlBasis.Height = Height - 2 * OutBorderWidth

        pnlBasis.Left = OutBorderWidth
        pnlBasis.Top = OutBorderWidth
        If ifMouseEnter Then
            pnlBasis.Left -= 1
            pnlBasis.Top -= 1
        End If
        If ifMousePress And Not ifMouseUp Then
            pnlBasis.Left += 2
            pnlBasis.Top += 2
        End If

        pbImage.Top = BorderWidth
        pbImage.Left = BorderWidth
        pbImage.Width = (pnlBasis.Width / 3) - BorderWidth
        pbImage.Height = pnlBasis.Height - BorderWidth * 2

        lblCaption.Top = BorderWidth
        lblCaption.Left = pbImage.Width
        lblCaption.Width = (pnlBasis.Width / 3) * 2
        lblCaption.Height = pnlBasis.Height - BorderWidth * 2

        'WhiteLine
        pbBottomWhiteLine.Height = BorderWidth
        pbBottomWhiteLine.Top = pnlBasis.Height - pbBottomWhiteLine.Height
        pbBottomWhiteLine.Left = 0

        pbTopBlackLine.Height = BorderWidth
        pbTopBlackLine.Top = BorderWidth
        pbTopBlackLine.Left = 0

        pbRightWhiteLine.Width = BorderWidth
        pbRightWhiteLine.Left = pnlBasis.Width - pbRightWhiteLine.Width
        pbRightWhiteLine.Top = 0

        pbLeftBlackLine.Width = BorderWidth
        pbLeftBlackLine.Left = BorderWidth
        pbLeftBlackLine.Top = 0
        If ifMouseUp = True Then
            pbBottomWhiteLine.Visible = False
            pbTopBlackLine.Visible = False
            pbRightWhiteLine.Visible = False
            pbLeftBlackLine.Visible = False
            pbLeftLine.Visible = True
            pbTopLine.Visible = True
            ifMousePress = False
        End If

    End Sub
    Private Sub ComandPressImage_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        InitLocation()
    End Sub
    Dim ifMouseEnter As Boolean
    Dim ifMousePress As Boolean
    Private Sub ComandPressImage_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove,
        pbImage.MouseMove, lblCaption.MouseMove
        Static ifIgnore As Boolean = True
        If ifIgnore = True Then
            ifIgnore = False
            If Not ifMousePress Then
                pbLeftLine.Visible = True
                pbTopLine.Visible = True
            End If
            If ifMouseEnter = False Then
                pnlBasis.Top -= 1
                pnlBasis.Left -= 1
                ifMouseEnter = True
                Application.DoEvents()
            End If
            pbImage.BackColor = Color.DarkGray
            ifIgnore = True
        End If
    End Sub

    Private Sub ComandPressImage_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, pbImage.MouseLeave, lblCaption.MouseLeave
        pbLeftLine.Visible = False
        pbTopLine.Visible = False
        If ifMouseEnter = True Then
            pnlBasis.Top += 1
            pnlBasis.Left += 1
            ifMouseEnter = False
            Application.DoEvents()
        End If
        pbImage.BackColor = Color.Silver
    End Sub

    Private Sub ComandPressImage_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown, pbImage.MouseDown, lblCaption.MouseDown
        'Enable flag
        On Error Resume Next
        pbBottomWhiteLine.Visible = True
        pbTopBlackLine.Visible = True
        pbRightWhiteLine.Visible = True
        pbLeftBlackLine.Visible = True

        pbLeftLine.Visible = False
        pbTopLine.Visible = False
        ifMousePress = True
        pnlBasis.Top += 2
        pnlBasis.Left += 2
        Application.DoEvents()
        On Error GoTo 0
        RaiseEvent MouseDown()
    End Sub

    Private Sub ComandPressImage_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp, pbImage.MouseUp, lblCaption.MouseUp
        On Error Resume Next
        pbBottomWhiteLine.Visible = False
        pbTopBlackLine.Visible = False
        pbRightWhiteLine.Visible = False
        pbLeftBlackLine.Visible = False

        pbLeftLine.Visible = True
        pbTopLine.Visible = True

        ifMousePress = False
        pnlBasis.Top -= 2
        pnlBasis.Left -= 2
        Application.DoEvents()
    End Sub
    Dim BckCol As Color = Color.LightGray
    Private Sub ComandPressImage_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged

        If Me.Enabled = False Then
            BckCol = lblCaption.BackColor
            lblCaption.BackColor = Me.BackColor
            pnlBasis.BackColor = Color.DarkGray
        Else
            lblCaption.BackColor = BckCol
            pnlBasis.BackColor = Color.Black
        End If

    End Sub


    Public Property Image() As Image
        Get
            Return pbImage.Image
        End Get
        Set(Value As Image)
            pbImage.Image = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return lblCaption.Text
        End Get
        Set(Value As String)
            lblCaption.Text = Value
        End Set
    End Property

    Public Property CaptionFont() As Font
        Get
            Return lblCaption.Font
        End Get
        Set(Value As Font)
            lblCaption.Font = Value
        End Set
    End Property

    Public Property CaptionColor() As Color
        Get
            Return lblCaption.ForeColor
        End Get
        Set(Value As Color)
            lblCaption.ForeColor = Value
        End Set
    End Property

    Public Property BackGroundColor() As Color
        Get
            Return lblCaption.BackColor
        End Get
        Set(Value As Color)
            lblCaption.BackColor = Value
        End Set
    End Property
    Dim t As New ToolTip
    Public Property ToolTipCaption As String
        Get
            Return t.GetToolTip(pbImage)
        End Get
        Set(Value As String)
            Value = TRE(Value)
            t.SetToolTip(pbImage, Value)
            t.SetToolTip(lblCaption, Value)
        End Set
    End Property

End Class
