' Lets the user resize and rotate an on-screen text image through eight handle picture boxes, and
' stores the text settings in an XML-backed DataSet. Mouse-down records the pointer position and
' hides the handles. Each mouse-move turns the screen movement into the text's unrotated axes with
' CalcDelta, resizes the control, shifts it with CorrectDelta so the opposite handle stays put,
' and raises Redraw. Mouse-up places the handles again. RotateText normalizes the angle, then
' rebuilds the rotated cursors and handles. InitDatSet must run before the save and read methods,
' because it fills the column list and file path they use.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Collections
Imports System.Drawing.Drawing2D

Partial Module ImageClasses
    Partial Public Class TextImage

        ''' <summary>
        ''' Handles all eight resize handles. Corner handles keep the aspect ratio that was current
        ''' at the start of this move, while edge handles change only one dimension. Errors end the
        ''' handler silently through ErrHandl.
        ''' </summary>
        Private Sub pbCorner_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbCornerTL.MouseMove, pbCornerTR.MouseMove, pbCornerBL.MouseMove, pbCornerBR.MouseMove, pbCornerT.MouseMove, pbCornerB.MouseMove, pbCornerR.MouseMove, pbCornerL.MouseMove
            Dim pbCorn As PictureBox, Delta As Point, CurRatio As Double, isChangeSize As Boolean
            pbCorn = sender
            On Error GoTo ErrHandl
            ' The cursor is picked from the handle's name, so the same diagonal cursor serves
            ' opposite corners.
            If pbCorn.Name Is "pbCornerBR" Or pbCorn.Name Is "pbCornerTL" Then
                pbCorn.Cursor = CursorNWSE
            ElseIf pbCorn.Name Is "pbCornerTR" Or pbCorn.Name Is "pbCornerBL" Then
                pbCorn.Cursor = CursorNESW
            ElseIf pbCorn.Name Is "pbCornerT" Or pbCorn.Name Is "pbCornerB" Then
                pbCorn.Cursor = CursorNS
            ElseIf pbCorn.Name Is "pbCornerL" Or pbCorn.Name Is "pbCornerR" Then
                pbCorn.Cursor = CursorWE
            End If

            ' The delta is measured in the text's own unrotated axes, so dragging along a rotated
            ' edge changes only that edge's size.
            Delta = CalcDelta(New Point(prev_X, prev_Y), New Point(Control.MousePosition.X, Control.MousePosition.Y))
            CurRatio = Me.Width / Me.Height
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If pbCorn.Name Is "pbCornerBR" Then
                    ' Each size change only happens if the new size stays above 1 pixel. The other
                    ' dimension then follows CurRatio, for example a width of 220 with a ratio of
                    ' 2 gives a height of 110.
                    If Me.Width + Delta.X > 1 Then Me.Width += Delta.X : Me.Height = Me.Width / CurRatio
                    If Me.Height + Delta.Y > 1 Then Me.Height += Delta.Y : Me.Width = Me.Height * CurRatio
                    ' With a rotation, the size change would move the text's centre and drag the
                    ' opposite handle on screen, so CorrectDelta shifts the control back around
                    ' that handle.
                    If TextDataSet.RotateAngle <> 0 Then CorrectDelta(Me.pbCornerTL)
                ElseIf pbCorn.Name Is "pbCornerTR" Then
                    ' Top moves up by the height gain so the bottom edge stays fixed. For example,
                    ' at 200x100 with a ratio of 2 and Delta.X of 20, the width becomes 220, Top
                    ' drops by 10 and the height becomes 110.
                    If Me.Width + Delta.X > 1 Then Me.Width += Delta.X : Me.Top -= (Me.Width / CurRatio - Me.Height) : Me.Height = Me.Width / CurRatio
                    If Me.Height - Delta.Y > 1 Then Me.Top += Delta.Y : Me.Height -= Delta.Y : Me.Width = Me.Height * CurRatio
                    If TextDataSet.RotateAngle <> 0 Then CorrectDelta(Me.pbCornerBL)
                ElseIf pbCorn.Name Is "pbCornerTL" Then
                    If Me.Width - Delta.X > 1 Then Me.Left += Delta.X : Me.Width -= Delta.X : Me.Top -= (Me.Width / CurRatio - Me.Height) : Me.Height = Me.Width / CurRatio
                    If Me.Height - Delta.Y > 1 Then Me.Top += Delta.Y : Me.Height -= Delta.Y : Me.Left -= (Me.Height * CurRatio - Me.Width) : Me.Width = Me.Height * CurRatio
                    If TextDataSet.RotateAngle <> 0 Then CorrectDelta(Me.pbCornerBR)
                ElseIf pbCorn.Name Is "pbCornerBL" Then
                    If Me.Width - Delta.X > 1 Then Me.Left += Delta.X : Me.Width -= Delta.X : Me.Height = Me.Width / CurRatio
                    If Me.Height + Delta.Y > 1 Then Me.Height += Delta.Y : Me.Left += (Me.Width - Me.Height * CurRatio) : Me.Width = Me.Height * CurRatio
                    If TextDataSet.RotateAngle <> 0 Then CorrectDelta(Me.pbCornerTR)
                ElseIf pbCorn.Name Is "pbCornerT" Then
                    If Me.Height - Delta.Y > 1 Then
                        Me.Top += Delta.Y
                        Me.Height -= Delta.Y
                        isChangeSize = True
                        If TextDataSet.RotateAngle <> 0 Then CorrectDelta(Me.pbCornerB)
                    End If
                ElseIf pbCorn.Name Is "pbCornerB" Then
                    If Me.Height + Delta.Y > 1 Then
                        Me.Height += Delta.Y
                        isChangeSize = True
                        If TextDataSet.RotateAngle <> 0 Then CorrectDelta(Me.pbCornerT)
                    End If
                ElseIf pbCorn.Name Is "pbCornerL" Then
                    If Me.Width - Delta.X > 1 Then
                        Me.Left += Delta.X
                        Me.Width -= Delta.X
                        isChangeSize = True
                        If TextDataSet.RotateAngle <> 0 Then CorrectDelta(Me.pbCornerR)
                    End If
                ElseIf pbCorn.Name Is "pbCornerR" Then
                    If Me.Width + Delta.X > 1 Then
                        Me.Width += Delta.X
                        isChangeSize = True
                        If TextDataSet.RotateAngle <> 0 Then CorrectDelta(Me.pbCornerL)
                    End If
                End If

                ' The previous position only advances while the left button is held, so each move
                ' applies just the movement since the last one.
                prev_X = Control.MousePosition.X
                prev_Y = Control.MousePosition.Y

                If isChangeSize Then
                    CurRatio = Me.Width / Me.Height
                End If
                RaiseEvent Redraw()
            End If
ErrHandl:
        End Sub

        Private Sub pbCorner_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbCornerTL.MouseLeave, pbCornerTR.MouseLeave, pbCornerBL.MouseLeave, pbCornerBR.MouseLeave, pbCornerT.MouseLeave, pbCornerB.MouseLeave, pbCornerR.MouseLeave, pbCornerL.MouseLeave
        End Sub

        ''' <summary>
        ''' This must run before any drag move, so the first delta is measured from the press point.
        ''' Hiding the handles keeps their old positions for CorrectDelta to anchor to until MouseUp
        ''' calls LocateCorners.
        ''' </summary>
        Private Sub pbCorner_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbCornerTL.MouseDown, pbCornerTR.MouseDown, pbCornerBL.MouseDown, pbCornerBR.MouseDown, pbCornerT.MouseDown, pbCornerB.MouseDown, pbCornerR.MouseDown, pbCornerL.MouseDown
            prev_X = Control.MousePosition.X
            prev_Y = Control.MousePosition.Y
            SetCornersUnvisible()
        End Sub

        Private Sub pbCorner_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbCornerTL.MouseUp, pbCornerTR.MouseUp, pbCornerBL.MouseUp, pbCornerBR.MouseUp, pbCornerT.MouseUp, pbCornerB.MouseUp, pbCornerR.MouseUp, pbCornerL.MouseUp
            On Error Resume Next
            LocateCorners()
            RaiseEvent Redraw()
        End Sub

        'Функция расчета смещения между двумя точками
        Private Function CalcDelta(ByVal _P0 As Point, ByVal _P1 As Point) As Point
            Dim RotMatrix As Drawing2D.Matrix, ArrPoint(1) As Point
            CalcDelta = New Point(0)
            RotMatrix = New Drawing2D.Matrix
            RotMatrix.RotateAt(-TextDataSet.RotateAngle, New PointF(Me.Left + Me.Width / 2, Me.Top + Me.Height / 2))
            ArrPoint(0) = _P0
            ArrPoint(1) = _P1
            RotMatrix.TransformPoints(ArrPoint)
            _P0 = ArrPoint(0) : _P1 = ArrPoint(1)
            CalcDelta.X = _P1.X - _P0.X
            CalcDelta.Y = _P1.Y - _P0.Y
            RotMatrix.Dispose()
        End Function

        'Функция корректировки смещения движения курсора
        Private Sub CorrectDelta(ByVal pbFixedCorner As PictureBox)
            Dim RotMatrix As Drawing2D.Matrix, CentPoint As Point, ArrPoint(0) As Point
            On Error GoTo ErrHandl
            RotMatrix = New Drawing2D.Matrix
            ' The handle has not moved since MouseDown, so its centre is the point that must be
            ' kept.
            CentPoint = New Point(pbFixedCorner.Left + pbFixedCorner.Width / 2, pbFixedCorner.Top + pbFixedCorner.Height / 2)
            ArrPoint(0) = New Point(0)

            If pbFixedCorner.Name Is "pbCornerT" Then
                ArrPoint(0).X = Me.Left + Me.Width / 2
                ArrPoint(0).Y = Me.Top - pbFixedCorner.Height / 2
            ElseIf pbFixedCorner.Name Is "pbCornerB" Then
                ArrPoint(0).X = Me.Left + Me.Width / 2
                ArrPoint(0).Y = Me.Top + Me.Height + pbFixedCorner.Height / 2
            ElseIf pbFixedCorner.Name Is "pbCornerL" Then
                ArrPoint(0).X = Me.Left - pbFixedCorner.Width / 2
                ArrPoint(0).Y = Me.Top + Me.Height / 2
            ElseIf pbFixedCorner.Name Is "pbCornerR" Then
                ArrPoint(0).X = Me.Left + Me.Width + pbFixedCorner.Width / 2
                ArrPoint(0).Y = Me.Top + Me.Height / 2
            ElseIf pbFixedCorner.Name Is "pbCornerBR" Then
                ArrPoint(0).X = Me.Left + Me.Width + pbFixedCorner.Width / 2
                ArrPoint(0).Y = Me.Top + Me.Height + pbFixedCorner.Height / 2
            ElseIf pbFixedCorner.Name Is "pbCornerBL" Then
                ArrPoint(0).X = Me.Left - pbFixedCorner.Width / 2
                ArrPoint(0).Y = Me.Top + Me.Height + pbFixedCorner.Height / 2
            ElseIf pbFixedCorner.Name Is "pbCornerTR" Then
                ArrPoint(0).X = Me.Left + Me.Width + pbFixedCorner.Width / 2
                ArrPoint(0).Y = Me.Top - pbFixedCorner.Height / 2
            ElseIf pbFixedCorner.Name Is "pbCornerTL" Then
                ArrPoint(0).X = Me.Left - pbFixedCorner.Width / 2
                ArrPoint(0).Y = Me.Top - pbFixedCorner.Height / 2
            End If

            ' The rotation is positive here, the opposite of CalcDelta, because it maps text
            ' coordinates onto the screen.
            RotMatrix.RotateAt(TextDataSet.RotateAngle, New PointF(Me.Left + Me.Width / 2, Me.Top + Me.Height / 2))
            RotMatrix.TransformPoints(ArrPoint)
            ArrPoint(0).X = CentPoint.X - ArrPoint(0).X
            ArrPoint(0).Y = CentPoint.Y - ArrPoint(0).Y
            Me.Left += ArrPoint(0).X
            Me.Top += ArrPoint(0).Y
            RotMatrix.Dispose()
            Exit Sub
