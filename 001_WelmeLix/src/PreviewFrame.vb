' Draws a movable rectangular frame over a background PictureBox, using four thin PictureBox
' strips as its edges, a transparent drag box laid over it and a centre handle icon. The strips'
' positions are the frame's only state. GetMinX, GetMaxX, GetMinY and GetMaxY read its bounds from
' them, ResetProportions resizes them to an aspect ratio, and Relocate and dragging shift all four
' together, clamped inside BckGrndSize. The SetFrameVisible overload that takes bounds must run
' first: it records the background size, places every strip and adds all six controls to the
' background. A drag runs MouseDown, which stores the pointer and hides the handles, then
' MouseMove, which moves the strips and raises Dragging. MouseUp then re-fits the handles through
' SetCenterVisible and raises MouseUp.
Partial Module ImageClasses

    Partial Public Class PreviewFrame
        Public Delegate Sub DoubleClickEventHandler()
        Public Event MouseUp As MouseUpEventHandler
        Public Delegate Sub MouseUpEventHandler()
        Public Delegate Sub UpdatePropEventHandler(ByVal _prop As Double)
        Public Event Dragging As DraggingEventHandler
        Public Delegate Sub DraggingEventHandler()
        ''' <summary>
        ''' Set by the SetFrameVisible and SetFrameUnvisible methods; ResetProportions and
        ''' RemoveProportions check it before re-showing the handles.
        ''' </summary>
        Public Visible As Boolean
        ''' <summary>
        ''' Set False by ResetProportions and True by RemoveProportions.
        ''' </summary>
        Public NoProp As Boolean
        'Границы кадра предварительного просмотра
        Public pbTop As PictureBox
        Public pbBottom As PictureBox
        Public pbLeft As PictureBox
        Public pbRight As PictureBox
        'Кнопки перетаскивания кадра предварительного просмотра
        Public WithEvents pbDragBox As PictureBox
        Public WithEvents pbDragCenter As PictureBox
        ''' <summary>
        ''' Loaded from an embedded resource next to this type; the handle always gets a clone, so
        ''' disposing the handle's image leaves this source intact.
        ''' </summary>
        Private bmpDragC As New Bitmap(Me.GetType(), "DragC3.ico")
        ''' <summary>
        ''' Pointer position inside the pressed control at the last MouseDown or left-button
        ''' MouseMove; each move is measured from it.
        ''' </summary>
        Private prev_X As Long
        Private prev_Y As Long

        ''' <summary>
        ''' Width divided by height, used by ResetProportions.
        ''' </summary>
        Private mProp As Double
        ''' <summary>
        ''' Stays zero until the bounded SetFrameVisible runs; all drag and Relocate clamping is
        ''' against this size.
        ''' </summary>
        Public BckGrndSize As Size

        ''' <summary>
        ''' Coloured variant: edges 3 px thick painted in Col, with a 15 px handle.
        ''' </summary>
        Public Sub New(ByVal Col As Color, Optional ByVal _Prop As Double = 0)
            Dim frWidth As Integer = 3
            Dim frDoubleWidth As Integer = 5
            Dim minDrgWdth As Integer = 15
            Dim minThinFrptionalSize As Integer = 350

            mProp = _Prop

            pbTop = New PictureBox
            pbTop.Height = frWidth
            pbTop.BackColor = Col
            pbTop.Visible = False

            pbBottom = New PictureBox
            pbBottom.Height = frWidth
            pbBottom.BackColor = Col
            pbBottom.Visible = False

            pbLeft = New PictureBox
            pbLeft.Width = frWidth
            pbLeft.BackColor = Col
            pbLeft.Visible = False

            pbRight = New PictureBox
            pbRight.Width = frWidth
            pbRight.BackColor = Col
            pbRight.Visible = False

            pbDragCenter = New PictureBox
            pbDragCenter.Name = "pbDragCenter"
            pbDragCenter.Width = minDrgWdth
            pbDragCenter.Height = minDrgWdth
            pbDragCenter.Image = DirectCast(bmpDragC.Clone, Image)
            pbDragCenter.SizeMode = PictureBoxSizeMode.StretchImage
            pbDragCenter.BackColor = Color.Transparent
            pbDragCenter.Visible = False

            pbDragBox = New PictureBox
            pbDragBox.Name = "pbDragBox"
            pbDragBox.BackColor = Color.Transparent
            pbDragBox.Visible = False
        End Sub

        ''' <summary>
        ''' Plain variant: 1 px edges in the default back colour, with a 20 px handle.
        ''' </summary>
        Public Sub New(Optional ByVal _Prop As Double = 0)
            Dim frWidth As Integer = 1
            Dim frDoubleWidth As Integer = 10
            Dim minDrgWdth As Integer = 20
            Dim minThinFrptionalSize As Integer = 350

            mProp = _Prop

            pbTop = New PictureBox
            pbTop.Height = frWidth
            pbTop.Visible = False

            pbBottom = New PictureBox
            pbBottom.Height = frWidth
            pbBottom.Visible = False

            pbLeft = New PictureBox
            pbLeft.Width = frWidth
            pbLeft.Visible = False

            pbRight = New PictureBox
            pbRight.Width = frWidth
            pbRight.Visible = False

            pbDragCenter = New PictureBox
            pbDragCenter.Name = "pbDragCenter"
            pbDragCenter.Width = minDrgWdth
            pbDragCenter.Height = minDrgWdth
            pbDragCenter.Image = DirectCast(bmpDragC.Clone, Image)
            pbDragCenter.SizeMode = PictureBoxSizeMode.StretchImage
            pbDragCenter.BackColor = Color.Transparent
            pbDragCenter.Visible = False

            pbDragBox = New PictureBox
            pbDragBox.Name = "pbDragBox"
            pbDragBox.BackColor = Color.Transparent
            pbDragBox.Visible = False
        End Sub

        ''' <summary>
        ''' Hides and disposes all six controls; disposing a child control also removes it from its
        ''' parent's Controls, so the frame cannot be shown again afterwards.
        ''' </summary>
        Public Sub Dispose()
            If pbTop.BackgroundImage IsNot Nothing Then
                pbTop.BackgroundImage.Dispose()
                pbTop.BackgroundImage = Nothing
            End If
            pbTop.Visible = False
            pbTop.Dispose()

            If pbBottom.BackgroundImage IsNot Nothing Then
                pbBottom.BackgroundImage.Dispose()
                pbBottom.BackgroundImage = Nothing
            End If
            pbBottom.Visible = False
            pbBottom.Dispose()

            If pbLeft.BackgroundImage IsNot Nothing Then
                pbLeft.BackgroundImage.Dispose()
                pbLeft.BackgroundImage = Nothing
            End If
            pbLeft.Visible = False
            pbLeft.Dispose()

            If pbRight.BackgroundImage IsNot Nothing Then
                pbRight.BackgroundImage.Dispose()
                pbRight.BackgroundImage = Nothing
            End If
            pbRight.Visible = False
            pbRight.Dispose()

            pbDragCenter.Visible = False
            pbDragCenter.Dispose()

            pbDragBox.Visible = False
            pbDragBox.Dispose()
        End Sub

        Public Sub SetFrameVisible()
            ' Re-shows strips at their last positions only after the bounded overload has recorded
            ' a background size; the handles stay hidden until SetCenterVisible.
            If BckGrndSize.Width > 0 And BckGrndSize.Height > 0 Then
                pbTop.BringToFront()
                pbTop.Visible = True

                pbBottom.BringToFront()
                pbBottom.Visible = True

                pbLeft.Top = pbTop.Top + pbTop.Height
                pbLeft.BringToFront()
                pbLeft.Visible = True

                pbRight.Top = pbTop.Top + pbTop.Height
                pbRight.BringToFront()
                pbRight.Visible = True


                pbDragCenter.Visible = False
                pbDragBox.Visible = False

                Visible = True
            End If

        End Sub
        ''' <summary>
        ''' Example with 3 px edges: left 10, top 20, width 100, height 50 puts the bottom strip at
        ''' y 67, the left and right strips at y 23 with height 47, and the right strip at x 107.
        ''' </summary>
        Public Sub SetFrameVisible(ByVal BckGrnd As PictureBox, ByVal _Left As Integer, ByVal _Top As Integer, ByVal _Width As Integer, ByVal _Height As Integer)
            If _Width > 0 And _Height > 0 Then
                BckGrndSize.Width = BckGrnd.Width
                BckGrndSize.Height = BckGrnd.Height
                pbTop.Top = _Top
                pbTop.Left = _Left
                pbTop.Width = _Width
                BckGrnd.Controls.Add(pbTop)
                pbTop.BringToFront()
                pbTop.Visible = True
                pbBottom.Top = _Top + _Height - pbBottom.Height
                pbBottom.Left = _Left
                pbBottom.Width = _Width
                BckGrnd.Controls.Add(pbBottom)
                pbBottom.BringToFront()
                pbBottom.Visible = True
                pbLeft.Top = pbTop.Top + pbTop.Height
                pbLeft.Left = _Left
                pbLeft.Height = _Height - pbTop.Height
                BckGrnd.Controls.Add(pbLeft)
                pbLeft.BringToFront()
                pbLeft.Visible = True
                pbRight.Top = pbTop.Top + pbTop.Height
                pbRight.Left = _Left + _Width - pbRight.Width
                pbRight.Height = _Height - pbTop.Height
                BckGrnd.Controls.Add(pbRight)
                pbRight.BringToFront()
                pbRight.Visible = True
                ' / is floating division and the Integer property rounds to even: top 20, height
                ' 50 and a 15 px handle give 37.5, stored as 38.
                pbDragCenter.Top = _Top + (_Height - pbDragCenter.Height) / 2
                pbDragCenter.Left = _Left + (_Width - pbDragCenter.Width) / 2
                BckGrnd.Controls.Add(pbDragCenter)
                pbDragCenter.Visible = False
                ' Only the drag box's corner is set here; its size is set by LocateCorners.
                pbDragBox.Top = _Top
                pbDragBox.Left = _Left
                BckGrnd.Controls.Add(pbDragBox)
                pbDragBox.Visible = False
                Visible = True
            End If

        End Sub
        ''' <summary>
        ''' Controls stay in the background's collection, so the parameterless SetFrameVisible can
        ''' bring them back.
        ''' </summary>
        Public Sub SetFrameUnvisible()
            pbTop.Visible = False
            pbBottom.Visible = False
            pbLeft.Visible = False
            pbRight.Visible = False
            SetCenterUnvisible()

            Visible = False
        End Sub
        Public Sub SetCenterUnvisible()
            pbDragCenter.Visible = False
            pbDragBox.Visible = False

        End Sub
        Public Sub SetCenterVisible()
            ' The old icon is disposed each time; a fresh clone is assigned only when the frame
            ' exceeds 20 px both ways, so a small frame shows the handle without an icon.
            If pbDragCenter.Image IsNot Nothing Then
                pbDragCenter.Image.Dispose()
            End If
            pbDragCenter.Image = Nothing
            If pbLeft.Height > 20 And pbTop.Width > 20 Then
                pbDragCenter.Image = DirectCast(bmpDragC.Clone, Image)
            End If
            pbDragCenter.Visible = True
            pbDragBox.Visible = True
            LocateCorners()
        End Sub

        Private Sub LocateCorners()
            ' pbLeft.Height + pbTop.Height spans the frame's height from the top edge, so the
            ' handle is centred in the frame; the drag box covers the top strip's width and the
            ' left strip's height from the top-left corner.
            pbDragCenter.Top = pbTop.Top + (pbLeft.Height + pbTop.Height - pbDragCenter.Height) / 2
            pbDragCenter.Left = pbTop.Left + (pbTop.Width - pbDragCenter.Width) / 2
            pbDragBox.Top = pbTop.Top
            pbDragBox.Left = pbTop.Left
            pbDragBox.Width = pbTop.Width
            pbDragBox.Height = pbLeft.Height
        End Sub

        Public Sub ResetProportions(ByVal _Prop As Double)
            NoProp = False
            mProp = _Prop
            ' The width is kept if the new height fits above the background's bottom, otherwise
            ' the height is kept. Example: top 20, width 120, ratio 1.5 and 3 px bottom give 20 +
            ' 80 + 3 = 103; on a 300 px background, sides become 80 high and the bottom moves to
            ' 100.
            If pbTop.Top + pbTop.Width / mProp + pbBottom.Height < BckGrndSize.Height Then
                pbLeft.Height = pbTop.Width / mProp
                pbRight.Height = pbLeft.Height
                pbBottom.Top = pbTop.Top + pbRight.Height
            Else
                ' Width is derived from the current side height, and the right strip is moved to
                ' the left strip's Left plus that width.
                pbTop.Width = pbLeft.Height * mProp
                pbBottom.Width = pbTop.Width
                pbRight.Left = pbLeft.Left + pbTop.Width
            End If
            If Visible Then
                SetCenterVisible()

            End If
        End Sub

        ''' <summary>
        ''' Changes only the flag and refreshes the handles; the frame geometry is left as it is.
        ''' </summary>
        Public Sub RemoveProportions()
            NoProp = True
            If Visible Then
                SetCenterVisible()
            End If
        End Sub

        Private Sub pbDrag_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDragBox.MouseDown, pbDragCenter.MouseDown
            ' Coordinates are relative to the pressed control; the handles are hidden so that only
            ' the strips move during the drag.
            prev_X = e.X
            prev_Y = e.Y
            SetCenterUnvisible()
        End Sub

        Private Sub pbDrag_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDragBox.MouseMove, pbDragCenter.MouseMove
            Dim pb As PictureBox = CType(sender, PictureBox)
            Dim X, Y As Integer
            ' The pressed control is not moved while dragging, so e.X and prev_X share one origin
            ' and their difference is the pointer's travel.
            X = e.X - prev_X
            Y = e.Y - prev_Y
            pb.Cursor = Cursors.SizeAll
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If pbLeft.Left + X < 0 Then
                    X = 0 - pbLeft.Left
                End If
                ' Keeps the right edge one pixel inside: on a 400 px background with the edge at
                ' 390 and X = 20, X becomes 9, so the edge lands at 399.
                If pbRight.Left + pbRight.Width + X >= BckGrndSize.Width Then
                    X = BckGrndSize.Width - (pbRight.Left + pbRight.Width) - 1
                End If
                If pbTop.Top + Y < 0 Then
                    Y = 0 - pbTop.Top
                End If
                If pbBottom.Top + pbBottom.Height + Y >= BckGrndSize.Height Then
                    Y = BckGrndSize.Height - (pbBottom.Top + pbBottom.Height) - 1
                End If


                pbTop.Left += X
                pbTop.Top += Y

                pbBottom.Left += X
                pbBottom.Top += Y

                pbRight.Left += X
                pbRight.Top += Y

                pbLeft.Left += X
                pbLeft.Top += Y

                prev_X = e.X
                prev_Y = e.Y
                RaiseEvent Dragging()
            End If

        End Sub

        Private Sub pbDrag_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDragBox.MouseUp, pbDragCenter.MouseUp
            ' Re-fits the handles to the frame's new place before listeners are told, so they can
            ' read the final bounds.
            SetCenterVisible()
            RaiseEvent MouseUp()
        End Sub

        Public Function GetMinX() As Integer
            Return pbLeft.Left
        End Function

        ''' <summary>
        ''' Returns one past the right strip's last pixel column.
        ''' </summary>
        Public Function GetMaxX() As Integer
            Return pbRight.Left + pbRight.Width
        End Function

        Public Function GetMinY() As Integer
            Return pbTop.Top
        End Function

        ''' <summary>
        ''' Returns one past the bottom strip's last pixel row.
        ''' </summary>
        Public Function GetMaxY() As Integer
            Return pbBottom.Top + pbBottom.Height
        End Function

        ''' <summary>
        ''' Moves the frame's top-left to (_X, _Y) with the same clamping as a drag; the handles are
        ''' not moved and no event is raised.
        ''' </summary>
        Public Sub Relocate(ByVal _X As Integer, ByVal _Y As Integer)
            Dim X, Y As Integer
            X = _X - GetMinX()
            Y = _Y - GetMinY()
            If pbLeft.Left + X < 0 Then
                X = 0 - pbLeft.Left
            End If
            If pbRight.Left + pbRight.Width + X >= BckGrndSize.Width Then
                X = BckGrndSize.Width - (pbRight.Left + pbRight.Width) - 1
            End If
            If pbTop.Top + Y < 0 Then
                Y = 0 - pbTop.Top
            End If
            If pbBottom.Top + pbBottom.Height + Y >= BckGrndSize.Height Then
                Y = BckGrndSize.Height - (pbBottom.Top + pbBottom.Height) - 1
            End If


            pbTop.Left += X
            pbTop.Top += Y

            pbBottom.Left += X
            pbBottom.Top += Y

            pbRight.Left += X
            pbRight.Top += Y

            pbLeft.Left += X
            pbLeft.Top += Y

        End Sub

        ''' <summary>
        ''' Each call puts its control on top, so the bottom strip ends up topmost and the drag box
        ''' lowest, keeping the edges drawn above the drag box and the handle.
        ''' </summary>
        Public Sub BringToFront()
            pbDragBox.BringToFront()
            pbDragCenter.BringToFront()
            pbTop.BringToFront()
            pbLeft.BringToFront()
            pbRight.BringToFront()
            pbBottom.BringToFront()
        End Sub

    End Class

End Module
