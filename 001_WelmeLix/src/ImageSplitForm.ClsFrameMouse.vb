' Handles mouse input for a movable, resizable selection frame built from four edge picture boxes
' (pbTop, pbBottom, pbLeft, pbRight) over a background of size BckGrndSize. Left-button drags on
' the corner and edge handles resize the frame. Corner drags lock width to height by mProp or,
' when mProp is not positive, by the frame's current ratio, unless NoProp is set. Drags on the
' drag boxes move the whole frame, clamped to the background. Every move handler measures its
' shift from prev_X/prev_Y, which each applied move refreshes, and the Get* functions report the
' frame's bounding box from the edge boxes.
Imports System.Drawing.Imaging

Partial Public Class ImageSplitForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Class clsFrame"

    Partial Private Class clsFrame

        ''' <summary>
        ''' These are the signatures for the frame's notifications: DoubleClick is raised from
        ''' pbDrag_MouseDown on a second press before mTimer ticks, and StopMove is raised from
        ''' pbCorner_MouseUp.
        ''' </summary>
        Public Delegate Sub DoubleClickEventHandler()
        Public Delegate Sub StartMoveEventHandler()
        Public Delegate Sub StopMoveEventHandler()

#Region "Object Creation"


#End Region

#Region "Other object actions"

        Private Sub pbCorner_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles pbCornerT.MouseMove, pbCornerB.MouseMove, pbCornerL.MouseMove, pbCornerR.MouseMove, pbCornerBR.MouseMove, pbCornerBL.MouseMove, pbCornerTR.MouseMove, pbCornerTL.MouseMove

            Dim aPictureBox As PictureBox = CType(sender, PictureBox)

            ' From here on, any runtime error in this handler is skipped and execution resumes at
            ' the following statement.
            On Error Resume Next
            ' The cursor shape and the resize branch below are both chosen by the handle's Name
            ' string, so renaming a handle control silently disables its behaviour.
            If aPictureBox.Name = "pbCornerBR" Or aPictureBox.Name = "pbCornerTL" Then
                aPictureBox.Cursor = Cursors.SizeNWSE
            ElseIf aPictureBox.Name = "pbCornerTR" Or aPictureBox.Name = "pbCornerBL" Then
                aPictureBox.Cursor = Cursors.SizeNESW
            ElseIf aPictureBox.Name = "pbCornerT" Or aPictureBox.Name = "pbCornerB" Then
                aPictureBox.Cursor = Cursors.SizeNS
            ElseIf aPictureBox.Name = "pbCornerL" Or aPictureBox.Name = "pbCornerR" Then
                aPictureBox.Cursor = Cursors.SizeWE
            End If

            Dim dProp As Double
            Dim iShift_X As Integer
            Dim iShift_Y As Integer

            ' The shift is measured since the last applied move, and e.X/e.Y are relative to the
            ' handle that receives the event.
            iShift_X = e.X - prev_X
            iShift_Y = e.Y - prev_Y

            ' A positive mProp fixes the aspect ratio; otherwise the current width/height ratio is
            ' used, e.g. a 300 by 150 frame gives dProp = 2.
            If mProp > 0 Then
                dProp = mProp
            Else
                dProp = (pbTop.Width / pbLeft.Height)
            End If

            'noprop эквивалент пропорции

            If e.Button = MouseButtons.Left Then
                ' With the bottom-right handle, width and height grow with the pointer while the
                ' top-left corner stays fixed; with proportion on, each axis change recomputes the
                ' other, e.g. width 200 + 20 with dProp 2 gives height 110.
                If aPictureBox.Name = "pbCornerBR" Then
                    If pbTop.Left + pbTop.Width + iShift_X < BckGrndSize.Width Then
                        ' Exit Sub also skips the prev_X/prev_Y update at the end, so a rejected
                        ' step is carried into the next move's shift rather than lost.
                        If Not NoProp AndAlso pbLeft.Top + (pbTop.Width + iShift_X) / dProp + 1 >= BckGrndSize.Height Then Exit Sub
                        pbTop.Width += iShift_X
                        pbBottom.Width += iShift_X
                        pbRight.Left += iShift_X
                        If Not NoProp Then
                            ' The Double quotient is rounded on assignment to the Integer height,
                            ' and the bottom bar is then repositioned from the new right height.
                            pbLeft.Height = pbTop.Width / dProp
                            pbRight.Height = pbLeft.Height
                            pbBottom.Top = pbTop.Top + pbRight.Height
                        End If
                    End If

                    If pbLeft.Top + pbLeft.Height + iShift_Y < BckGrndSize.Height Then
                        If Not NoProp AndAlso pbTop.Left + (pbLeft.Height + iShift_Y) * dProp >= BckGrndSize.Width Then Exit Sub
                        pbBottom.Top += iShift_Y
                        pbLeft.Height += iShift_Y
                        pbRight.Height += iShift_Y
                        If Not NoProp Then
                            pbTop.Width = pbLeft.Height * dProp
                            pbBottom.Width = pbTop.Width
                            pbRight.Left = pbLeft.Left + pbTop.Width - pbRight.Width
                        End If

                    End If
                ElseIf aPictureBox.Name = "pbCornerTR" Then
                    ' With the top-right handle the bottom edge stays fixed, so a width change
                    ' that alters the proportional height moves the top up or down instead of the
                    ' bottom.
                    If pbTop.Left + pbTop.Width + iShift_X < BckGrndSize.Width Then
                        ' The proportional height must leave the new top strictly below zero's
                        ' border (above 0), or the whole move is rejected.
                        If Not NoProp AndAlso pbLeft.Top - ((pbTop.Width + iShift_X) / dProp - pbLeft.Height) <= 0 Then Exit Sub
                        pbTop.Width += iShift_X
                        pbBottom.Width += iShift_X
                        pbRight.Left += iShift_X
                        If Not NoProp Then
                            pbLeft.Height = pbTop.Width / dProp
                            ' pbRight.Height still holds the old height here, so the top rises by
                            ' the growth, e.g. height 100 to 110 moves pbLeft.Top from 50 to 40;
                            ' updating pbRight.Height first would make the difference zero.
                            pbLeft.Top -= pbLeft.Height - pbRight.Height
                            pbRight.Height = pbLeft.Height
                            pbRight.Top = pbLeft.Top
                            pbTop.Top = pbRight.Top - pbTop.Height
                        End If


                    End If
                    ' Moving the top edge changes height by -iShift_Y; in proportional mode the
                    ' width then follows, extending to the right from a fixed left edge.
                    If pbTop.Top + iShift_Y > 0 Then
                        If Not NoProp AndAlso pbTop.Left + (pbLeft.Height - iShift_Y) * dProp + pbRight.Width >= BckGrndSize.Width Then Exit Sub
                        pbTop.Top += iShift_Y
                        pbLeft.Height -= iShift_Y
                        pbLeft.Top += iShift_Y
                        pbRight.Height -= iShift_Y
                        pbRight.Top += iShift_Y
                        If Not NoProp Then
                            pbTop.Width = pbLeft.Height * dProp
                            pbBottom.Width = pbTop.Width
                            pbRight.Left = pbLeft.Left + pbTop.Width - pbRight.Width
                        End If
                    End If
                ElseIf aPictureBox.Name = "pbCornerTL" Then
                    ' With the top-left handle the right and bottom edges stay fixed, while the
                    ' left bar and the left ends of the top and bottom bars follow the pointer.
                    If pbTop.Left + iShift_X > 0 Then
                        If Not NoProp AndAlso pbLeft.Top - ((pbTop.Width - iShift_X) / dProp - pbLeft.Height) <= 0 Then Exit Sub
                        pbTop.Left += iShift_X
                        pbTop.Width -= iShift_X
                        pbBottom.Width -= iShift_X
                        pbBottom.Left += iShift_X
                        pbLeft.Left += iShift_X
                        If Not NoProp Then
                            pbLeft.Height = pbTop.Width / dProp
                            pbLeft.Top -= pbLeft.Height - pbRight.Height
                            pbRight.Height = pbLeft.Height
                            pbRight.Top = pbLeft.Top
                            pbTop.Top = pbRight.Top - pbTop.Height
                        End If

                    End If
                    If pbTop.Top + iShift_Y > 0 Then
                        If Not NoProp AndAlso pbTop.Left - ((pbLeft.Height - iShift_Y) * dProp - pbTop.Width) <= 0 Then Exit Sub
                        pbTop.Top += iShift_Y
                        pbLeft.Height -= iShift_Y
                        pbLeft.Top += iShift_Y
                        pbRight.Height -= iShift_Y
                        pbRight.Top += iShift_Y
                        If Not NoProp Then
                            pbTop.Width = pbLeft.Height * dProp
                            ' pbBottom.Width still holds the old width, so the left edge moves out
                            ' by exactly the width growth and the right edge stays put; this must
                            ' run before pbBottom.Width is updated.
                            pbLeft.Left -= pbTop.Width - pbBottom.Width
                            pbBottom.Width = pbTop.Width
                            pbTop.Left = pbLeft.Left
                            pbBottom.Left = pbTop.Left
                        End If
                    End If
                ElseIf aPictureBox.Name = "pbCornerBL" Then
                    ' With the bottom-left handle the top and right edges stay fixed: horizontal
                    ' moves act like the top-left handle and vertical moves like the bottom-right
                    ' handle.
                    If pbTop.Left + iShift_X > 0 Then
                        If Not NoProp AndAlso pbLeft.Top + (pbTop.Width - iShift_X) / dProp + 1 >= BckGrndSize.Height Then Exit Sub
                        pbTop.Left += iShift_X
                        pbTop.Width -= iShift_X
                        pbBottom.Width -= iShift_X
                        pbBottom.Left += iShift_X
                        pbLeft.Left += iShift_X
                        If Not NoProp Then
                            pbLeft.Height = pbTop.Width / dProp
                            pbRight.Height = pbLeft.Height
                            pbBottom.Top = pbTop.Top + pbRight.Height
                        End If

                    End If
                    If pbLeft.Top + pbLeft.Height + iShift_Y < BckGrndSize.Height Then
                        If Not NoProp AndAlso pbTop.Left - ((pbLeft.Height + iShift_Y) * dProp - pbTop.Width) <= 0 Then Exit Sub
                        pbBottom.Top += iShift_Y
                        pbLeft.Height += iShift_Y
                        pbRight.Height += iShift_Y
                        If Not NoProp Then
                            pbTop.Width = pbLeft.Height * dProp
                            pbLeft.Left -= pbTop.Width - pbBottom.Width
                            pbBottom.Width = pbTop.Width
                            pbTop.Left = pbLeft.Left
                            pbBottom.Left = pbTop.Left
                        End If


                    End If
                ElseIf aPictureBox.Name = "pbCornerT" Then
                    ' Edge handles change one dimension only and ignore dProp and NoProp, so they
                    ' can change a ratio that the corner handles keep.
                    If pbTop.Top + iShift_Y > 0 Then
                        pbTop.Top += iShift_Y
                        pbLeft.Height -= iShift_Y
                        pbLeft.Top += iShift_Y
                        pbRight.Height -= iShift_Y
                        pbRight.Top += iShift_Y
                    End If
                ElseIf aPictureBox.Name = "pbCornerB" Then
                    If pbLeft.Top + pbLeft.Height + iShift_Y < BckGrndSize.Height Then
                        pbBottom.Top += iShift_Y
                        pbLeft.Height += iShift_Y
                        pbRight.Height += iShift_Y
                    End If
                ElseIf aPictureBox.Name = "pbCornerL" Then
                    If pbLeft.Left + iShift_X > 0 Then
                        pbTop.Left += iShift_X
                        pbTop.Width -= iShift_X
                        pbBottom.Width -= iShift_X
                        pbBottom.Left += iShift_X
                        pbLeft.Left += iShift_X
                    End If
                ElseIf aPictureBox.Name = "pbCornerR" Then
                    If pbRight.Left + pbRight.Width + iShift_X < BckGrndSize.Width Then
                        pbTop.Width += iShift_X
                        pbBottom.Width += iShift_X
                        pbRight.Left += iShift_X
                    End If
                End If

                ' This is reached only while the left button is held and no proportional bound
                ' check has exited early.
                prev_X = e.X
                prev_Y = e.Y

            End If
        End Sub

        Private Sub pbCorner_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles pbCornerT.MouseUp, pbCornerB.MouseUp, pbCornerL.MouseUp, pbCornerR.MouseUp, pbCornerBR.MouseUp, pbCornerBL.MouseUp, pbCornerTR.MouseUp, pbCornerTL.MouseUp

            ' Releasing any handle restores the corner handles and raises StopMove.
            SetCornersVisible()
            RaiseEvent StopMove()

        End Sub

        Private Sub pbDrag_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDragBox.MouseDown, pbDragCenter.MouseDown
            prev_X = e.X
            prev_Y = e.Y
            SetCornersUnvisible()

            ' Double-click detection works like this: the first press arms mTimer, and a second
            ' press before it ticks disarms it and raises DoubleClick. Otherwise mTimer_Tick
            ' disarms it, so the timer interval is the double-click window.
            If mTimer.Enabled Then
                mTimer.Enabled = False
                RaiseEvent DoubleClick()
            Else
                mTimer.Enabled = True
            End If

        End Sub

        Private Sub pbDrag_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles pbDragBox.MouseMove, pbDragCenter.MouseMove

            Dim aPictureBox As PictureBox = CType(sender, PictureBox)
            Dim iShift_X As Integer
            Dim iShift_Y As Integer

            iShift_X = e.X - prev_X
            iShift_Y = e.Y - prev_Y

            aPictureBox.Cursor = Cursors.SizeAll
            If e.Button = MouseButtons.Left Then

                'Drag Container
                If pbLeft.Left + iShift_X < 0 Then iShift_X = -pbLeft.Left
                ' Shifts are clamped rather than rejected, so the frame slides to the border:
                ' pbLeft.Left = 5 with a shift of -12 becomes -5. The right and bottom limits keep
                ' the far edge one pixel inside the background.
                If pbRight.Left + pbRight.Width + iShift_X >= BckGrndSize.Width Then iShift_X = BckGrndSize.Width - (pbRight.Left + pbRight.Width) - 1

                If pbTop.Top + iShift_Y < 0 Then iShift_Y = -pbTop.Top
                If pbBottom.Top + pbBottom.Height + iShift_Y >= BckGrndSize.Height Then iShift_Y = BckGrndSize.Height - (pbBottom.Top + pbBottom.Height) - 1
                ' All four bars move by the same clamped shift, so the frame's size is preserved.
                pbTop.Left += iShift_X
                pbTop.Top += iShift_Y
                pbBottom.Left += iShift_X
                pbBottom.Top += iShift_Y
                pbRight.Left += iShift_X
                pbRight.Top += iShift_Y
                pbLeft.Left += iShift_X
                pbLeft.Top += iShift_Y

                ' The base point is refreshed only while dragging with the left button, so moves
                ' without it never accumulate a shift.
                prev_X = e.X
                prev_Y = e.Y
            End If

        End Sub

        Private Sub pbDrag_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDragBox.MouseUp, pbDragCenter.MouseUp
            ' Corner handles hidden at MouseDown come back here; no StopMove is raised for a drag.
            SetCornersVisible()

        End Sub

        Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTimer.Tick
            ' This ends the double-click window opened by pbDrag_MouseDown.
            mTimer.Enabled = False
        End Sub

        ''' <summary>
        ''' These functions give the bounding box in background coordinates; GetMaxX and GetMaxY
        ''' return left+width and top+height, one past the last covered pixel.
        ''' </summary>
        Public Overloads Function GetMinX() As Integer
            Return pbLeft.Left
        End Function
        Public Overloads Function GetMaxX() As Integer
            Return pbRight.Left + pbRight.Width
        End Function
        Public Overloads Function GetMinY() As Integer
            Return pbTop.Top
        End Function
        Public Overloads Function GetMaxY() As Integer
            Return pbBottom.Top + pbBottom.Height
        End Function

#End Region


    End Class

#End Region

End Class