ErrHandl:
        End Sub

        ''' <summary>
        ''' Builds cursors from two cursor resources. The rotate arrow is drawn into a 22x26 bitmap,
        ''' a copy is kept in RotArrow as the source for later rotations, and four corner variants
        ''' are made at 45, 135, 225 and 315 degrees. The resize arrow is drawn into a 32x32 bitmap
        ''' and used for NS, turned 90 degrees for WE and 45 or 135 degrees for the diagonals.
        ''' </summary>
        Private Sub InitRotateCursors()
            Dim _img As Bitmap, gr As Graphics, rotCursor As Cursor
            On Error GoTo ErrHandl
            rotCursor = New Cursor(New IO.MemoryStream(My.Resources._rotate_l))
            _img = New Bitmap(22, 26, Drawing.Imaging.PixelFormat.Format32bppPArgb)
            gr = Graphics.FromImage(_img)
            GraphicsSettings(gr)
            rotCursor.DrawStretched(gr, New Rectangle(0, 0, _img.Width, _img.Height))
            gr.Dispose() : gr = Nothing
            RotArrow = _img.Clone
            ' Old cursors are disposed before being replaced, so repeated calls do not keep their
            ' handles alive.
            If RotArCursTR IsNot Nothing Then RotArCursTR.Dispose() : RotArCursTR = Nothing
            If RotArCursBR IsNot Nothing Then RotArCursBR.Dispose() : RotArCursBR = Nothing
            If RotArCursBL IsNot Nothing Then RotArCursBL.Dispose() : RotArCursBL = Nothing
            If RotArCursTL IsNot Nothing Then RotArCursTL.Dispose() : RotArCursTL = Nothing
            RotArCursTR = CursorFromBitmap(GetRotatedImage(_img, 45))
            RotArCursBR = CursorFromBitmap(GetRotatedImage(_img, 135))
            RotArCursBL = CursorFromBitmap(GetRotatedImage(_img, 225))
            RotArCursTL = CursorFromBitmap(GetRotatedImage(_img, 315))
            _img.Dispose() : _img = Nothing
            rotCursor.Dispose() : rotCursor = Nothing

            GC.Collect()
            rotCursor = New Cursor(New IO.MemoryStream(My.Resources._ns_l))
            _img = New Bitmap(32, 32, Drawing.Imaging.PixelFormat.Format32bppPArgb)
            gr = Graphics.FromImage(_img)
            rotCursor.DrawStretched(gr, New Rectangle(0, 0, _img.Width, _img.Height))

            gr.Dispose() : gr = Nothing
            CursorNS = New Cursor(_img.GetHicon)
            CursorWE = CursorFromBitmap(GetRotatedImage(_img, 90))
            CursorNESW = CursorFromBitmap(GetRotatedImage(_img, 45))
            CursorNWSE = CursorFromBitmap(GetRotatedImage(_img, 135))
            _img.Dispose() : _img = Nothing
            rotCursor.Dispose() : rotCursor = Nothing
            GC.Collect()
