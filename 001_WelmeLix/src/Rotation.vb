' Lets the user rotate a picture by dragging around the centre of its control, and previews it
' with template outlines laid over it. Mouse events turn pointer positions into angles measured
' clockwise from straight up via CalcAngle. The change between moves is added to mAngle through
' Rotate, which raises ChangedAngle. Draw paints a cached copy of the control's image rotated by
' mAngle, and Flip flips that copy. RotateApply later replays the flips and the angle onto a full
' bitmap. The isActive flag gates all three mouse handlers.
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Module ImageClasses
    Partial Public Class Rotation
        ''' <summary>
        ''' Preview copy cloned from the control's image on the first Draw; Flip changes it in
        ''' place.
        ''' </summary>
        Private RotImage As Bitmap
        Private BackColor As Color
        Private isActive As Boolean
        Private ifFlipX As Boolean
        Private ifFlipY As Boolean
        ''' <summary>
        ''' Pointer angle at the last MouseDown or MouseMove, used to get the change per move.
        ''' </summary>
        Private prev_Ang As Double
        Private RotateCursor As Cursor
        Private GrabCursor As Cursor

        Private TemplatesArray As ArrayList
        Private isDrawTemplates As Boolean

        Public Sub Draw(ByRef g As Graphics, ByVal sender As Object)
            ' Any error jumps to the end, so a failed paint leaves the method silently.
            On Error GoTo L0

            If RotImage Is Nothing Then
                RotImage = sender.Image.Clone()
            End If

            Dim imageWidth As Integer = RotImage.Width
            Dim imageHeight As Integer = RotImage.Height
            ' Centres the image in the control; the rotation pivot is the image's centre, so it
            ' turns in place.
            Dim locationX As Integer = (sender.Width - imageWidth) / 2
            Dim locationY As Integer = (sender.Height - imageHeight) / 2

            Dim Matrix As New Matrix
            Matrix.RotateAt(mAngle, New PointF(CSng(locationX + imageWidth / 2), CSng(locationY + imageHeight / 2)))
            g.Transform = Matrix
            ImageFunctions.GraphicsSettings(g)
            g.Clear(BackColor)
            g.DrawImage(RotImage, locationX, locationY, imageWidth, imageHeight)

            '============================DRAW TEMPLATES, IF EXISTS============================
            Dim Template As TemplateProperty
            If isDrawTemplates Then
                g.ResetTransform()

                Dim TemplateRegPath As GraphicsPath
                Dim TemplateRegPath0 As New GraphicsPath
                Dim TemplateRect As New Rectangle(0, 0, RotImage.Width, RotImage.Height)
                TemplateRegPath0.AddRectangle(TemplateRect)
                TemplateRegPath0.Transform(Matrix)

                Dim TemplateRegPen As New Pen(Color.WhiteSmoke, 2)
                TemplateRegPen.DashStyle = DashStyle.Dash
                TemplateRegPen.DashCap = System.Drawing.Drawing2D.DashCap.Round
                Dim i As Integer

                ' Entry 0 is only a reference size. Scaling uses the bounds of the rotated image
                ' rectangle, e.g. a 400×300 image against a 800×600 reference gives 0.5 at 0°, and
                ' at 90° the bounds become 300×400, giving 0.375 and 0.667.
                Template = CType(TemplatesArray.Item(0), TemplateProperty)
                Dim scaleX As Single = TemplateRegPath0.GetBounds().Width / Template.Width
                Dim scaleY As Single = TemplateRegPath0.GetBounds().Height / Template.Height

                For i = 1 To TemplatesArray.Count - 1
                    Template = CType(TemplatesArray.Item(i), TemplateProperty)
                    ' Positions are scaled and then centred on the control the same way as the
                    ' rotated image bounds.
                    TemplateRect.X = scaleX * Template.X + (sender.Width - TemplateRegPath0.GetBounds().Width) / 2
                    TemplateRect.Y = scaleY * Template.Y + (sender.Height - TemplateRegPath0.GetBounds().Height) / 2
                    TemplateRect.Width = scaleX * Template.Width
                    TemplateRect.Height = scaleY * Template.Height

                    Dim curMat As New Matrix
                    ' Each template turns about its own centre, and the transform is reset after
                    ' each one so the next starts unrotated.
                    If Template.RotateAngle <> 0.0 Then
                        curMat.RotateAt(Template.RotateAngle, New PointF(CSng(TemplateRect.X + TemplateRect.Width / 2), CSng(TemplateRect.Y + TemplateRect.Height / 2)))
                        g.Transform = curMat
                    End If

                    TemplateRegPath = New GraphicsPath
                    ImageFunctions.CreateShapePath(TemplateRegPath, Template.ShapeType, TemplateRect.X, TemplateRect.Y, TemplateRect.Width, TemplateRect.Height)
                    ' Drawing solid black first and then the dashed WhiteSmoke pen gives a
                    ' two-tone dashed outline.
                    g.DrawPath(Pens.Black, TemplateRegPath)
                    g.DrawPath(TemplateRegPen, TemplateRegPath)

                    g.ResetTransform()
                    curMat.Dispose()
                    curMat = Nothing
                    TemplateRegPath.Dispose()
                    TemplateRegPath = Nothing
                Next

                g.ResetTransform()
                TemplateRegPath0.Dispose()
                TemplateRegPath0 = Nothing
                TemplateRegPen.Dispose()
                TemplateRegPen = Nothing
            End If

            Matrix.Dispose()
            Matrix = Nothing
            GC.Collect()

L0:
        End Sub

        Public Sub AddTemplates(ByVal _Templates As ArrayList)
            TemplatesArray = _Templates
            ' Outlines are drawn only when entries follow the reference entry 0.
            isDrawTemplates = TemplatesArray.Count > 1
        End Sub

        Public Sub RemoveTemplates()
            ' The array is kept, so a later AddTemplates call replaces it.
            isDrawTemplates = False
        End Sub

#Region "SetActivate Rotation"
        Public Sub SetActive()
            isActive = True
        End Sub

        Public Sub SetNonactive(ByRef _cur As Cursor)
            _cur = Cursors.Default
            isActive = False
        End Sub
#End Region

        Public Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByRef _cur As Cursor)
            If Not isActive Then Exit Sub

            _cur = New Cursor(Me.GetType, "grabbing.cur")
            ' Records the start angle so the first move rotates by the drag distance only.
            prev_Ang = CalcAngle(sender, e)
        End Sub

        Public Sub MouseUp(ByRef _cur As Cursor)
            If Not isActive Then Exit Sub
            _cur = New Cursor(Me.GetType, "grab.cur")
        End Sub

        Public Sub MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByRef _cur As Cursor)
            If Not isActive Then Exit Sub

            Dim cur_Ang As Double = CalcAngle(sender, e)
            Dim diffAngle As Double = cur_Ang - prev_Ang
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If RotateCursor Is Nothing Then
                    ' The rotate cursor is built from a resource stream once and cached for later
                    ' moves.
                    Dim strm As New MemoryStream(My.Resources.ROTATE)
                    RotateCursor = New Cursor(strm)
                End If
                _cur = RotateCursor
                ' The change is rounded to whole degrees. prev_Ang is updated after each move, so
                ' rotation accumulates step by step.
                Rotate(mAngle + Math.Round(diffAngle))
                prev_Ang = cur_Ang
            Else
                If GrabCursor Is Nothing Then GrabCursor = New Cursor(Me.GetType, "grab.cur")
                _cur = GrabCursor
            End If
        End Sub

        Private Function GetAngleManualRotate(ByVal pA As Point, ByVal pB As Point, ByVal pC As Point) As Single
            Dim result As Single

            ' Returns the angle at pA from the direction of pB to the direction of pC. Mod 360
            ' turns a result of exactly 360 into 0.
            result = AngleBetweenTwoVectors( _
            New PointF(pB.X - pA.X, pB.Y - pA.Y), _
            New PointF(pC.X - pA.X, pC.Y - pA.Y)) _
            Mod 360
            Return result
        End Function

        Private Function AngleBetweenTwoVectors(ByVal v1 As PointF, ByVal v2 As PointF) As Single
            Dim v3 As Single
            Dim v4 As Single
            Dim v5 As Single
            Dim v6 As Single

            v3 = v1.X * v1.X + v1.Y * v1.Y
            v4 = v2.X * v2.X + v2.Y * v2.Y
            v5 = CSng(Math.Sqrt(v3) * Math.Sqrt(v4))

            Dim result As Single

            ' If either vector has zero length, no angle is defined and 0 is returned.
            If v5 = 0 Then
                result = 0
            Else
                ' Uses the dot product over the length product and Acos in degrees, e.g. (1,0) and
                ' (0,1) give 90°. Because 0 < 1 on X, that becomes 360 − 90 = 270.
                v6 = (v1.X * v2.X + v1.Y * v2.Y) / v5
                result = CSng(Math.Acos(v6) * 180.0 / Math.PI)
                If v2.X < v1.X Then result = 360 - result
            End If

            Return result
        End Function

        Private Function CalcAngle(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) As Single
            Dim Angle As Single
            Dim Cords As PointF = New PointF
            ' Returns degrees clockwise from straight up around the control's centre, with screen
            ' Y growing downward; 4*Atan(1)/180 is π/180. For centre (100,100): (150,50) gives 45,
            ' (150,150) gives 45+90 = 135, and (50,100) gives 0+270 = 270.
            Cords.X = sender.Width / 2
            Cords.Y = sender.Height / 2
            If e.X <> Cords.X Then
                If e.X > Cords.X And e.Y < Cords.Y Then Angle = CSng(Math.Atan((e.X - Cords.X) / (Cords.Y - e.Y)) / (4 * Math.Atan(1) / 180))
                If e.X > Cords.X And e.Y >= Cords.Y Then Angle = CSng(Math.Atan((e.Y - Cords.Y) / (e.X - Cords.X)) / (4 * Math.Atan(1) / 180) + 90)
                If e.X < Cords.X And e.Y > Cords.Y Then Angle = CSng(Math.Atan((Cords.X - e.X) / (e.Y - Cords.Y)) / (4 * Math.Atan(1) / 180) + 180)
                If e.X < Cords.X And e.Y <= Cords.Y Then Angle = CSng(Math.Atan((Cords.Y - e.Y) / (Cords.X - e.X)) / (4 * Math.Atan(1) / 180) + 270)
            Else
                ' On the vertical line, points above the centre are 0 and points on or below it
                ' are 180.
                If e.Y < Cords.Y Then
                    Angle = 0
                Else
                    Angle = 180
                End If
            End If
            Return Angle
        End Function

        Public Event ChangedAngle As ChangedAngleEventHandler

        Private Sub Rotate(ByVal _Angle As Integer)
            ' Wraps the angle into 0–359. A drag across the top, from 359 to 1, gives a diff of
            ' −358: 30 − 358 = −328, then −328 + 360 = 32, the same as +2.
            _Angle = Math.Abs(_Angle + 360) Mod 360
            mAngle = _Angle
            RaiseEvent ChangedAngle(mAngle)
        End Sub

        Public Sub Flip(ByVal _FlipX As Boolean, ByVal _FlipY As Boolean)
            ' The flags record the net flip state for RotateApply, and the cached preview is
            ' flipped at once. RotImage exists only after Draw has run.
            If _FlipX Then ifFlipX = Not ifFlipX
            If _FlipY Then ifFlipY = Not ifFlipY
            If _FlipX Then RotImage.RotateFlip(RotateFlipType.RotateNoneFlipX)
            If _FlipY Then RotImage.RotateFlip(RotateFlipType.RotateNoneFlipY)
        End Sub

        Public Sub RotateApply(ByRef _PictureBitMap As Bitmap)
            If _PictureBitMap Is Nothing Then Exit Sub
            ' Flips are applied before the rotation by mAngle, the same order as the preview.
            If ifFlipX Then _PictureBitMap.RotateFlip(RotateFlipType.RotateNoneFlipX)
            If ifFlipY Then _PictureBitMap.RotateFlip(RotateFlipType.RotateNoneFlipY)
            ImageFunctions.RotateImage(_PictureBitMap, mAngle)
        End Sub

        Public Delegate Sub ChangedAngleEventHandler(ByVal RotAngle As Integer)
    End Class
End Module
