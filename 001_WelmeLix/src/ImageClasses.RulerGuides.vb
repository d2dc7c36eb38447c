' Draws page rulers along all four edges of a drawing area, with tick marks, labels, a pointer
' crosshair and the extent of the object being moved, and manages guide lines the user places.
' Mouse handlers first pass clicks to the ruler hit tests, which create guides, and then to the
' guide hit tests, which select one guide by index for dragging or right-click removal. MouseMove
' either drags the selected guide by the pointer delta or updates the hover cursor, then records
' the current object rectangle for the next paint. The guide arrays keep one spare trailing slot,
' so loops over real guides stop at Length - 2. Adding a guide does nothing while either array is
' Nothing, so the arrays must exist (InitGuide creates them) before any guide can be placed.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports System.Net.WebRequestMethods

Partial Module ImageClasses

    Partial Public Class PageRuler

        ''' <summary>
        ''' DoubleSide's value 3 equals LeftSide plus RightSide (1 + 2).
        ''' </summary>
        Public Enum RulerType
            None = 0
            LeftSide = 1
            RightSide = 2
            DoubleSide = 3
        End Enum

        ''' <summary>
        ''' Paints in layers: strip backgrounds, object shading, ticks and labels, crosshair, then
        ''' object edge lines, each layer over the last. The frame is hWidth wide and vHeight tall,
        ''' with horizontal strips hHeight thick and vertical strips vWidth thick.
        ''' </summary>
        Private Sub DoDrawRulers(ByRef g As Graphics)
            ' The bottom strip starts at hTop + vHeight - hHeight so it ends flush with the
            ' frame's bottom edge, and the right strip likewise starts hWidth - vWidth from vLeft.
            g.FillRectangle(mBrush, New RectangleF(hLeft, hTop, hWidth, hHeight))
            g.FillRectangle(mBrush, New RectangleF(hLeft, hTop + vHeight - hHeight, hWidth, hHeight))
            g.FillRectangle(mBrush, New RectangleF(vLeft, vTop, vWidth, vHeight))
            g.FillRectangle(mBrush, New RectangleF(vLeft + hWidth - vWidth, vTop, vWidth, vHeight))

            ' Shades the object's horizontal extent on both horizontal strips and its vertical
            ' extent on both vertical strips; a rectangle with zero width or height is not shaded.
            If isShowObjectBorders And (mObjRect.Width > 0 And mObjRect.Height > 0) Then

                g.FillRectangle(objBrush, New RectangleF(hLeft + mObjRect.Left, hTop, mObjRect.Width, hHeight))
                g.FillRectangle(objBrush, New RectangleF(hLeft + mObjRect.Left, hTop + vHeight - hHeight, mObjRect.Width, hHeight))
                g.FillRectangle(objBrush, New RectangleF(vLeft, vTop + mObjRect.Top, vWidth, mObjRect.Height))
                g.FillRectangle(objBrush, New RectangleF(vLeft + hWidth - vWidth, vTop + mObjRect.Top, vWidth, mObjRect.Height))

            End If

            Dim coord, i As Integer
            Dim pos As Integer = 0
            ' pos counts every step from i = 0, including steps skipped by the corner test, so
            ' labels measure distance from hLeft rather than from the visible start of the strip.
            For i = 0 To (hLeft + hWidth) / TickInterVal
                coord = CInt(hLeft + i * TickInterVal)
                ' Skips ticks in the corners where the vertical strips overlap the horizontal
                ' ones.
                If (coord >= hLeft + vWidth) And (coord < hLeft + hWidth - vWidth) Then
                    ' Tick lengths run inward from the strip's inner edge: multiples of RulWidth
                    ' get 2 pixels plus a label, other multiples of 5 get 6 pixels, the rest 4.
                    ' RulWidth is tested first, so a multiple of both gets the labelled tick.
                    If pos Mod RulWidth = 0 Then
                        g.DrawLine(Pens.Black, coord, hTop + hHeight - 2, coord, hTop + hHeight)
                        g.DrawLine(Pens.Black, coord, hTop + vHeight - hHeight + 2, coord, hTop + vHeight - hHeight)
                        If isDrawNum Then
                            ' The label is pos / 10 rounded by CInt, which rounds halves to even:
                            ' pos 20 gives "2", 25 gives "2", 35 gives "4".
                            g.DrawString(CStr(CInt(pos / 10)), m_fontType, Brushes.DarkBlue, coord - 3, hTop - 2)
                            g.DrawString(CStr(CInt(pos / 10)), m_fontType, Brushes.DarkBlue, coord - 3, hTop + vHeight - hHeight)
                        End If
                    ElseIf pos Mod 5 = 0 Then
                        g.DrawLine(Pens.Black, coord, hTop + hHeight - 6, coord, hTop + hHeight)
                        g.DrawLine(Pens.Black, coord, hTop + vHeight - hHeight + 6, coord, hTop + vHeight - hHeight)
                    Else
                        g.DrawLine(Pens.Black, coord, hTop + hHeight - 4, coord, hTop + hHeight)
                        g.DrawLine(Pens.Black, coord, hTop + vHeight - hHeight + 4, coord, hTop + vHeight - hHeight)
                    End If
                End If
                pos += 1
            Next

            pos = 0
            ' Same scheme down the vertical strips, with pos counted from vTop; ticks inside the
            ' top and bottom strips are skipped.
            For i = 0 To (vTop + vHeight) / TickInterVal
                coord = CInt(vTop + i * TickInterVal)
                If (coord >= hHeight) And (coord < vTop + vHeight - hHeight) Then 'vWidth

                    If pos Mod RulWidth = 0 Then
                        ' Labelled ticks are drawn only at positive y.
                        If coord > 0 Then
                            g.DrawLine(Pens.Black, vLeft + vWidth - 2, coord, vLeft + vWidth, coord)
                            g.DrawLine(Pens.Black, vLeft + hWidth - vWidth + 2, coord, vLeft + hWidth - vWidth, coord)
                            If isDrawNum And coord > 0 Then
                                ' The text is raised 7 pixels so it sits roughly centred on the
                                ' tick; the right-hand copy is offset 2.5 pixels into the right
                                ' strip.
                                g.DrawString(CStr(CInt(pos / 10)), m_fontType, Brushes.DarkBlue, vLeft, coord - 7)
                                g.DrawString(CStr(CInt(pos / 10)), m_fontType, Brushes.DarkBlue, CSng(vLeft + hWidth - vWidth + 2.5), coord - 7)
                            End If
                        End If
                    ElseIf pos Mod 5 = 0 Then
                        g.DrawLine(Pens.Black, vLeft + vWidth - 6, coord, vLeft + vWidth, coord)
                        g.DrawLine(Pens.Black, vLeft + hWidth - vWidth + 6, coord, vLeft + hWidth - vWidth, coord)
                    Else
                        g.DrawLine(Pens.Black, vLeft + vWidth - 4, coord, vLeft + vWidth, coord)
                        g.DrawLine(Pens.Black, vLeft + hWidth - vWidth + 4, coord, vLeft + hWidth - vWidth, coord)
                    End If
                End If
                pos += 1
            Next

            ' MouseX and MouseY are set by MouseMove; the crosshair marks them on all four strips
            ' only while the pointer is inside the frame.
            If (MouseX > hLeft) And (MouseY > hTop) And (MouseX < hLeft + hWidth And MouseY < vHeight) Then
                g.DrawLine(mPen, MouseX, hTop, MouseX, hTop + hHeight)
                g.DrawLine(mPen, MouseX, hTop + vHeight - hHeight, MouseX, hTop + vHeight)
                g.DrawLine(mPen, vLeft, MouseY, vLeft + vWidth, MouseY)
                g.DrawLine(mPen, vLeft + hWidth - vWidth, MouseY, vLeft + hWidth, MouseY)
            End If

            ' Marks the object's left edge, centre and right edge on the horizontal strips and its
            ' top, middle and bottom on the vertical ones. The centre offset uses CInt(Width / 2),
            ' rounding halves to even: width 7 gives 4, width 5 gives 2.
            If isShowObjectBorders And (mObjRect.Width > 0 And mObjRect.Height > 0) Then
                g.DrawLine(objPen, mObjRect.Left, hTop, mObjRect.Left, hTop + hHeight)
                g.DrawLine(objPen, mObjRect.Left + CInt(mObjRect.Width / 2), hTop, mObjRect.Left + CInt(mObjRect.Width / 2), hTop + hHeight)
                g.DrawLine(objPen, mObjRect.Left + mObjRect.Width, hTop, mObjRect.Left + mObjRect.Width, hTop + hHeight)

                g.DrawLine(objPen, mObjRect.Left, hTop + vHeight - hHeight, mObjRect.Left, hTop + vHeight)
                g.DrawLine(objPen, mObjRect.Left + CInt(mObjRect.Width / 2), hTop + vHeight - hHeight, mObjRect.Left + CInt(mObjRect.Width / 2), hTop + vHeight)
                g.DrawLine(objPen, mObjRect.Left + mObjRect.Width, hTop + vHeight - hHeight, mObjRect.Left + mObjRect.Width, hTop + vHeight)

                g.DrawLine(objPen, vLeft, mObjRect.Top, vLeft + vWidth, mObjRect.Top)
                g.DrawLine(objPen, vLeft, mObjRect.Top + CInt(mObjRect.Height / 2), vLeft + vWidth, mObjRect.Top + CInt(mObjRect.Height / 2))
                g.DrawLine(objPen, vLeft, mObjRect.Top + mObjRect.Height, vLeft + vWidth, mObjRect.Top + mObjRect.Height)

                g.DrawLine(objPen, vLeft + hWidth - vWidth, mObjRect.Top, vLeft + hWidth, mObjRect.Top)
                g.DrawLine(objPen, vLeft + hWidth - vWidth, mObjRect.Top + CInt(mObjRect.Height / 2), vLeft + hWidth, mObjRect.Top + CInt(mObjRect.Height / 2))
                g.DrawLine(objPen, vLeft + hWidth - vWidth, mObjRect.Top + mObjRect.Height, vLeft + hWidth, mObjRect.Top + mObjRect.Height)

            End If

        End Sub

        ''' <summary>
        ''' Hit test for the left or right strip between the top and bottom strips, bounds
        ''' exclusive. A hit also adds a vertical guide at the click's x, so the call is not
        ''' read-only.
        ''' </summary>
        Public Function isOnVertRuler(_x As Integer, _y As Integer) As Boolean
            If (((_x > vLeft) And (_x < (vLeft + vWidth))) Or ((_x > hLeft + hWidth - vWidth) And (_x < (hLeft + hWidth)))) And ((_y > (hTop + hHeight)) And (_y < (vTop + vHeight - hHeight))) Then
                AddVertGuide(_x)
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Hit test for the top or bottom strip; a hit adds a horizontal guide at the click's y.
        ''' </summary>
        Public Function isOnHorzRuler(_x As Integer, _y As Integer) As Boolean
            If (_x > hLeft + vWidth) And (_x < (hLeft + hWidth - vWidth)) And (((_y > hTop) And (_y < hHeight)) Or ((_y > vTop + vHeight - hHeight) And (_y < vTop + vHeight))) Then
                AddHorzGuide(_y)
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Stores the object rectangle DoDrawRulers uses. An all-zero rectangle turns the borders
        ''' off whatever the flag says, so a caller can hide them by passing zeros; a zero-size
        ''' rectangle at a nonzero position keeps the flag, and DoDrawRulers then skips it on its
        ''' own size check.
        ''' </summary>
        Private Sub ShowMoveObject(_Left As Integer, _Top As Integer, _Width As Integer, _Height As Integer, Optional _isShowObjectBorders As Boolean = True)
            mObjRect.Width = _Width
            mObjRect.Height = _Height
            mObjRect.X = _Left
            mObjRect.Y = _Top

            isShowObjectBorders = _isShowObjectBorders
            If (mObjRect.Width = 0) And (mObjRect.Height = 0) And (mObjRect.X = 0) And (mObjRect.Y = 0) Then
                isShowObjectBorders = False
            End If
        End Sub

        ''' <summary>
        ''' Resets both lists to zero guides: a length-1 array holding only the spare slot.
        ''' </summary>
        Sub InitGuide()
            ReDim VertGuide(0)
            ReDim HorzGuide(0)
        End Sub

        ''' <summary>
        ''' Writes the value into the spare last slot, then grows the array by one to make a new
        ''' spare: {50, spare} plus 80 becomes {50, 80, spare}. Guides keep click order, and
        ''' duplicates are kept.
        ''' </summary>
        Private Sub AddVertGuide(_x As Integer)
            If Not isShowGuide Or VertGuide Is Nothing Or HorzGuide Is Nothing Then Exit Sub

            Dim len As Integer
            len = VertGuide.Length
            VertGuide(len - 1) = _x
            ReDim Preserve VertGuide(len)
        End Sub

        ''' <summary>
        ''' Same append scheme as AddVertGuide, for horizontal guides.
        ''' </summary>
        Private Sub AddHorzGuide(_y As Integer)
            If Not isShowGuide Or VertGuide Is Nothing Or HorzGuide Is Nothing Then Exit Sub

            Dim len As Integer
            len = HorzGuide.Length
            HorzGuide(len - 1) = _y
            ReDim Preserve HorzGuide(len)
        End Sub

        ''' <summary>
        ''' Horizontal guides span the full frame width; vertical guides are drawn only when they
        ''' fall within hLeft..hLeft + hWidth, from vTop down to y = vHeight.
        ''' </summary>
        Sub DrawGuides(ByRef g As Graphics)
            Dim i As Integer
            If Not isShowGuide OrElse VertGuide Is Nothing Or HorzGuide Is Nothing Then Exit Sub
            For i = 0 To HorzGuide.Length - 2
                g.DrawLine(mPen, hLeft, HorzGuide(i), hLeft + hWidth, HorzGuide(i))
            Next
            For i = 0 To VertGuide.Length - 2
                If hLeft <= VertGuide(i) And hLeft + hWidth >= VertGuide(i) Then
                    g.DrawLine(mPen, VertGuide(i), vTop, VertGuide(i), vHeight)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Snaps the object's position through the ByRef arguments; width and height never change.
        ''' On each axis the first guide in list order that lies within StickDist of the leading
        ''' edge, trailing edge or centre (checked in that order) wins, and no later guide is
        ''' examined. With StickDist 5, _Left 103, _Width 40 and a guide at 140: the left edge is 37
        ''' away, the right edge 143 is 3 away, so _Left becomes 100.
        ''' </summary>
        Public Sub StickToGuide(ByRef _Left As Integer, ByRef _Top As Integer, _Width As Integer, _Height As Integer)
            If Not isShowGuide Or (VertGuide Is Nothing And HorzGuide Is Nothing) Then Exit Sub

            Dim i As Integer
            For i = 0 To VertGuide.Length - 2
                If Math.Abs(_Left - VertGuide(i)) <= StickDist Then
                    _Left = VertGuide(i)
                    Exit For
                ElseIf Math.Abs(VertGuide(i) - (_Left + _Width)) <= StickDist Then
                    _Left = VertGuide(i) - _Width
                    Exit For
                ElseIf Math.Abs(VertGuide(i) - (_Left + _Width / 2)) <= StickDist Then
                    _Left = CInt(VertGuide(i) - _Width / 2)
                    Exit For
                End If
            Next
            For i = 0 To HorzGuide.Length - 2
                If Math.Abs(_Top - HorzGuide(i)) <= StickDist Then
                    _Top = HorzGuide(i)
                    Exit For
                ElseIf Math.Abs(HorzGuide(i) - (_Top + _Height)) <= StickDist Then
                    _Top = HorzGuide(i) - _Height
                    Exit For
                ElseIf Math.Abs(HorzGuide(i) - (_Top + _Height / 2)) <= StickDist Then
                    _Top = CInt(HorzGuide(i) - _Height / 2)
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Clears VertSelectId, then selects the first guide within NearDist of x (y is ignored)
        ''' and clears HorzSelectId, so at most one guide is ever selected. The cursor changes only
        ''' when the caller passed a non-Nothing one.
        ''' </summary>
        Private Function isOnVertGuide(_x As Integer, _y As Integer, Optional ByRef _cur As Cursor = Nothing) As Boolean
            If Not isShowGuide Or VertGuide Is Nothing Or HorzGuide Is Nothing Then Return False
            Dim i As Integer
            VertSelectId = -1
            For i = 0 To VertGuide.Length - 2
                If _x > vLeft And _x < hLeft + hWidth And Math.Abs(_x - VertGuide(i)) <= NearDist Then
                    VertSelectId = i
                    HorzSelectId = -1
                    If _cur IsNot Nothing Then _cur = Cursors.VSplit
                    isOnVGuide = True
                    Return True
                End If
            Next
            isOnVGuide = False
            Return False
        End Function

        ''' <summary>
        ''' Mirror of isOnVertGuide: compares y with each horizontal guide but limits x to the same
        ''' range.
        ''' </summary>
        Private Function isOnHorzGuide(_x As Integer, _y As Integer, Optional ByRef _cur As Cursor = Nothing) As Boolean
            If Not isShowGuide Or VertGuide Is Nothing Or HorzGuide Is Nothing Then Return False
            Dim i As Integer
            HorzSelectId = -1
            For i = 0 To HorzGuide.Length - 2
                If _x > vLeft And _x < hLeft + hWidth And Math.Abs(_y - HorzGuide(i)) <= NearDist Then
                    HorzSelectId = i
                    VertSelectId = -1
                    If _cur IsNot Nothing Then _cur = Cursors.HSplit
                    isOnHGuide = True
                    Return True
                End If
            Next
            isOnHGuide = False
            Return False
        End Function

        ''' <summary>
        ''' Ignored while a drag is active, so MouseUp must run before another press counts. On a
        ''' left click the ruler tests may add a guide first; that new guide lies exactly under the
        ''' pointer, so the guide test that follows can select it and dragging can begin at once.
        ''' </summary>
        Sub MouseDown(e As System.Windows.Forms.MouseEventArgs)
            Dim cur As Cursor

            If Not isShowGuide Or (isMouseDownVert Or isMouseDownHorz) Then Exit Sub

            If e.Button = MouseButtons.Left Then
                If Not isOnVertRuler(e.X, e.Y) Then
                    isOnHorzRuler(e.X, e.Y)
                End If

                ' cur is Nothing, so the hit tests only select and leave the cursor alone.
                cur = Nothing
                If isOnVertGuide(e.X, e.Y, cur) Then
                    isMouseDownVert = True
                Else
                    cur = Nothing
                    If isOnHorzGuide(e.X, e.Y, cur) Then
                        isMouseDownHorz = True
                    End If
                End If

                ' Start point from which MouseMove computes drag deltas.
                If isMouseDownVert OrElse isMouseDownHorz Then
                    prevX = e.X
                    prevY = e.Y
                End If
            ElseIf e.Button = MouseButtons.Right Then
                cur = Nothing
                ' The vertical test runs first, and a hit there leaves HorzSelectId at -1, so
                ' RemoveGuide deletes the vertical guide.
                If isOnVertGuide(e.X, e.Y, cur) OrElse isOnHorzGuide(e.X, e.Y, cur) Then
                    RemoveGuide()
                End If

            End If
        End Sub

        ''' <summary>
        ''' Ends any drag; the selection indexes stay until the next hit test.
        ''' </summary>
        Sub MouseUp()
            isMouseDownVert = False
            isMouseDownHorz = False
        End Sub

        ''' <summary>
        ''' Stores the pointer for the crosshair, then either drags or updates the hover cursor. _X,
        ''' _Y, _W and _H describe the moved object and are recorded on every call.
        ''' </summary>
        Sub MouseMove(e As System.Windows.Forms.MouseEventArgs, ByRef _cur As Cursor, _X As Integer, _Y As Integer, _W As Integer, _H As Integer)

            MouseX = e.X
            MouseY = e.Y

            'перемещение направляющей линии:
            If isMouseDownVert OrElse isMouseDownHorz Then
                ' The hit tests are not re-run during a drag, so the guide chosen at MouseDown
                ' stays selected even if the pointer moves beyond NearDist.
                If isMouseDownVert Then _cur = Cursors.VSplit Else _cur = Cursors.HSplit
                Dim deltaX, deltaY As Integer
                deltaX = MouseX - prevX
                deltaY = MouseY - prevY
                MoveGuide(deltaX, deltaY)
                prevX = MouseX
                prevY = MouseY
            Else
                'вывод линий привязки для текущего объекта:
                If isOnVertGuide(MouseX, MouseY, _cur) OrElse isOnHorzGuide(MouseX, MouseY, _cur) Then
                Else
                    ' Only split cursors left by guide hover are reset to Arrow; other cursors set
                    ' by the caller stay.
                    If _cur = Cursors.HSplit Or _cur = Cursors.VSplit Then _cur = Cursors.Arrow
                End If
            End If

            ' Borders are enabled by default here; all zeros hides them.
            ShowMoveObject(_X, _Y, _W, _H)

        End Sub

        ''' <summary>
        ''' Moves one guide only: the vertical selection takes precedence and shifts by the x delta,
        ''' otherwise the horizontal one shifts by the y delta. A guide at 120 with the pointer
        ''' going from 118 to 125 moves to 127.
        ''' </summary>
        Private Sub MoveGuide(_deltaX As Integer, _deltaY As Integer)
            If Not isShowGuide Or VertGuide Is Nothing OrElse HorzGuide Is Nothing Then Exit Sub
            If VertSelectId > -1 Then
                VertGuide(VertSelectId) += _deltaX
            ElseIf HorzSelectId > -1 Then
                HorzGuide(HorzSelectId) += _deltaY
            End If
        End Sub

        ''' <summary>
        ''' Shifts the later entries, spare slot included, down one place and shrinks the array by
        ''' one: removing index 0 from {a, b, spare} leaves {b, spare}. The selection is then
        ''' cleared, so a repeated call removes nothing.
        ''' </summary>
        Private Sub RemoveGuide()
            If Not isShowGuide Or VertGuide Is Nothing OrElse HorzGuide Is Nothing Then Exit Sub
            Dim len, i As Integer
            If VertSelectId > -1 Then
                len = VertGuide.Length
                For i = VertSelectId To VertGuide.Length - 2
                    VertGuide(i) = VertGuide(i + 1)
                Next
                ReDim Preserve VertGuide(len - 2)
                VertSelectId = -1
            ElseIf HorzSelectId > -1 Then
                len = HorzGuide.Length
                For i = HorzSelectId To HorzGuide.Length - 2
                    HorzGuide(i) = HorzGuide(i + 1)
                Next
                ReDim Preserve HorzGuide(len - 2)
                HorzSelectId = -1
            Else
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Scales guides per axis by the new visible size over mClipBounds: width 800 to 1000 gives
        ''' 1.25, so a guide at 200 moves to 250, stored back as a rounded Integer. mClipBounds is
        ''' not changed here, and a zero width or height in it skips scaling.
        ''' </summary>
        Private Sub ZoomGuides(_VisibleClipBounds As RectangleF)
            If mClipBounds.Width = 0 Or mClipBounds.Height = 0 Then Exit Sub
            If mClipBounds.Width <> _VisibleClipBounds.Width Then
                Dim val As Double = _VisibleClipBounds.Width / mClipBounds.Width
                Dim i As Integer
                For i = 0 To VertGuide.Length - 1
                    VertGuide(i) *= val
                Next
            End If
            If mClipBounds.Height <> _VisibleClipBounds.Height Then
                Dim val As Double = _VisibleClipBounds.Height / mClipBounds.Height
                Dim i As Integer
                For i = 0 To HorzGuide.Length - 1
                    HorzGuide(i) *= val
                Next
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Рамка для предпросмотра фонового изображения
    ''' </summary>
    Partial Public Class PreviewFrame
        Public ifNew As Boolean

        Public Event DoubleClick As DoubleClickEventHandler
        Public Event UpdateProp As UpdatePropEventHandler

    End Class
End Module