ErrHandl:
        End Sub

        ''' <summary>
        ''' Does the same as InitRotateCursors, but every angle is offset by the current
        ''' RotateAngle, so the cursors line up with the rotated frame. At 30 degrees, for example,
        ''' the top-right arrow is turned 75 degrees and the NS resize cursor 30 degrees.
        ''' </summary>
        Private Sub UpdateRotateCursors()
            Dim _img As Bitmap, rotCursor As Cursor, gr As Graphics
            On Error GoTo ErrHandl
            ' Nothing is rebuilt before InitRotateCursors has set RotArrow.
            If RotArrow Is Nothing Then Exit Sub

            If RotArCursTR IsNot Nothing Then RotArCursTR.Dispose() : RotArCursTR = Nothing
            If RotArCursBR IsNot Nothing Then RotArCursBR.Dispose() : RotArCursBR = Nothing
            If RotArCursBL IsNot Nothing Then RotArCursBL.Dispose() : RotArCursBL = Nothing
            If RotArCursTL IsNot Nothing Then RotArCursTL.Dispose() : RotArCursTL = Nothing

            RotArCursTR = CursorFromBitmap(GetRotatedImage(RotArrow, TextDataSet.RotateAngle + 45))
            RotArCursBR = CursorFromBitmap(GetRotatedImage(RotArrow, TextDataSet.RotateAngle + 45 + 90))
            RotArCursBL = CursorFromBitmap(GetRotatedImage(RotArrow, TextDataSet.RotateAngle + 45 + 180))
            RotArCursTL = CursorFromBitmap(GetRotatedImage(RotArrow, TextDataSet.RotateAngle + 45 + 270))

            rotCursor = New Cursor(New IO.MemoryStream(My.Resources._ns_l))
            _img = New Bitmap(32, 32, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
            gr = Graphics.FromImage(_img)
            GraphicsSettings(gr)
            rotCursor.DrawStretched(gr, New Rectangle(0, 0, _img.Width, _img.Height))

            gr.Dispose() : gr = Nothing
            CursorNS = CursorFromBitmap(GetRotatedImage(_img, TextDataSet.RotateAngle))
            CursorWE = CursorFromBitmap(GetRotatedImage(_img, TextDataSet.RotateAngle + 90))
            CursorNESW = CursorFromBitmap(GetRotatedImage(_img, TextDataSet.RotateAngle + 45))
            CursorNWSE = CursorFromBitmap(GetRotatedImage(_img, TextDataSet.RotateAngle + 45 + 90))

            _img.Dispose() : _img = Nothing
            rotCursor.Dispose() : rotCursor = Nothing

            GC.Collect()
ErrHandl:
        End Sub

        ''' <summary>
        ''' Adding 360 before the modulo folds small negative angles into range: -30 gives 330 and
        ''' 400 gives 40. The cursors, handles and the redraw then follow in that order.
        ''' </summary>
        Public Sub RotateText(ByVal _Angle As Integer)
            TextDataSet.RotateAngle = Math.Abs((_Angle + 360)) Mod 360
            UpdateRotateCursors()
            LocateCorners()
            RaiseEvent Redraw()
        End Sub

        ''' <summary>
        ''' Checks the corners in the order BR, BL, TR, TL. The first hit stores its rotate cursor
        ''' in _cur and returns True. Without RotArrow, no rotate cursors exist yet and the result
        ''' is False.
        ''' </summary>
        Private Function isInRotateZone(ByVal _x As Integer, ByVal _y As Integer, ByRef _cur As Cursor) As Boolean
            On Error GoTo ErrHandl
            InRotateZone = False
            If RotArrow Is Nothing Then Exit Function

            If isInRotateZoneCorner(_x, _y, Me.pbCornerBR, _cur, RotArCursBR) Then Return True

            If isInRotateZoneCorner(_x, _y, Me.pbCornerBL, _cur, RotArCursBL) Then Return True

            If isInRotateZoneCorner(_x, _y, Me.pbCornerTR, _cur, RotArCursTR) Then Return True

            If isInRotateZoneCorner(_x, _y, Me.pbCornerTL, _cur, RotArCursTL) Then Return True
            Exit Function
