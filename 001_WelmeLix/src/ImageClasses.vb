' Draws a horizontal ruler along the top and a vertical ruler along the left of a sender's area,
' with ticks, numbers, mouse markers and a highlighted band for a moving object's span. It also
' manages user guide lines. A left click on a ruler adds a guide, a drag moves it through
' MouseDown, MouseMove and MouseUp in that order, and a right click removes it. StickToGuide snaps
' an object's edges or centre to nearby guides. Each guide array keeps one trailing spare slot,
' which AddVertGuide and AddHorzGuide fill next, so the guide loops stop at Length - 2.
Imports WelmeLix.ImageClasses
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Module ImageClasses

    Public Class TextRuler
        Public isShow As Boolean
        Private Const RulWidth As Integer = 10
        Private RulCol As Color = Color.FromArgb(100, Color.Silver.R, Color.Silver.G, Color.Silver.B)
        Private m_fontType As Font
        Private mBrush As Brush
        Private objBrush As Brush
        Private mPen As Pen
        Private objPen As Pen
        Private hWidth As Integer
        Private hHeight As Integer
        Private vWidth As Integer
        Private vHeight As Integer
        Private hLeft As Integer
        Private hTop As Integer
        Private vLeft As Integer
        Private vTop As Integer
        Private MouseX As Integer
        Private MouseY As Integer
        Private isDrawNum As Boolean
        ''' <summary>
        ''' Pixel spacing between ticks. The tick counter p sets which ticks are long, short or
        ''' labelled.
        ''' </summary>
        Private TickInterVal As Single = 5
        Private Const TickH_s As Integer = 4
        Private Const TickH_b As Integer = 6
        Private prevX As Long
        Private prevY As Long
        ''' <summary>
        ''' Object rectangle in surface coordinates. All four values at 0 means no object, as
        ''' ShowMoveObject treats it.
        ''' </summary>
        Private mObjRect As New Rectangle
        Public isShowObjectBorders As Boolean

        Public isShowGuide As Boolean
        Private GuideCol As Color = Color.Blue
        ''' <summary>
        ''' X positions of vertical guides. The last element is the spare slot. The array is Nothing
        ''' until InitGuide runs.
        ''' </summary>
        Private VertGuide() As Integer = Nothing
        Private HorzGuide() As Integer = Nothing
        ''' <summary>
        ''' Index of the guide under the mouse, or -1. A guide hit test that succeeds on one axis
        ''' resets the other axis's index to -1.
        ''' </summary>
        Private VertSelectId As Integer = -1
        Private HorzSelectId As Integer = -1
        ''' <summary>
        ''' StickDist is the snap distance used by StickToGuide. NearDist is the tolerance for
        ''' hitting a guide with the mouse.
        ''' </summary>
        Private StickDist As Integer = 3
        Private NearDist As Integer = 6
        ''' <summary>
        ''' Cleared by MouseDown when the object already sits exactly on a guide, so StickToGuide
        ''' leaves its position alone until a later MouseDown finds it off all guides.
        ''' </summary>
        Private isToStick As Boolean = True
        Private isMouseDownVert As Boolean
        Private isMouseDownHorz As Boolean
        Public isOnVGuide As Boolean
        Public isOnHGuide As Boolean

        Public Sub New()
            Try
                m_fontType = New Font(FontFamily.GenericSerif, 8.5, FontStyle.Regular, GraphicsUnit.Pixel, 0)
                isDrawNum = True
            Catch ex As Exception
            End Try
            mBrush = New SolidBrush(RulCol)
            objBrush = New SolidBrush(Color.FromArgb(150, Color.DarkGray.R, Color.DarkGray.G, Color.DarkGray.B))
            mPen = New Pen(GuideCol)
            objPen = New Pen(Color.DimGray)
            ' Creates the one-slot guide arrays, so the Nothing checks in the guide routines pass
            ' from the start.
            InitGuide()
        End Sub

        Public Sub SetTickInterval(ByVal tick As Single)
            TickInterVal = tick
        End Sub

        ''' <summary>
        ''' sender is an Object, so Width and Height are read by late binding at run time. The
        ''' sender must expose both properties.
        ''' </summary>
        Public Sub DrawRulers(ByRef g As Graphics, sender As Object)
            hWidth = sender.Width
            hHeight = RulWidth
            hLeft = 0
            vWidth = RulWidth
            vHeight = sender.Height
            vLeft = 0

            DoDrawRulers(g)
            If isShowGuide Then DrawGuides(g)
        End Sub

        Private Sub DoDrawRulers(ByRef g As Graphics)
            ' hTop and vTop are never assigned in this class, so both strips start at y = 0.
            g.FillRectangle(mBrush, New RectangleF(hLeft, hTop, hWidth, hHeight))
            g.FillRectangle(mBrush, New RectangleF(vLeft, vTop, vWidth, vHeight))

            ' Shades the object's horizontal and vertical span inside each strip. The span is
            ' offset by the strip origin.
            If isShowObjectBorders And mObjRect.Width > 0 And mObjRect.Height > 0 Then
                g.FillRectangle(objBrush, New RectangleF(hLeft + mObjRect.Left, hTop, mObjRect.Width, hHeight))
                g.FillRectangle(objBrush, New RectangleF(vLeft, vTop + mObjRect.Top, vWidth, mObjRect.Height))
            End If

            ' Draw ticks horiz
            Dim m, p, j As Integer
            p = 0
            ' The Double bound is converted to Integer. For example, a width of 500 with an
            ' interval of 5 gives j = 0 to 100 and m = 0 to 500. Ticks inside the vertical strip's
            ' width at either end are skipped.
            For j = 0 To (hLeft + hWidth) / TickInterVal
                m = hLeft + j * TickInterVal
                If m >= hLeft + vWidth And m < hLeft + hWidth - vWidth Then
                    ' Every 10th tick is 2 px tall and, when isDrawNum is set, labelled p / 10.
                    ' For example, tick 20 is labelled "2", which puts a label every 50 px at an
                    ' interval of 5. Every other 5th tick is 6 px tall, and the rest are 4 px.
                    If p Mod RulWidth = 0 Then
                        g.DrawLine(Pens.Black, m, hTop + hHeight - 2, m, hTop + hHeight)
                        If isDrawNum Then g.DrawString(CInt(p / 10).ToString, m_fontType, Brushes.DarkBlue, m - 3, hTop - 2)
                    ElseIf p Mod 5 = 0 Then
                        g.DrawLine(Pens.Black, m, hTop + hHeight - 6, m, hTop + hHeight)
                    Else
                        g.DrawLine(Pens.Black, m, hTop + hHeight - 4, m, hTop + hHeight)
                    End If
                End If
                p += 1
            Next j

            ' Draw ticks vert
            p = 0
            For j = 0 To (vTop + vHeight) / TickInterVal
                m = vTop + j * TickInterVal

                ' Skips ticks in the corner shared with the horizontal strip and within hHeight of
                ' the bottom.
                If m >= hHeight And m < vTop + vHeight - hHeight Then
                    If p Mod RulWidth = 0 Then
                        If m > 0 Then
                            g.DrawLine(Pens.Black, vLeft + vWidth - 2, m, vLeft + vWidth, m)
                            If isDrawNum And m > 0 Then g.DrawString(CInt(p / 10).ToString, m_fontType, Brushes.DarkBlue, vLeft, m - 7)
                        End If
                    ElseIf p Mod 5 = 0 Then
                        g.DrawLine(Pens.Black, vLeft + vWidth - 6, m, vLeft + vWidth, m)
                    Else
                        g.DrawLine(Pens.Black, vLeft + vWidth - 4, m, vLeft + vWidth, m)
                    End If
                End If
                p += 1
            Next j

            ' Draw mouse point's
            If MouseX > hLeft And MouseY > hTop And MouseX < hWidth And MouseY < vHeight Then
                g.DrawLine(mPen, MouseX, hTop, MouseX, hTop + hHeight)
                g.DrawLine(mPen, vLeft, MouseY, vLeft + vWidth, MouseY)
            End If

            If isShowObjectBorders And mObjRect.Width > 0 And mObjRect.Height > 0 Then
                g.DrawLine(objPen, mObjRect.Left, hTop, mObjRect.Left, hTop + hHeight)
                ' Marks the object's left edge, centre and right edge. CInt rounds half to even,
                ' so a width of 5 puts the centre at Left + 2.
                g.DrawLine(objPen, mObjRect.Left + CInt(mObjRect.Width / 2), hTop, mObjRect.Left + CInt(mObjRect.Width / 2), hTop + hHeight)
                g.DrawLine(objPen, mObjRect.Left + mObjRect.Width, hTop, mObjRect.Left + mObjRect.Width, hTop + hHeight)

                g.DrawLine(objPen, vLeft, mObjRect.Top, vLeft + vWidth, mObjRect.Top)
                g.DrawLine(objPen, vLeft, mObjRect.Top + CInt(mObjRect.Height / 2), vLeft + vWidth, mObjRect.Top + CInt(mObjRect.Height / 2))
                g.DrawLine(objPen, vLeft, mObjRect.Top + mObjRect.Height, vLeft + vWidth, mObjRect.Top + mObjRect.Height)
            End If
        End Sub

        ''' <summary>
        ''' Hit test for the vertical strip below the horizontal strip. A hit also adds a vertical
        ''' guide at the click's x, and still returns True when AddVertGuide declines because guides
        ''' are hidden.
        ''' </summary>
        Public Function isOnVertRuler(ByVal _x As Integer, ByVal _y As Integer) As Boolean
            If _x < vLeft + vWidth And
                 _y > hTop + hHeight Then
                AddVertGuide(_x)
                Return True
            End If
            Return False
        End Function

        Public Function isOnHorzRuler(ByVal _x As Integer, ByVal _y As Integer) As Boolean
            ' Hit test for the horizontal strip to the right of the vertical strip. hHeight serves
            ' as the bottom because hTop is 0.
            If _x > hLeft + vWidth And
                    _y > hTop And
                    _y < hHeight Then
                AddHorzGuide(_y)
                Return True
            End If
            Return False
        End Function

        Public Function ShowMoveObject(ByVal _Left As Integer, ByVal _Top As Integer, ByVal _Width As Integer, ByVal _Height As Integer, Optional ByVal _isShowObjectBorders As Boolean = True) As Boolean
            mObjRect.Width = _Width
            mObjRect.Height = _Height
            mObjRect.X = _Left
            mObjRect.Y = _Top
            isShowObjectBorders = _isShowObjectBorders
            ' Only an all-zero rectangle counts as no object. A zero-size rectangle at a non-zero
            ' position returns True, but DoDrawRulers still skips it because it requires a
            ' positive width and height.
            If mObjRect.Width = 0 And mObjRect.Height = 0 And mObjRect.X = 0 And mObjRect.Y = 0 Then
                isShowObjectBorders = False
                Return False
            Else
                Return True
            End If
        End Function

        Public Sub InitGuide()
            ' ReDim (0) leaves one element, the spare slot, and discards all existing guides.
            ReDim VertGuide(0)
            ReDim HorzGuide(0)
        End Sub

        Private Sub AddVertGuide(ByVal _x As Integer)
            If Not isShowGuide Then Return
            If VertGuide Is Nothing Then Return
            If HorzGuide Is Nothing Then Return
            Dim a As Integer = VertGuide.Length
            ' Fills the spare slot, then grows the array by one to make a new spare. For example,
            ' Length 1 stores at index 0 and becomes Length 2.
            VertGuide(a - 1) = _x
            ReDim Preserve VertGuide(a)
        End Sub

        Private Sub AddHorzGuide(ByVal _y As Integer)
            If Not isShowGuide Then Return
            If VertGuide Is Nothing Then Return
            If HorzGuide Is Nothing Then Return
            Dim a As Integer = HorzGuide.Length
            HorzGuide(a - 1) = _y
            ReDim Preserve HorzGuide(a)
        End Sub

        Public Sub DrawGuides(ByRef g As Graphics)
            If Not isShowGuide Then Return
            If VertGuide Is Nothing Then Return
            If HorzGuide Is Nothing Then Return

            Dim j As Integer
            ' Horizontal guides span the full ruler width. Vertical guides are drawn only when
            ' they fall within the horizontal strip.
            For j = 0 To HorzGuide.Length - 2
                g.DrawLine(mPen, hLeft, HorzGuide(j), hWidth + hLeft, HorzGuide(j))
            Next
            For j = 0 To VertGuide.Length - 2
                If hLeft <= VertGuide(j) And hLeft + hWidth >= VertGuide(j) Then
                    g.DrawLine(mPen, VertGuide(j), vTop, VertGuide(j), vHeight)
                End If
            Next
        End Sub

        Public Sub StickToGuide(ByRef _Left As Integer, ByRef _Top As Integer, ByVal _Width As Integer, ByVal _Height As Integer)
            ' On each axis, the first guide in array order within StickDist wins. Edge matches are
            ' checked before the centre. For example, Left 78, Width 40 and a guide at 100 miss
            ' both edges (22 and 18 away), but the centre at 98 is 2 away, so Left becomes 80.
            If isToStick And isShowGuide Then
                Dim i As Integer
                For i = 0 To VertGuide.Length - 2
                    If Math.Abs(_Left - VertGuide(i)) <= StickDist Then
                        _Left = VertGuide(i)
                        Exit For
                    ElseIf Math.Abs(VertGuide(i) - (_Left + _Width)) <= StickDist Then
                        _Left = VertGuide(i) - _Width
                        Exit For
                    ElseIf Math.Abs(VertGuide(i) - (_Left + _Width / 2)) <= StickDist Then
                        ' _Width / 2 is a Double and is rounded back to Integer on assignment to
                        ' the ByRef parameter.
                        _Left = VertGuide(i) - _Width / 2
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
                        _Top = HorzGuide(i) - _Height / 2
                        Exit For
                    End If
                Next
            End If
            ' Updates the highlighted span with the snapped position.
            ShowMoveObject(_Left, _Top, _Width, _Height)
        End Sub

        ''' <summary>
        ''' Uses exact equality with no tolerance. The centre is a Double, so an odd width such as
        ''' 41 at Left 80 gives 100.5, which never equals an integer guide.
        ''' </summary>
        Private Function isStackToGuide(ByRef _Left As Integer, ByRef _Top As Integer, ByVal _Width As Integer, ByVal _Height As Integer) As Boolean
            If Not isShowGuide Then Return False
            Dim i As Integer
            For i = 0 To VertGuide.Length - 2
                If VertGuide(i) = _Left Then Return True
                If VertGuide(i) = _Left + _Width Then Return True
                If VertGuide(i) = _Left + _Width / 2 Then Return True
            Next
            For i = 0 To HorzGuide.Length - 2
                If HorzGuide(i) = _Top Then Return True
                If HorzGuide(i) = _Top + _Height Then Return True
                If HorzGuide(i) = _Top + _Height / 2 Then Return True
            Next
            Return False
        End Function

        Private Function isOnVertGuide(ByVal _x As Integer, ByVal _y As Integer, Optional ByRef _cur As Cursor = Nothing) As Boolean
            If Not isShowGuide Then Return False
            If VertGuide Is Nothing Then Return False
            If HorzGuide Is Nothing Then Return False

            ' Cleared first, so a miss also drops the previous vertical selection.
            VertSelectId = -1
            Dim j As Integer
            For j = 0 To VertGuide.Length - 2
                If Math.Abs(_x - VertGuide(j)) <= NearDist Then
                    VertSelectId = j
                    HorzSelectId = -1
                    ' The cursor changes only when the caller supplies a non-Nothing cursor.
                    If _cur IsNot Nothing Then _cur = Cursors.VSplit
                    isOnVGuide = True
                    Return True
                End If
            Next
            isOnVGuide = False
            Return False
        End Function

        Private Function isOnHorzGuide(ByVal _x As Integer, ByVal _y As Integer, Optional ByRef _cur As Cursor = Nothing) As Boolean
            If Not isShowGuide Then Return False
            If VertGuide Is Nothing Then Return False
            If HorzGuide Is Nothing Then Return False

            HorzSelectId = -1
            Dim j As Integer
            For j = 0 To HorzGuide.Length - 2
                If Math.Abs(_y - HorzGuide(j)) <= NearDist Then
                    HorzSelectId = j
                    VertSelectId = -1
                    If _cur IsNot Nothing Then _cur = Cursors.HSplit
                    isOnHGuide = True
                    Return True
                End If
            Next
            isOnHGuide = False
            Return False
        End Function

        Public Sub MouseDown(e As System.Windows.Forms.MouseEventArgs, _X As Integer, _Y As Integer, _W As Integer, _H As Integer)
            If Not isShowGuide Then Return
            ' Ignores new presses while a guide drag is in progress.
            If isMouseDownVert Or isMouseDownHorz Then Return

            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' The vertical ruler is tested first. A click on it adds a vertical guide and
                ' skips the horizontal ruler.
                If Not isOnVertRuler(e.X, e.Y) Then
                    isOnHorzRuler(e.X, e.Y)
                End If

                ' A guide just added lies at the click point, so this hit test usually selects a
                ' guide there and the drag starts at once.
                If isOnVertGuide(e.X, e.Y) Then
                    isMouseDownVert = True
                ElseIf isOnHorzGuide(e.X, e.Y) Then
                    isMouseDownHorz = True
                End If

                If isMouseDownVert OrElse isMouseDownHorz Then
                    ' Start point for the delta computed in MouseMove.
                    prevX = e.X
                    prevY = e.Y
                End If

                If ShowMoveObject(_X, _Y, _W, _H) Then
                    ' isToStick becomes False when the object already lies exactly on a guide.
                    isToStick = Not isStackToGuide(_X, _Y, _W, _H)
                End If

            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' OrElse tries the vertical guide first, and RemoveGuide deletes whichever guide
                ' the hit test selected.
                If isOnVertGuide(e.X, e.Y) OrElse isOnHorzGuide(e.X, e.Y) Then
                    RemoveGuide()
                End If

            End If
        End Sub

        Public Sub MouseUp()
            ' Ends the drag. The selection indexes keep their values.
            isMouseDownVert = False
            isMouseDownHorz = False
        End Sub

        Public Sub MouseMove(e As System.Windows.Forms.MouseEventArgs, ByRef _cur As Cursor, _X As Integer, _Y As Integer, _W As Integer, _H As Integer)
            MouseX = e.X
            MouseY = e.Y

            If isMouseDownVert OrElse isMouseDownHorz Then
                If isMouseDownVert Then
                    _cur = Cursors.VSplit
                Else
                    _cur = Cursors.HSplit
                End If
                ' Delta from the previous event point. For example, a previous x of 100 and a
                ' current x of 104 move the guide 4 px.
                Dim dx As Integer = (MouseX - prevX)
                Dim dy As Integer = (MouseY - prevY)
                MoveGuide(dx, dy)
                prevX = MouseX
                prevY = MouseY
            ElseIf isOnVertGuide(MouseX, MouseY, _cur) Then
            ElseIf isOnHorzGuide(MouseX, MouseY, _cur) Then
            End If
            ShowMoveObject(_X, _Y, _W, _H)
        End Sub

        Private Sub MoveGuide(_deltaX As Integer, _deltaY As Integer)
            If Not isShowGuide Then Return
            If VertGuide Is Nothing Then Return
            If HorzGuide Is Nothing Then Return

            ' Only the selected axis moves. A vertical selection takes precedence over a
            ' horizontal one.
            If VertSelectId > -1 Then
                VertGuide(VertSelectId) += _deltaX
            ElseIf HorzSelectId > -1 Then
                HorzGuide(HorzSelectId) += _deltaY
            End If
        End Sub

        Private Sub RemoveGuide()
            If Not isShowGuide Then Return
            If VertGuide Is Nothing Then Return
            If HorzGuide Is Nothing Then Return

            Dim count As Integer
            Dim k As Integer
            If VertSelectId > -1 Then
                count = VertGuide.Length
                ' Shifts later elements, including the spare slot, down over the removed index,
                ' then shrinks the array by one. For example, [a, b, spare] with index 0 removed
                ' becomes [b, spare].
                For k = VertSelectId To VertGuide.Length - 2
                    VertGuide(k) = VertGuide(k + 1)
                Next
                ReDim Preserve VertGuide(count - 2)
                VertSelectId = -1
            ElseIf HorzSelectId > -1 Then
                count = HorzGuide.Length
                For k = HorzSelectId To HorzGuide.Length - 2
                    HorzGuide(k) = HorzGuide(k + 1)
                Next
                ReDim Preserve HorzGuide(count - 2)
                HorzSelectId = -1
            End If
        End Sub
    End Class
End Module
