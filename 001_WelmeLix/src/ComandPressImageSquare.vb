''' <summary>
''' A Windows Forms user control that shows an image and caption inside an inner panel and fakes a
''' raised or pressed 3D button. It does this by nudging the panel a few pixels and swapping which
''' thin border pictures are visible. The mouse handlers for the control, image and caption share
''' the hover and press flags. InitLocation reads those flags, so a resize keeps the current offset.
''' Hover lifts the panel one pixel up-left, pressing moves it two pixels down-right, and releasing
''' moves it back.
''' </summary>
Public Class ComandPressImageSquare

    ''' <summary>
    ''' Set while the one-pixel hover lift is applied, so that enter and leave each apply or undo it
    ''' only once.
    ''' </summary>
    Private ifMouseEnter As Boolean
    Private ifMousePress As Boolean
    Public Event MouseDown()

    Public Sub InitLocation(Optional ByVal ifMouseUp As Boolean = False)
        Dim DefaultBordSize As Integer = 1
        ' Gives the panel a 5% margin on each side: a width of 100 gives 5, so the panel is 90
        ' wide at left 5. The result is rounded to Integer.
        Dim PercentMargin As Integer = Me.Width * 0.05
        pnlBasis.Width = Me.Width - 2 * PercentMargin
        pnlBasis.Height = Me.Height - 2 * PercentMargin
        pnlBasis.Left = PercentMargin
        pnlBasis.Top = PercentMargin
        If ifMouseEnter Then
            pnlBasis.Left -= 1
            pnlBasis.Top -= 1
        End If
        ' Passing ifMouseUp drops the press offset even if ifMousePress is still set, because the
        ' flag is cleared below.
        If ifMousePress And Not ifMouseUp Then
            pnlBasis.Left += 2
            pnlBasis.Top += 2
        End If
        pbImage.Top = DefaultBordSize
        pbImage.Left = DefaultBordSize
        pbImage.Width = pnlBasis.Width - DefaultBordSize * 2
        pbImage.Height = pnlBasis.Height - DefaultBordSize * 2
        lblCaption.Top = DefaultBordSize
        lblCaption.Left = pbImage.Width
        ' Division here is floating point and is rounded on assignment: a panel 90 wide gives a
        ' caption 60 wide.
        lblCaption.Width = pnlBasis.Width / 3 * 2
        lblCaption.Height = pnlBasis.Height - DefaultBordSize * 2

        pbBottomWhiteLine.Height = DefaultBordSize
        pbBottomWhiteLine.Top = pnlBasis.Height - pbBottomWhiteLine.Height
        pbBottomWhiteLine.Left = 0
        pbTopBlackLine.Height = DefaultBordSize
        pbTopBlackLine.Top = DefaultBordSize
        pbTopBlackLine.Left = 0

        pbRightWhiteLine.Width = DefaultBordSize
        pbRightWhiteLine.Left = pnlBasis.Width - pbRightWhiteLine.Width
        pbRightWhiteLine.Top = 0
        pbLeftBlackLine.Width = DefaultBordSize
        pbLeftBlackLine.Left = DefaultBordSize
        pbLeftBlackLine.Top = 0

        ' Restores the raised look in the same way MouseUp does, but without moving the panel,
        ' since its position was already recomputed above.
        If ifMouseUp Then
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

    Private Sub ComandPressImage_MouseMove(sender As Object, e As MouseEventArgs) Handles pbImage.MouseMove, Me.MouseMove, lblCaption.MouseMove
        ' The static guard stops re-entry while Application.DoEvents pumps queued messages, which
        ' could deliver another MouseMove mid-update.
        Static go As Boolean = True
        If go Then
            go = False

            ' The raised highlight lines show only when the button is not held down.
            If Not ifMousePress Then
                pbLeftLine.Visible = True
                pbTopLine.Visible = True
            End If
            If Not ifMouseEnter Then
                pnlBasis.Top -= 1
                pnlBasis.Left -= 1
                ifMouseEnter = True
                Application.DoEvents()
            End If
            pbImage.BackColor = Color.DarkGray
            go = True
        End If
    End Sub
    Private Sub ComandPressImage_MouseLeave(sender As Object, e As EventArgs) Handles pbImage.MouseLeave, Me.MouseLeave, lblCaption.MouseLeave
        pbLeftLine.Visible = False
        pbTopLine.Visible = False
        ' Undoes the lift only if it was applied, which keeps repeated leave events from drifting
        ' the panel.
        If ifMouseEnter Then
            pnlBasis.Top += 1
            pnlBasis.Left += 1
            ifMouseEnter = False
            Application.DoEvents()
        End If
        pbImage.BackColor = Color.Silver
    End Sub

    Private Sub ComandPressImage_MouseDown(sender As Object, e As MouseEventArgs) Handles pbImage.MouseDown, MyBase.MouseDown, lblCaption.MouseDown
        ' Errors during the visual update are ignored. Error handling is reset before raising the
        ' event, so subscriber errors are not swallowed.
        On Error Resume Next
        pbBottomWhiteLine.Visible = True
        pbTopBlackLine.Visible = True
        pbRightWhiteLine.Visible = True
        pbLeftBlackLine.Visible = True

        pbLeftLine.Visible = False
        pbTopLine.Visible = False
        ifMousePress = True
        ' Combined with an active hover lift, the net offset from the resting position is one
        ' pixel down-right.
        pnlBasis.Top += 2
        pnlBasis.Left += 2

        Application.DoEvents()

        On Error GoTo 0
        ' Raised after DoEvents, so the pressed look is painted before subscribers run.
        RaiseEvent MouseDown()
    End Sub


    Private Sub ComandPressImage_MouseUp(sender As Object, e As MouseEventArgs) Handles pbImage.MouseUp, Me.MouseUp, lblCaption.MouseUp
        On Error Resume Next
        pbBottomWhiteLine.Visible = False
        pbTopBlackLine.Visible = False
        pbRightWhiteLine.Visible = False
        pbLeftBlackLine.Visible = False

        pbLeftLine.Visible = True
        pbTopLine.Visible = True
        ifMousePress = False
        ' Reverses the two-pixel press shift.
        pnlBasis.Top -= 2
        pnlBasis.Left -= 2

        Application.DoEvents()
    End Sub

    Public Property Image() As Image
        Get
            Return pbImage.Image
        End Get
        Set(ByVal value As Image)
            pbImage.Image = value
        End Set
    End Property
    Public Property Caption() As String
        Get
            Return lblCaption.Text
        End Get
        Set(ByVal value As String)
            lblCaption.Text = value
        End Set
    End Property
    Public Property CaptionFont() As Font
        Set(ByVal value As Font)
            Me.lblCaption.Font = value
        End Set
        Get
            Return Me.lblCaption.Font
        End Get
    End Property
    Public Property CaptionColor() As Color
        Get
            Return lblCaption.ForeColor
        End Get
        Set(ByVal value As Color)
            lblCaption.ForeColor = value
        End Set
    End Property
    ''' <summary>
    ''' Only the caption label's background is changed; the panel and image keep their colours.
    ''' </summary>
    Public Property BackGroundColor() As Color
        Get
            Return lblCaption.BackColor
        End Get
        Set(ByVal value As Color)
            lblCaption.BackColor = value
        End Set
    End Property
End Class