ErrHandl:
        End Function

        ''' <summary>
        ''' The zone is the handle's rectangle grown by twice CornWidth on every side. With a
        ''' CornWidth of 4 and an 8-pixel handle at Left 100, any x from 92 to 116 counts.
        ''' </summary>
        Private Function isInRotateZoneCorner(ByVal _x As Integer, ByVal _y As Integer, ByVal pbCorn As PictureBox, ByRef _cur As Cursor, ByVal ResCur As Cursor) As Boolean
            Dim BColOfs As Integer
            BColOfs = CornWidth * 2
            On Error GoTo ErrHandl
            If pbCorn.Left - BColOfs <= _x And _x <= pbCorn.Left + pbCorn.Width + BColOfs And _
            (pbCorn.Top - BColOfs <= _y And _y <= pbCorn.Top + pbCorn.Height + BColOfs) Then
                _cur = ResCur
                InRotateZone = True
                Return True
            End If
ErrHandl:
        End Function

        ''' <summary>
        ''' Gives the angle at pA between the rays to pB and pC, in the range 0 up to but not
        ''' including 360.
        ''' </summary>
        Private Function GetAngleManualRotate(ByVal pA As Point, ByVal pB As Point, ByVal pC As Point) As Single
            GetAngleManualRotate = AngleBetweenTwoVectors(New PointF(pB.X - pA.X, pB.Y - pA.Y), _
                                                  New PointF(pC.X - pA.X, pC.Y - pA.Y)) Mod 360
        End Function

        ''' <summary>
        ''' Acos of the normalized dot product only gives 0 to 180 degrees. The v2.X &lt; v1.X test
        ''' maps one side to 360 minus that value, so v1=(1,0) and v2=(0,1) give 270. A zero-length
        ''' vector returns 0 and avoids dividing by zero. Parallel vectors such as (2,0) and (1,0)
        ''' give 360, which the caller's Mod turns into 0.
        ''' </summary>
        Private Function AngleBetweenTwoVectors(ByVal v1 As PointF, ByVal v2 As PointF) As Single
            Dim targetCos As Single, targetAngle As Single
            targetCos = Math.Sqrt(v1.X * v1.X + v1.Y * v1.Y) * Math.Sqrt(v2.X * v2.X + v2.Y * v2.Y)
            If (targetCos = 0) Then Return 0.0F
            targetCos = (v1.X * v2.X + v1.Y * v2.Y) / targetCos
            targetAngle = CSng(Math.Acos(targetCos) * 180.0 / Math.PI)
            If (v2.X < v1.X) Then targetAngle = 360 - targetAngle
            Return targetAngle
        End Function

        ''' <summary>
        ''' For a rotated text, Bounds becomes the axis-aligned box around the rectangle rotated
        ''' about its centre, and is then centred on the control. For example, 100x50 at 90 degrees
        ''' gives 50x100. Without rotation, Bounds equals the control's rectangle.
        ''' </summary>
        Private Sub UpdateBounds()
            Dim RotMatrix As Drawing2D.Matrix, myPath As GraphicsPath, MyRec As Rectangle
            If TextDataSet.RotateAngle <> 0 Then
                RotMatrix = New Drawing2D.Matrix
                RotMatrix.RotateAt(TextDataSet.RotateAngle, New PointF(Me.Left + Me.Width / 2, Me.Top + Me.Height / 2))

                myPath = New GraphicsPath
                MyRec = New Rectangle(Me.Left, Me.Top, Me.Width, Me.Height)
                myPath.AddRectangle(MyRec)

                myPath.Transform(RotMatrix)
                Me.Bounds = myPath.GetBounds
                myPath.Dispose() : myPath = Nothing
                Me.Bounds.X = Me.Left + Me.Width / 2 - Me.Bounds.Width / 2
                Me.Bounds.Y = Me.Top + Me.Height / 2 - Me.Bounds.Height / 2
                RotMatrix.Dispose() : RotMatrix = Nothing
            Else
                Me.Bounds.X = Me.Left
                Me.Bounds.Y = Me.Top
                Me.Bounds.Width = Me.Width
                Me.Bounds.Height = Me.Height
            End If
        End Sub

        'База для хранения параметров создаваемых картинок с текстом
        Private Sub InitDatSet()
            ' The order of the 22 column names sets the Record indices used by SaveTxtSettings and
            ' ReadTxtSettings, so the three must change together.
            DatSet = New DataSet
            ReDim tableColumns(21)
            tableColumns(0) = "Top"
            tableColumns(1) = "Left"
            tableColumns(2) = "Width"
            tableColumns(3) = "Height"

            tableColumns(4) = "ShadowDelta"
            tableColumns(5) = "ShadowIntensity"
            tableColumns(6) = "OutlineWidth"
            tableColumns(7) = "ContourLineWidth"
            tableColumns(8) = "ContourLineColor"
            tableColumns(9) = "ShadowType"
            tableColumns(10) = "isEmboss"
            tableColumns(11) = "StringAlign"
            tableColumns(12) = "FontStyles"
            tableColumns(13) = "FontUnit"
            tableColumns(14) = "FontSize"
            tableColumns(15) = "FontName"
            tableColumns(16) = "FontHeight"
            tableColumns(17) = "FontColor"
            tableColumns(18) = "BackColor"
            tableColumns(19) = "RotateAngle"
            tableColumns(20) = "RTL"
            tableColumns(21) = "TextString"

            tableRecPath = GetSaveAppDir() & "\TxtImgData.xml"
        End Sub
        Private Sub DeleteDatSet()
            If DatSet IsNot Nothing Then DatSet.Dispose()
        End Sub
        Public Sub CreateNewXMLTable(ByVal _tableName As String)
            ' The new table exists only in memory until a later save or delete writes the XML
            ' file.
            CreateTableDB(DatSet, _tableName, tableColumns)
        End Sub
        Public Sub DeleteXMLTable(ByVal _tableName As String)
            ' The whole DataSet is written straight after removing the table, so the file matches
            ' memory.
            RemoveTableDB(DatSet, _tableName)
            WriteXMLFile(DatSet, tableRecPath)
        End Sub
        ''' <summary>
        ''' Clearing the rows first keeps exactly one record per table. Colors are stored as ARGB
        ''' integers, and the whole DataSet is written to the XML file on every save.
        ''' </summary>
        Public Sub SaveTxtSettings(ByVal _tableName As String)
            ReDim Record(tableColumns.Length - 1)
            Record(0) = Me.Top
            Record(1) = Me.Left
            Record(2) = Me.Width
            Record(3) = Me.Height
            Record(4) = Me.ShadowDelta
            Record(5) = Me.ShadowIntensity
            Record(6) = Me.OutlineWidth
            Record(7) = Me.ContourLineWidth
            Record(8) = Me.ContourLineColor.ToArgb
            Record(9) = TextDataSet.ShadowType
            Record(10) = Me.isEmboss
            Record(11) = Me.StringAlign
            Record(12) = TextDataSet.FontStyles
            Record(13) = TextDataSet.FontUnit
            Record(14) = TextDataSet.FontSize
            Record(15) = TextDataSet.FontName
            Record(16) = TextDataSet.FontHeight
            Record(17) = TextDataSet.FontColor.ToArgb
            Record(18) = TextDataSet.BackColor.ToArgb
            Record(19) = TextDataSet.RotateAngle
            Record(20) = TextDataSet.RTL
            Record(21) = TextDataSet.TextString
            DatSet.Tables(_tableName).Rows.Clear()
            WriteRecordDB(DatSet, _tableName, Record)
            WriteXMLFile(DatSet, tableRecPath)
        End Sub
        Public Function ReadLastImageTxtSettings() As Boolean
            Return ReadTxtSettings(LT_tableName)
        End Function
        ''' <summary>
        ''' Replaces the in-memory DataSet with a fresh copy loaded from the file. If the file or
        ''' record cannot be read, the function ends without a Return and gives False. Only indices
        ''' 0 to 11 and 19 are applied to the control, while the font, colour and text entries stay
        ''' in Record.
        ''' </summary>
        Public Function ReadTxtSettings(ByVal _tableName As String) As Boolean
            If DatSet IsNot Nothing Then DatSet.Dispose()
            DatSet = New DataSet
            If ReadXMLFile(DatSet, tableRecPath) Then
                ReDim Record(tableColumns.Length - 1)
                If ReadRecordDB(DatSet, _tableName, tableColumns, Record) Then
                    Me.Top = Record(0)
                    Me.Left = Record(1)
                    Me.Width = Record(2)
                    Me.Height = Record(3)
                    Me.ShadowDelta = Record(4)
                    Me.ShadowIntensity = Record(5)
                    Me.OutlineWidth = Record(6)
                    Me.ContourLineWidth = Record(7)
                    ' The colour is rebuilt from the ARGB integer that SaveTxtSettings stored.
                    Me.ContourLineColor = Color.FromArgb(Record(8))
                    TextDataSet.ShadowType = Record(9)
                    Me.isEmboss = Record(10)
                    Me.StringAlign = Record(11)
                    TextDataSet.RotateAngle = Record(19)
                    Return True
                End If
            End If
        End Function
        ''' <summary>
        ''' Returns Nothing, not an empty array, when no DataSet is loaded or it has no tables, so
        ''' callers must check for that.
        ''' </summary>
        Public Function GetTablesList() As String()
            Dim Loop1 As Integer
            Dim Tables() As String = Nothing
            If DatSet IsNot Nothing Then
                If DatSet.Tables.Count > 0 Then
                    ReDim Tables(DatSet.Tables.Count - 1)
                    For Loop1 = 0 To Tables.Length - 1
                        Tables(Loop1) = DatSet.Tables(Loop1).TableName
                    Next
                End If
            End If
            Return Tables
        End Function

        ''' <summary>
        ''' Signature of the Redraw event, which is raised after every resize, mouse-up and
        ''' rotation.
        ''' </summary>
        Public Delegate Sub RedrawEventHandler()

    End Class

    Partial Public Class Rotation
        Private cur_Ang As Double
        Public mAngle As Integer = 0

        ''' <summary>
        ''' BackColor is set before the image is stored. SetRotateImage keeps a clone, so the caller
        ''' still owns _RotImg.
        ''' </summary>
        Public Sub New(ByVal _RotImg As Bitmap, ByVal _BackColor As Color)
            BackColor = _BackColor
            SetRotateImage(_RotImg)
        End Sub
        ''' <summary>
        ''' Resets the angle and releases the stored image, so the object can take a new image
        ''' through SetRotateImage.
        ''' </summary>
        Public Sub Dispose()
            mAngle = 0
            If RotImage IsNot Nothing Then RotImage.Dispose() : RotImage = Nothing
            GC.Collect()
        End Sub
        ''' <summary>
        ''' Disposes any earlier image before storing a clone of the new one, then marks the object
        ''' active.
        ''' </summary>
        Public Sub SetRotateImage(ByVal _RotImg As Bitmap)
            If RotImage IsNot Nothing Then RotImage.Dispose() : RotImage = Nothing
            RotImage = _RotImg.Clone
            isActive = True
        End Sub
        ''' <summary>
        ''' Only stores the angle; nothing is redrawn here.
        ''' </summary>
        Public Sub SetRotateAngle(ByVal _Angle As Integer)
            mAngle = _Angle
        End Sub
    End Class
End Module
