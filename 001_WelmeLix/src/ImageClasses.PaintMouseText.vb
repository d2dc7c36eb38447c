' Handles mouse and keyboard input for a painting surface and for a text overlay that can be moved
' and rotated. Paint's handlers choose a cursor from the drawing mode. While the left button or
' Shift is held, they store the pointer and control size and call PaintCurrent. A release or
' leaving the picture ends the stroke through DoMouseUpUPD. TextImage holds the text box geometry,
' styling, corner PictureBoxes and rotation cursors; its MouseDown picks move or rotate mode and
' seeds the previous pointer and angle, MouseMove applies the drag and raises Redraw, and MouseUp
' clears the mode and restores the corners. Dispose releases the bitmaps, corners, cursors and
' drawing objects.
Imports WelmeLix.WorkingAreaControl
Imports System.Drawing.Imaging
Imports WelmeLix.FileOperations
Imports WelmeLix.Layers


Partial Module ImageClasses
    Partial Public Class Paint

        '-------------------------------------------------------------------------------------------------------
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '                                    M O U S E    E V E N T S
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Sub MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mPaintPicture.MouseMove
            If Visible = False Then Exit Sub
            ' Outside the span startX..stopX the arrow cursor is shown and nothing is painted,
            ' even with the button held, because the painting branch sits only in the Else.
            If e.X < startX Or e.X > stopX Then    'нижная и верхняя палочки рулетки
                mPaintPicture.Cursor = System.Windows.Forms.Cursors.Arrow
            Else
                If DrawMode = DrawingMode.Pencil Or DrawMode = DrawingMode.Brush Then       'избавляемся от мерцаний
                    mPaintPicture.Cursor = PaintCursor
                ElseIf DrawMode = DrawingMode.Deleting Then
                    mPaintPicture.Cursor = DeleteCursor
                ElseIf DrawMode = DrawingMode.Erasing Then
                    mPaintPicture.Cursor = EraseCursor
                ElseIf DrawMode = DrawingMode.Filling Then
                    ' With no selection the fill cursor shows everywhere; with one it shows only
                    ' where EffectMatrix at the pointer is positive, so a 0 there gives the
                    ' default cursor.
                    If SelectInfo Is Nothing OrElse SelectInfo.EffectMatrix(e.X, e.Y) > 0 Then
                        mPaintPicture.Cursor = FillCursor
                    Else
                        mPaintPicture.Cursor = System.Windows.Forms.Cursors.Default
                    End If
                End If

                ' Painting goes on while the left button is down, or while exactly Shift (not
                ' Shift with Ctrl or Alt) is held even with no button, so PaintCurrent gets the
                ' latest pointer and the sender's size in bckW/bckH on every move.
                If e.Button = System.Windows.Forms.MouseButtons.Left OrElse System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Shift Then
                    bckW = sender.Width
                    bckH = sender.Height
                    cur_X = e.X
                    cur_Y = e.Y
                    isMouseMove = True
                    PaintCurrent()
                End If
            End If
        End Sub

        Public Sub MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mPaintPicture.MouseUp
            If Visible = False Then Exit Sub
            ' A left release closes the stroke only if a press was recorded and Shift is not held;
            ' with Shift held the stroke is not closed here.
            If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso isMouseDown AndAlso System.Windows.Forms.Control.ModifierKeys <> System.Windows.Forms.Keys.Shift Then
                bckW = sender.Width
                bckH = sender.Height
                isMouseMove = False
                Redraw()
                DoMouseUpUPD()
            End If
            ' Releasing any button while Shift is held, outside brush mode, copies the current
            ' picture into _savedBitmap before redrawing; Clone needs mPaintPicture to have an
            ' image.
            If System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Shift AndAlso Not DrawMode = DrawingMode.Brush Then
                _savedBitmap = CType(mPaintPicture.Image.Clone, System.Drawing.Bitmap)
                Redraw()
            End If
        End Sub

        ''' <summary>
        ''' Leaving the picture closes an open stroke through the same path a left release uses.
        ''' </summary>
        Public Sub MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mPaintPicture.MouseLeave
            If Visible = False Then Exit Sub
            bckW = sender.Width
            bckH = sender.Height
            DoMouseUpUPD()
        End Sub

        ''' <summary>
        ''' isMouseDown guards the body and is cleared first, so when MouseUp and MouseLeave both
        ''' reach this, only the first call runs the delete or brush update, redraws and frees
        ''' MaskBMP.
        ''' </summary>
        Public Sub DoMouseUpUPD()
            If isMouseDown Then
                isMouseDown = False
                isMouseMove = False
                If DrawMode = DrawingMode.Deleting Then
                    UpdateDelete()
                ElseIf DrawMode = DrawingMode.Brush Then
                    UpdateSclBrush()
                End If
                Redraw()
                ' MaskBMP is released only after the final redraw of the stroke.
                If Not MaskBMP Is Nothing Then
                    MaskBMP.Dispose()
                    MaskBMP = Nothing
                End If
            End If
        End Sub

        Public Sub KeyUp(sender As Object, e As KeyEventArgs) Handles mPaintPicture.KeyUp
            ' Releasing Shift calls PaintCurrent once with the last stored position, since
            ' MouseMove stops painting without Shift or a button.
            If e.KeyCode = Keys.ShiftKey Then
                PaintCurrent()
            End If
        End Sub
        '-------------------------------------------------------------------------------------------------------

        Public Delegate Sub IncreaseProgressBarEventHandler()
        ''' <summary>
        ''' Handler signatures for progress and angle notifications; SetProgressVisible receives the
        ''' maximum value.
        ''' </summary>
        Public Delegate Sub SetProgressUnvisibleEventHandler()
        Public Delegate Sub SetProgressVisibleEventHandler(ByVal MaxVal As Integer)
        Public Delegate Sub UpdateAngleEventHandler(ByVal Angle As Single)
    End Class

    Partial Public Class TextImage
        ''' <summary>
        ''' Box position and size in the same coordinates as the mouse events; its centre (Left +
        ''' Width / 2, Top + Height / 2) is the pivot for rotation and hit testing.
        ''' </summary>
        Public Top As Integer
        Public Left As Integer
        Public Width As Integer
        Public Height As Integer
        Public ShadowDelX As Integer
        Public ShadowDelY As Integer
        Public myColorDialog As ColorDialog = Nothing
        Public OutlineWidth As Integer
        Public ContourLineWidth As Integer
        Public ContourLineColor As Color
        Public LinesNum As Integer
        Public isEmboss As Boolean
        Public Visible As Boolean
        Public isWasVisisble As Boolean
        Public ShadowDelta As Integer = 4
        Public ShadowIntensity As Integer = 70
        Public TextDataSet As TextProperty
        Public StringAlign As StringAlignment
        Public TextImgBMP As Bitmap
        Public SmallTextImg As Bitmap = Nothing
        Public SmallShadowImg As Bitmap = Nothing

#Region "RotateText"
        Private pbCornerArray(0) As PictureBox
        Public CornWidth As Integer = 8

        Private GridStepPos As New System.Drawing.Point
        Public Bounds As New RectangleF

        ''' <summary>
        ''' Pointer position from the press or last left-button move; prev_Ang is the angle at the
        ''' last rotate step, so MouseMove works with deltas rather than absolute values.
        ''' </summary>
        Private prev_X, prev_Y As Long
        Private prev_Ang As Double
        Private RotArrow As Bitmap
        Private RotArCursBR, RotArCursBL, RotArCursTR, RotArCursTL, CursorNWSE, CursorNESW, CursorNS, CursorWE As Cursor

        Private isRotate As Boolean
        Private isMouseDown As Boolean
        Public InRotateZone As Boolean

        Private mTextRuler As TextRuler

        Private TemplatesArray As ArrayList
        Private isDrawTemplates As Boolean

        Private mPenT As Pen = New Pen(Color.WhiteSmoke)

        ''' <summary>
        ''' DarkGray at alpha 100 of 255, so it shades what lies beneath without hiding it.
        ''' </summary>
        Private mBrushT As Brush = New SolidBrush(Color.FromArgb(100, Color.DarkGray.R, Color.DarkGray.G, Color.DarkGray.B))

        Public Event Redraw As RedrawEventHandler

#End Region

        Private DatSet As System.Data.DataSet = Nothing
        Private tableRecPath As String
        Public LT_tableName As String = "Last Text Image"
        Private tableColumns() As String
        Public Record(0) As String

        Public Sub New()
            ' New text starts with no shadow and a black contour; the dataset is prepared before
            ' the corner boxes and rotation cursors are built.
            TextDataSet.ShadowType = TemplatesShadow.None
            ContourLineColor = Color.Black

            InitDatSet()

            InitializeCorners()
            InitRotateCursors()

            myColorDialog = New ColorDialog
            mPenT.DashStyle = Drawing2D.DashStyle.Custom
            ' Dashes of 5 on and 5 off.
            mPenT.DashPattern = New Single() {5.0F, 5.0F}
        End Sub

        ''' <summary>
        ''' Corner images are disposed before their PictureBoxes. The pen and brush are disposed and
        ''' nothing here recreates them, so the object must not draw after this. GC.Collect then
        ''' forces a collection.
        ''' </summary>
        Public Sub Dispose()
            If Not TextImgBMP Is Nothing Then
                TextImgBMP.Dispose()
                TextImgBMP = Nothing
            End If

            If Not SmallTextImg Is Nothing Then
                SmallTextImg.Dispose()
                SmallTextImg = Nothing
            End If

            If Not SmallShadowImg Is Nothing Then
                SmallShadowImg.Dispose()
                SmallShadowImg = Nothing
            End If

            Top = 0
            Left = 0
            Width = 0
            Height = 0
            isEmboss = False
            Visible = False

            DeleteDatSet()

            If Not pbCornerT.Image Is Nothing Then pbCornerT.Image.Dispose()
            If Not pbCornerB.Image Is Nothing Then pbCornerB.Image.Dispose()
            If Not pbCornerL.Image Is Nothing Then pbCornerL.Image.Dispose()
            If Not pbCornerR.Image Is Nothing Then pbCornerR.Image.Dispose()
            If Not pbCornerBR.Image Is Nothing Then pbCornerBR.Image.Dispose()
            If Not pbCornerBL.Image Is Nothing Then pbCornerBL.Image.Dispose()
            If Not pbCornerTR.Image Is Nothing Then pbCornerTR.Image.Dispose()
            If Not pbCornerTL.Image Is Nothing Then pbCornerTL.Image.Dispose()

            If Not pbCornerT Is Nothing Then pbCornerT.Dispose()
            If Not pbCornerB Is Nothing Then pbCornerB.Dispose()
            If Not pbCornerL Is Nothing Then pbCornerL.Dispose()
            If Not pbCornerR Is Nothing Then pbCornerR.Dispose()
            If Not pbCornerBR Is Nothing Then pbCornerBR.Dispose()
            If Not pbCornerBL Is Nothing Then pbCornerBL.Dispose()
            If Not pbCornerTR Is Nothing Then pbCornerTR.Dispose()
            If Not pbCornerTL Is Nothing Then pbCornerTL.Dispose()

            ReDim pbCornerArray(0)
            pbCornerArray = Nothing

            If Not RotArrow Is Nothing Then RotArrow.Dispose()

            If Not RotArCursBR Is Nothing Then RotArCursBR.Dispose()
            If Not RotArCursBL Is Nothing Then RotArCursBL.Dispose()
            If Not RotArCursTL Is Nothing Then RotArCursTL.Dispose()
            If Not RotArCursTR Is Nothing Then RotArCursTR.Dispose()

            If Not myColorDialog Is Nothing Then myColorDialog.Dispose()
            mPenT.Dispose()
            mBrushT.Dispose()

            GC.Collect()
        End Sub

        Public Sub AddTemplates(ByVal _Templates As ArrayList)
            TemplatesArray = _Templates
            ' The caller's list is kept by reference, and templates are drawn only when it holds
            ' more than one entry; a single-entry list draws none.
            isDrawTemplates = TemplatesArray.Count > 1
            RaiseEvent Redraw()
        End Sub

        Public Sub RemoveTemplates()
            isDrawTemplates = False
            RaiseEvent Redraw()
        End Sub

#Region "RotateText"

        ''' <summary>
        ''' A left press inside the text starts a move, with GridStepPos starting at the text's
        ''' corner. Otherwise it starts a rotation if isInRotateZone accepts the point; that call
        ''' may also set _cur. Corners are hidden and the pointer stored on any left press, even one
        ''' that hits neither zone.
        ''' </summary>
        Public Sub MouseDown(ByVal e As MouseEventArgs, ByRef _cur As Cursor)
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                If isInText(e.X, e.Y) Then
                    isMouseDown = True
                    GridStepPos = New System.Drawing.Point(Left, Top)
                ElseIf isInRotateZone(e.X, e.Y, _cur) Then
                    isRotate = True
                    ' For Left=100, Top=50, Width=40, Height=20 the pivot is (120,60) and the
                    ' reference point is (120,50), so prev_Ang is measured from straight up. Odd
                    ' sizes give halves that round to even when converted to Integer.
                    Dim TextPos As New System.Drawing.Point(Left + Width / 2, Top + Height / 2)
                    Dim InitVector As New System.Drawing.Point(Left + Width / 2, Top)
                    Dim InitCurrentPM As New System.Drawing.Point(e.X, e.Y)
                    prev_Ang = GetAngleManualRotate(TextPos, InitVector, InitCurrentPM)
                End If
                SetCornersUnvisible()
                prev_X = e.X
                prev_Y = e.Y
            End If
        End Sub

        Public Sub MouseMove(ByVal e As MouseEventArgs, ByRef _cur As Cursor, ByVal isChangeCur As Boolean, ByVal isGridStep As Boolean)
            Dim angle, dangle As Double
            Dim Xp As Boolean = isInText(e.X, e.Y)
            ' Deltas are computed on every call but used only while dragging, because
            ' prev_X/prev_Y change only with the left button down.
            Dim dx As Integer = e.X - prev_X
            Dim dy As Integer = e.Y - prev_Y

            'Ожидаем клика мышкой
            If isRotate Then
                Dim TextPos As New System.Drawing.Point(Left + Width / 2, Top + Height / 2)
                Dim InitVector As New System.Drawing.Point(Left + Width / 2, Top)
                Dim InitCurrentPM As New System.Drawing.Point(e.X, e.Y)
                angle = GetAngleManualRotate(TextPos, InitVector, InitCurrentPM)
                dangle = angle - prev_Ang
                If isChangeCur Then _cur = New Cursor(New IO.MemoryStream(My.Resources.ROTATE))
            ElseIf Xp Then
                If e.Button = System.Windows.Forms.MouseButtons.None Then _cur = New Cursor(New IO.MemoryStream(My.Resources._move_l))
            ElseIf Not isInRotateZone(e.X, e.Y, _cur) Then
                If isChangeCur Then _cur = Cursors.Default
            End If

            'Реагируем на движение курсора
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                If isMouseDown Then
                    ' GridStepPos starts at the text position on mouse down and collects the raw
                    ' mouse deltas. In grid mode Left and Top change
                    ' only when that running sum lands exactly on a multiple of 5, e.g. 103 + 2 =
                    ' 105 sets Left, but 107 leaves it.
                    GridStepPos.X += dx
                    GridStepPos.Y += dy
                    If isGridStep Then
                        If GridStepPos.X Mod 5 = 0 Then Left = GridStepPos.X
                        If GridStepPos.Y Mod 5 = 0 Then Top = GridStepPos.Y
                    Else
                        Left += dx
                        Top += dy
                    End If

                    ' Guide sticking runs after both grid and free moves and receives the updated
                    ' box.
                    mTextRuler.StickToGuide(Left, Top, Width, Height)
                ElseIf isRotate Then
                    ' The change is rounded to whole degrees and wrapped into 0..359: 350 + 15 +
                    ' 360 = 725 gives 5, and 10 - 20 + 360 = 350 gives 350. prev_Ang then keeps
                    ' the unrounded angle for the next step.
                    TextDataSet.RotateAngle = Math.Abs(TextDataSet.RotateAngle + Math.Round(dangle) + 360) Mod 360
                    prev_Ang = angle
                End If

                prev_X = e.X
                prev_Y = e.Y

                RaiseEvent Redraw()
            End If
        End Sub

        ''' <summary>
        ''' Clears both drag modes, refreshes the rotation cursors, and puts the corners back only
        ''' for visible text before the final Redraw.
        ''' </summary>
        Public Sub MouseUp()
            isMouseDown = False
            isRotate = False
            UpdateRotateCursors()
            If Visible Then LocateCorners()
            RaiseEvent Redraw()
        End Sub

        ''' <summary>
        ''' The point is mapped into the text's unrotated frame and then tested against the box with
        ''' a 1-pixel margin on every side.
        ''' </summary>
        Public Function isInText(ByVal _x As Integer, ByVal _y As Integer) As Boolean
            If Not Visible Then Return False
            If Not TextDataSet.RotateAngle = 0 Then
                Dim matrix As New System.Drawing.Drawing2D.Matrix
                ' Matrix angles are in degrees, and rotating by the negated RotateAngle about the
                ' centre undoes the text's own rotation for the tested point.
                matrix.RotateAt(-TextDataSet.RotateAngle, New System.Drawing.PointF(Left + Width / 2, Top + Height / 2))
                Dim points(0) As System.Drawing.PointF
                points(0) = New System.Drawing.PointF(_x, _y)
                matrix.TransformPoints(points)
                _x = points(0).X
                _y = points(0).Y

                matrix.Dispose()
                matrix = Nothing
            End If

            ' For Left=100 and Width=40, x from 99 to 141 counts as inside; the rotated
            ' coordinates were rounded to Integer when stored in _x and _y.
            If Left - 1 <= _x And _x <= Left + Width + 1 And _
               Top - 1 <= _y And _y <= Top + Height + 1 Then
                Return True
            Else
                Return False
            End If
        End Function
#End Region

    End Class

End Module
