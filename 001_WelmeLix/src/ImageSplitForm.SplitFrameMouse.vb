' Handles mouse and context-menu input for the movable frames of an image-splitting form. A frame
' is joined (mouse input is passed on through FrameMouse events), separated (dragged alone and
' resized by four corner handles), selected (mouse input is passed on through FrameSlct events) or
' deleted (hidden). The flags ifSelected, ifSeparated and ifDeleted choose each mouse path, and
' the Set methods change them together with menu items and corner visibility. Dragging and
' resizing both need prev_X/prev_Y to hold the last screen mouse position, set on mouse down and
' refreshed after every move.
Imports System.Drawing.Drawing2D

Partial Public Class ImageSplitForm
    Inherits Form

    Partial Private Class SplitFrame
        Inherits PictureBox

        ''' <summary>
        ''' Names the four corner handles, so a caller can pick one without touching the PictureBox
        ''' fields.
        ''' </summary>
        Public Enum Corner
            TopLeft = 0
            TopRight = 1
            BottomLeft = 2
            BottomRight = 3
        End Enum
        ''' <summary>
        ''' Only shows the chosen handle and hides none, so hide the other handles first if just one
        ''' should show.
        ''' </summary>
        Public Sub SetOneCornerVisible(Corn As Corner)
            If Corn = Corner.TopLeft Then
                Me.pbTLCorner.Visible = True
            ElseIf Corn = Corner.TopRight Then
                Me.pbTRCorner.Visible = True
            ElseIf Corn = Corner.BottomLeft Then
                Me.pbBLCorner.Visible = True
            ElseIf Corn = Corner.BottomRight Then
                Me.pbBRCorner.Visible = True
            End If
        End Sub
        ''' <summary>
        ''' Selecting also marks the frame separated, so the mouse handlers take the selected
        ''' branch, never the joined one. Corners are hidden, and the frame is redrawn before
        ''' SelectFrm is raised.
        ''' </summary>
        Public Sub SetSelected()
            Me.MenuItem4.Enabled = False
            Me.MenuItem5.Enabled = True
            Me.MenuItem8.Enabled = True
            Me.MenuItem9.Enabled = True
            Me.ifSelected = True
            Me.ifSeparated = True
            Me.SetAllCornersUnvisible()
            Me.DrawMyTemplateFrm()
            RaiseEvent SelectFrm()
        End Sub
        ''' <summary>
        ''' Leaves ifSeparated, the corner handles and MenuItem5 as they are, so callers set those
        ''' afterwards.
        ''' </summary>
        Public Sub SetUnSelected()
            Me.MenuItem4.Enabled = True
            Me.MenuItem8.Enabled = False
            Me.MenuItem9.Enabled = False
            Me.ifSelected = False
            Me.DrawMyTemplateFrm()
        End Sub
        ''' <summary>
        ''' Clears selection first, then shows the handles and brings the frame in front of its
        ''' neighbours so the handles can be grabbed.
        ''' </summary>
        Public Sub SetSeparated()
            Me.SetUnSelected()
            Me.ifSeparated = True
            Me.SetAllCornersVisible()
            Me.BringToFront()
            Me.MenuItem1.Enabled = False
            Me.MenuItem2.Enabled = True
        End Sub
        ''' <summary>
        ''' Marks the frame separated as well as deleted and hides it before raising Delete.
        ''' </summary>
        Public Sub SetDeleted()
            Me.SetUnSelected()
            Me.ifSeparated = True
            Me.ifDeleted = True
            Me.SetAllCornersUnvisible()
            Me.Visible = False
            RaiseEvent Delete()
        End Sub
        ''' <summary>
        ''' The corner handles share this handler, so pressing a handle also records prev_X/prev_Y
        ''' for the resize code. The Ctrl test uses equality, so Ctrl with Shift or Alt does not
        ''' toggle selection.
        ''' </summary>
        Private Sub SplitFrame_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown, pbTLCorner.MouseDown, pbTRCorner.MouseDown, pbBLCorner.MouseDown, pbBRCorner.MouseDown
            If ModifierKeys = Keys.Control Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If Me.ifSelected Then
                        Me.SetUnSelected()
                        Me.SetSeparated()
                    Else
                        Me.SetSelected()
                    End If

                End If
            End If
            ' Runs after any Ctrl toggle, so a frame selected by this press raises
            ' FrameSlctMouseDown at once.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Not Me.ifSeparated Then
                    RaiseEvent FrameMouseDown()
                Else
                    If Me.ifSelected Then
                        RaiseEvent FrameSlctMouseDown()
                    Else
                        ' Uses screen coordinates, because e.X and e.Y are relative to a control
                        ' that moves during the drag.
                        Me.prev_X = Control.MousePosition.X
                        Me.prev_Y = Control.MousePosition.Y
                    End If
                End If
            End If
        End Sub
        Private Sub SplitFrame_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
            Me.Cursor = Cursors.SizeAll
            ' Both shifts are from the last recorded screen position, so each move adds only the
            ' motion since the previous event.
            Dim lShiftX As Long = Control.MousePosition.X - Me.prev_X
            Dim lShiftY As Long = Control.MousePosition.Y - Me.prev_Y
            Dim X As Long = Me.Left
            Dim Y As Long = Me.Top
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Not Me.ifSeparated Then
                    RaiseEvent FrameMouseMove()
                Else
                    If Me.ifSelected Then
                        RaiseEvent FrameSlctMouseMove()
                    Else
                        X += lShiftX
                        Y += lShiftY
                        ' The whole move is refused if any edge would reach or pass the parent
                        ' bounds. For example, Left 5 and a shift of -5 give X = 0, which is
                        ' rejected.
                        If X > 0 And Y > 0 And X + Me.Width < Me.Parent.Width And Y + Me.Height < Me.Parent.Height Then
                            Me.Top = Y
                            Me.Left = X
                        End If
                        ' Updated even when the move was refused, so refused motion is dropped
                        ' rather than stored up.
                        Me.prev_X = Control.MousePosition.X
                        Me.prev_Y = Control.MousePosition.Y
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Only the frame body is handled here; releasing a corner handle goes to
        ''' pbBLCorner_MouseUp.
        ''' </summary>
        Private Sub SplitFrame_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
            If Not Me.ifSeparated Then
                RaiseEvent FrameMouseUp()
            End If
            If Me.ifSelected Then
                RaiseEvent FrameSlctMouseUp()
            End If
        End Sub
        ''' <summary>
        ''' Top-left and bottom-right handles get the NW-SE cursor, the other two NE-SW.
        ''' </summary>
        Private Sub Corner_MouseMove(sender As Object, e As MouseEventArgs) Handles pbTLCorner.MouseMove, pbTRCorner.MouseMove, pbBLCorner.MouseMove, pbBRCorner.MouseMove
            Dim Corner As PictureBox = sender
            If Corner.Name Is "pbBRCorner" Or Corner.Name Is "pbTLCorner" Then
                Me.Cursor = Cursors.SizeNWSE
            ElseIf Corner.Name Is "pbTRCorner" Or Corner.Name Is "pbBLCorner" Then
                Me.Cursor = Cursors.SizeNESW
            End If
            Dim lShiftX As Long = Control.MousePosition.X - Me.prev_X
            Dim lShiftY As Long = Control.MousePosition.Y - Me.prev_Y
            ' Every branch recomputes one side from this ratio, so the aspect is kept up to
            ' rounding when the Double result goes into Long. For example, W 200, H 100 gives 2.
            ' Bottom-right with shift (10, 4) gives W 210, H 105.
            Dim mProp As Double = Me.Width / (Me.Height)
            Dim W As Long = Me.Width
            Dim H As Long = Me.Height
            Dim X As Long = Me.Left
            Dim Y As Long = Me.Top
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Corner.Name Is "pbTLCorner" Then
                    ' Compares signed shifts, not magnitudes. With W 200, H 100 and shift (-6,
                    ' -2), -6 > -2 is false, so H becomes 102, Y falls by 2, X becomes X - 4 and W
                    ' 204, keeping the bottom-right corner fixed.
                    If lShiftX > lShiftY Then
                        W -= lShiftX
                        X += lShiftX
                        ' Moving Y by the height change keeps the bottom edge in place while the
                        ' height follows the new width.
                        Y += (H - (W / mProp))
                        H = W / mProp
                    Else
                        H -= lShiftY
                        Y += lShiftY
                        X += (W - (H * mProp))
                        W = H * mProp
                    End If
                ElseIf Corner.Name Is "pbTRCorner" Then
                    ' Top-right: X never changes, so the left edge stays put and Y is adjusted to
                    ' keep the bottom edge.
                    If lShiftX > lShiftY Then
                        W += lShiftX
                        Y += (H - (W / mProp))
                        H = W / mProp
                    Else
                        H -= lShiftY
                        Y += lShiftY
                        W = H * mProp
                    End If
                ElseIf Corner.Name Is "pbBLCorner" Then
                    ' Bottom-left: Y never changes, so the top edge stays put and X is adjusted to
                    ' keep the right edge.
                    If lShiftX > lShiftY Then
                        W -= lShiftX
                        X += lShiftX
                        H = W / mProp
                    Else
                        H += lShiftY
                        X += (W - (H * mProp))
                        W = H * mProp
                    End If
                ElseIf Corner.Name Is "pbBRCorner" Then
                    ' Bottom-right: X and Y never change, so the top-left corner is the anchor.
                    If lShiftX > lShiftY Then
                        W += lShiftX
                        H = W / mProp
                    Else
                        H += lShiftY
                        W = H * mProp
                    End If
                End If
                ' Both sides must stay above twice CornerSize and inside the parent, or the whole
                ' step is dropped.
                If W > 2 * Me.CornerSize And H > 2 * Me.CornerSize And X > 0 And Y > 0 And X + W < Me.Parent.Width And Y + H < Me.Parent.Height Then
                    Me.Top = Y
                    Me.Left = X
                    Me.Width = W
                    Me.Height = H
                End If
                ' Refreshed whether or not the resize was applied, matching the drag code.
                Me.prev_X = Control.MousePosition.X
                Me.prev_Y = Control.MousePosition.Y
            End If
        End Sub
        ''' <summary>
        ''' Redraws only when a corner handle is released, not during each resize step.
        ''' </summary>
        Private Sub pbBLCorner_MouseUp(sender As Object, e As MouseEventArgs) Handles pbTLCorner.MouseUp, pbTRCorner.MouseUp, pbBLCorner.MouseUp, pbBRCorner.MouseUp
            Me.DrawMyTemplateFrm()
        End Sub
        Private Sub MenuItem1_Click(sender As Object, e As EventArgs) Handles MenuItem1.Click
            Me.SetSeparated()
        End Sub
        ''' <summary>
        ''' Joining clears selection and separation and hides the handles, and Join is raised only
        ''' after the menu items are reset.
        ''' </summary>
        Private Sub MenuItem2_Click(sender As Object, e As EventArgs) Handles MenuItem2.Click
            Me.SetUnSelected()
            Me.ifSeparated = False
            Me.SetAllCornersUnvisible()
            Me.MenuItem1.Enabled = True
            Me.MenuItem2.Enabled = False
            RaiseEvent Join()
        End Sub
        Private Sub MenuItem3_Click(sender As Object, e As EventArgs) Handles MenuItem3.Click
            Me.SetDeleted()
        End Sub
        Private Sub Select_MenuItem4_Click(sender As Object, e As EventArgs) Handles MenuItem4.Click
            Me.SetSelected()
        End Sub
        ''' <summary>
        ''' SetSeparated runs after these lines and disables MenuItem1 again, so only MenuItem2
        ''' stays enabled.
        ''' </summary>
        Private Sub Unselect_MenuItem5_Click(sender As Object, e As EventArgs) Handles MenuItem5.Click
            Me.MenuItem1.Enabled = True
            Me.MenuItem2.Enabled = True
            Me.SetUnSelected()
            Me.SetSeparated()
        End Sub
        ''' <summary>
        ''' The flag is set before the event is raised, so it is already true when handlers run.
        ''' </summary>
        Private Sub SelectRow_MenuItem6_Click(sender As Object, e As EventArgs) Handles MenuItem6.Click
            Me.SelectMyRow = True
            RaiseEvent SelectRow()
        End Sub
        Private Sub SelectColumn_MenuItem7_Click(sender As Object, e As EventArgs) Handles MenuItem7.Click
            Me.SelectMyColumn = True
            RaiseEvent SelectColumn()
        End Sub
        Private Sub UnselectAll_MenuItem8_Click(sender As Object, e As EventArgs) Handles MenuItem8.Click
            RaiseEvent UnSelectAll()
        End Sub
        ''' <summary>
        ''' Despite its name, this handles MenuItem9.
        ''' </summary>
        Private Sub DeleteAllSelected_MenuItem8_Click(sender As Object, e As EventArgs) Handles MenuItem9.Click
            RaiseEvent DeleteAllSelected()
        End Sub

        Public Event FrameMouseDown As FrameMouseDownEventHandler


        Public Event Join As JoinEventHandler
        Public Event Delete As DeleteEventHandler
        Public Event SelectFrm As SelectFrmEventHandler
        Public Event SelectRow As SelectRowEventHandler
        Public Event SelectColumn As SelectColumnEventHandler
        Public Event UnSelectAll As UnSelectAllEventHandler
        Public Event DeleteAllSelected As DeleteAllSelectedEventHandler

        ''' <summary>
        ''' Each delegate takes no arguments, so handlers get no frame or coordinates from the event
        ''' itself.
        ''' </summary>
        Public Delegate Sub DeleteAllSelectedEventHandler()
        Public Delegate Sub DeleteEventHandler()
        Public Delegate Sub FrameMouseDownEventHandler()
        Public Delegate Sub FrameMouseMoveEventHandler()
        Public Delegate Sub FrameMouseUpEventHandler()
        Public Delegate Sub FrameSlctMouseDownEventHandler()
        Public Delegate Sub FrameSlctMouseMoveEventHandler()
        Public Delegate Sub FrameSlctMouseUpEventHandler()
        Public Delegate Sub JoinEventHandler()
        Public Delegate Sub SelectColumnEventHandler()
        Public Delegate Sub SelectFrmEventHandler()
        Public Delegate Sub SelectRowEventHandler()
        Public Delegate Sub UnSelectAllEventHandler()

    End Class


    Partial Private Class clsFrame
        Public Visible As Boolean
        Public ifNew As Boolean
        Public NoProp As Boolean
        ''' <summary>
        ''' Declared WithEvents so handlers can attach to these boxes through Handles clauses.
        ''' </summary>
        Public WithEvents pbDragBox As PictureBox
        Public WithEvents pbDragCenter As PictureBox
        Public pbTop As PictureBox
        Public pbBottom As PictureBox
        Public pbLeft As PictureBox
        Public pbRight As PictureBox
        Private bmpVertical, bmpHorizontal, bmpCorner, bmpDragC As Bitmap
        Private prev_X, prev_Y As Long
        ''' <summary>
        ''' Holds a Double ratio, like the local mProp that SplitFrame uses for proportional
        ''' resizing.
        ''' </summary>
        Private mProp As Double
        Public BckGrndSize As Size

        Public Event DoubleClick As DoubleClickEventHandler
        Public Event StartMove As StartMoveEventHandler
        Public Event StopMove As StopMoveEventHandler

    End Class

End Class
