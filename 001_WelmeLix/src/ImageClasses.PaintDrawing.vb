' Implements the Paint drawing layer: pencil, square brush, spray stamp, eraser and fill strokes,
' each painted both onto the visible control and into mask bitmaps scaled by WCoef and HCoef.
' MouseDown seeds the shared prv_X/prv_Y and cur_X/cur_Y coordinates, snapshots the scaled masks
' into the Prev* copies and calls PaintCurrent. The stroke routines read those coordinates and the
' shared pens. Strokes drawn through CreateGraphics are temporary, because every Invalidate
' triggers Paint, which repaints from RepaintMask. Spray strokes collect in SclSprayMaskBMP and
' reach SclMaskBMP only when UpdateSclBrush merges them.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Module ImageClasses


#Region "Темный проект"
    Partial Public Class Paint
#Region "Базовые функции"

#Region "Основные параметры"
        'Прорисовка произошла по движению мыши

#End Region

#Region "Общие параметры по использованию инструмента и его событиям"
#End Region

#Region "Параметры Кисти"
        'Битмапы для разных действий
        'Стирали ли точнее когда то до этого, чтобы знать прорисовывать ли

#End Region


#Region "Параметры Ластика"

        'Рисунок из которого стираем
        'Отмасштабированный доступный для сохранения результат стирания
        'отмасштабированная маска стираемого рисунка
#End Region

#Region "Параметры Спрея"
        'Штампик Спрея
#End Region


        'Докуда и откуда у нас может рисоваться

#Region "Процедуры Рисования"
        'Функция получения угла записи
        Private Function CalculateDirectionAngle() As Single
            ' The static previous point starts at the cursor position of the first call and then
            ' persists across calls, so the angle always refers to the last point where it was
            ' recomputed.
            Static mPrevX As Integer = cur_X
            Static mPrevY As Integer = cur_Y
            Static mDirectionAngle As Single
            'пока наводка на тот же пиксел возвращаем угол предыдущего направления
            'иначе пересчет (!но при каждом 5 изменении координаты)
            If Math.Abs(mPrevX - cur_X) > 5 OrElse Math.Abs(mPrevY - cur_Y) > 5 Then
                'tg(a)=(sub_y/sub_x)
                mDirectionAngle = Math.Atan((cur_Y - mPrevY) / (cur_X - mPrevX)) * (180 / Math.PI)
                mPrevX = cur_X
                mPrevY = cur_Y
            End If
            ' When neither axis has moved more than 5 pixels, the previous angle is returned
            ' unchanged, and it is 0 before the first recomputation.
            Return mDirectionAngle
        End Function

        'Функция расчта текущиих параметров ширины линии
        Private Sub SetAllPensAcc2mPen()
            ' The scaled mask pen is the screen pen multiplied by WCoef, so width 10 with WCoef
            ' 0.5 gives 5. The eraser pens copy these two widths.
            mSclPen.Width = mPen.Width * WCoef
            mErsBMPPen.Width = mPen.Width
            mSclErsBMPPen.Width = mSclPen.Width
            'Увеличиваем ширину сжатых штрихов ластика, чтобы гарантировать нормальное стирание сжатого изb (без острых краев)
            If DrawMode = DrawingMode.Deleting Then
                ' Only the scaled pen is widened: in the example, 5 becomes 5.125, while the
                ' eraser pens keep 10 and 5.
                mSclPen.Width *= 1.025
            End If
        End Sub


        Private Sub IfNeedSetmPaintPictureImageBySavedBitmap()
            ' Shift held without the left button marks preview mode, in which PencilDrawDelete
            ' draws directly into mPaintPicture.Image. Restoring a clone of the saved bitmap here
            ' clears that preview, and the clone keeps _savedBitmap itself from being drawn on.
            If Control.ModifierKeys = Keys.Shift AndAlso Not Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
                If Not _savedBitmap Is Nothing Then
                    mPaintPicture.Image = DirectCast(_savedBitmap.Clone, Image)
                End If
            End If

        End Sub

        'Прорисовка Штриха карандашом
        Private Sub PencilDrawDelete()
            Dim g_Pn As Graphics
            Dim g_SclPn As Graphics
            Dim g_SclEr As Graphics
            'кисти
            Dim drwBrush As Brush
            Dim ersSclBrush As Brush
            'перья
            Dim ErsSclPen As Pen
            ' The same solid brush is passed twice to DoDrawFunction, as the screen brush and as
            ' the scaled brush. The erase-mask brush is opaque black, and the erase-mask pen is
            ' white and 2.5% wider than the scaled pen.
            drwBrush = New SolidBrush(mPen.Color)
            ersSclBrush = New SolidBrush(Color.FromArgb(255, 0, 0, 0))
            DoSetPen(ErsSclPen, Color.FromArgb(255, 255, 255, 255), mSclPen.Width * 1.025)
            If DrawMode = DrawingMode.Deleting Then
                ' A missing MaskBMP (for example after DeleteAll) is recreated through Reduce from
                ' SclMaskBMP at the control's size before drawing into it.
                If MaskBMP Is Nothing Then
                    Reduce(MaskBMP, SclMaskBMP, mPaintPicture.Width, mPaintPicture.Height)
                End If
                g_Pn = Graphics.FromImage(MaskBMP)
                GraphicsSettings(g_Pn)
                ' SourceCopy makes the pen's colour and alpha replace the mask pixels instead of
                ' blending with them, which a delete stroke needs so it can lower alpha.
                g_Pn.CompositingMode = CompositingMode.SourceCopy
                g_Pn.SmoothingMode = SmoothingMode.AntiAlias
                g_Pn.CompositingQuality = CompositingQuality.HighQuality
            Else
                ' In Shift preview, the line goes into the control's Image so it persists.
                ' Otherwise it goes to a transient CreateGraphics surface that the next Paint
                ' overwrites.
                If Control.ModifierKeys = Keys.Shift AndAlso Not Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
                    g_Pn = Graphics.FromImage(mPaintPicture.Image)
                Else
                    g_Pn = mPaintPicture.CreateGraphics
                End If
                GraphicsSettings(g_Pn)
            End If
            ' In Shift preview, no scaled graphics is created, so the preview line never reaches
            ' SclMaskBMP.
            If Control.ModifierKeys = Keys.Shift AndAlso Not Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
                g_SclPn = Nothing
            Else
                g_SclPn = Graphics.FromImage(SclMaskBMP)
                GraphicsSettings(g_SclPn)
                If DrawMode = DrawingMode.Deleting Then
                    g_SclPn.CompositingMode = CompositingMode.SourceCopy
                    g_SclPn.SmoothingMode = SmoothingMode.AntiAlias
                    g_SclPn.CompositingQuality = CompositingQuality.HighQuality
                End If
            End If

            ' The scaled erase mask is updated only once an erase has happened; otherwise a null
            ' graphics tells DoDrawFunction to skip it.
            If isWasErase Then
                g_SclEr = Graphics.FromImage(SclEraseMaskBMP)
                GraphicsSettings(g_SclEr)
            Else
                g_SclEr = Nothing
            End If

            DoDrawFunction(g_Pn, g_SclPn, g_SclEr, drwBrush, drwBrush, ersSclBrush, mPen, mSclPen, ErsSclPen)
            ' Every Graphics, brush and pen created above is released here because each mouse
            ' event creates a new set.
            g_Pn.Dispose()
            g_Pn = Nothing
            If Not g_SclPn Is Nothing Then
                g_SclPn.Dispose()
                g_SclPn = Nothing
            End If
            If Not g_SclEr Is Nothing Then
                g_SclEr.Dispose()
                g_SclEr = Nothing
            End If
            drwBrush.Dispose()
            drwBrush = Nothing
            ersSclBrush.Dispose()
            ersSclBrush = Nothing
            ErsSclPen.Dispose()
            ErsSclPen = Nothing
            System.GC.Collect()
        End Sub

        'Прорисовка разноцветья следа на пиксельном рисунке
        Private Sub DoDrawFunction(ByRef g_Pn As Graphics, ByRef g_SclPn As Graphics, ByRef g_SclEr As Graphics, ByVal drwBrush As Brush, ByVal drwSclBrush As Brush, ByVal ersSclBrush As Brush, ByVal drwPen As Pen, ByVal drwSclPen As Pen, ByVal ErsSclPen As Pen)
            ' A mouse move draws a segment from the previous point to the current one, while a
            ' press without movement draws a single dab centred on the current point.
            If isMouseMove Then
                If BrushForm = BrushStyle.Round Then
                    g_Pn.DrawLine(drwPen, prv_X, prv_Y, cur_X, cur_Y)
                    If Not (g_SclPn Is Nothing) Then
                        ' Screen coordinates are mapped into the scaled masks by multiplying x by
                        ' WCoef and y by HCoef; with WCoef 2, screen x 15 lands at mask x 30.
                        g_SclPn.DrawLine(drwSclPen, prv_X * WCoef, prv_Y * HCoef, cur_X * WCoef, cur_Y * HCoef)
                    End If
                    If Not (g_SclEr Is Nothing) Then
                        g_SclEr.DrawLine(ErsSclPen, prv_X * WCoef, prv_Y * HCoef, cur_X * WCoef, cur_Y * HCoef)
                    End If
                ElseIf BrushForm = BrushStyle.Square Then
                    'Стиль - квадраты
                    'Рисуем "неявно сглаженные отрезки" (т.е. рэйвом) квадратами
                    Dim x0, x1, y0, y1 As Integer, xi, yi As Integer
                    ' The square brush steps along the longer axis, one square per pixel, so the
                    ' stroke has no gaps. In this branch |dx| >= |dy| and dx is nonzero, so x1 - x0 is never zero.
                    If Math.Abs(cur_X - prv_X) >= Math.Abs(cur_Y - prv_Y) AndAlso cur_X <> prv_X Then
                        ' The endpoints are swapped so that x0 <= x1, which lets the For loop
                        ' count upward.
                        If prv_X < cur_X Then
                            x0 = prv_X
                            x1 = cur_X
                            y0 = prv_Y
                            y1 = cur_Y
                        Else
                            x0 = cur_X
                            x1 = prv_X
                            y0 = cur_Y
                            y1 = prv_Y
                        End If
                        For xi = x0 To x1
                            ' y is interpolated in Double and rounded to the nearest Integer (ties
                            ' to even) on assignment. From (0,0) to (4,2): xi 1 gives 0.5, rounded
                            ' to 0; xi 2 gives 1; xi 3 gives 1.5, rounded to 2.
                            yi = (xi - x0) * (y1 - y0) / (x1 - x0) + y0
                            DrawSqure(g_Pn, g_SclPn, g_SclEr, drwBrush, drwSclBrush, ersSclBrush, xi, yi)
                        Next
                    ElseIf Math.Abs(cur_X - prv_X) < Math.Abs(cur_Y - prv_Y) Then
                        If prv_Y < cur_Y Then
                            y0 = prv_Y
                            y1 = cur_Y
                            x0 = prv_X
                            x1 = cur_X
                        Else
                            y0 = cur_Y
                            y1 = prv_Y
                            x0 = cur_X
                            x1 = prv_X
                        End If
                        For yi = y0 To y1
                            ' y1 - y0 is nonzero here because |dy| > |dx| >= 0.
                            xi = (yi - y0) * (x1 - x0) / (y1 - y0) + x0
                            DrawSqure(g_Pn, g_SclPn, g_SclEr, drwBrush, drwSclBrush, ersSclBrush, xi, yi)
                        Next
                    End If
                End If
            Else
                If BrushForm = BrushStyle.Round Then
                    'Стиль- круги
                    g_Pn.FillEllipse(drwBrush, cur_X - mPen.Width / 2, cur_Y - mPen.Width / 2, mPen.Width, mPen.Width)
                    g_SclPn.FillEllipse(drwSclBrush, (cur_X - mPen.Width / 2) * WCoef, (cur_Y - mPen.Width / 2) * HCoef, mPen.Width * WCoef, mPen.Width * HCoef)
                    If Not (g_SclEr Is Nothing) Then
                        g_SclEr.FillEllipse(ersSclBrush, (cur_X - mPen.Width / 2) * WCoef, (cur_Y - mPen.Width / 2) * HCoef, mPen.Width * WCoef, mPen.Width * HCoef)
                    End If
                ElseIf BrushForm = BrushStyle.Square Then
                    'Стиль - квадраты
                    g_Pn.FillRectangle(drwBrush, cur_X - mPen.Width / 2, cur_Y - mPen.Width / 2, mPen.Width, mPen.Width)
                    g_SclPn.FillRectangle(drwSclBrush, (cur_X - mPen.Width / 2) * WCoef, (cur_Y - mPen.Width / 2) * HCoef, mPen.Width * WCoef, mPen.Width * HCoef)
                    If Not (g_SclEr Is Nothing) Then
                        g_SclEr.FillRectangle(ersSclBrush, (cur_X - mPen.Width / 2) * WCoef, (cur_Y - mPen.Width / 2) * HCoef, mPen.Width * WCoef, mPen.Width * HCoef)
                    End If
                End If
            End If
        End Sub

        Private Sub DrawSqure(ByRef g_Pn As Graphics, ByRef g_SclPn As Graphics, ByRef g_SclEr As Graphics, ByVal DrawBrush As Brush, ByVal DrawSclBrush As Brush, ByVal EraseSclBrush As Brush, ByVal x As Integer, ByVal y As Integer)
            ' The square's side is LineWidth * PressCoef, centred on (x,y) and rounded by the
            ' Integer Rectangle constructor. LineWidth 10 with PressCoef 0.6 gives side 6; at x 20
            ' the left edge is 17.
            g_Pn.FillRectangle(DrawBrush, New Rectangle(x - LineWidth * PressCoef / 2, y - LineWidth * PressCoef / 2, LineWidth * PressCoef, LineWidth * PressCoef))
            If Not (g_SclPn Is Nothing) Then
                ' The scaled square multiplies both its corner and its size by the axis
                ' coefficients, so it covers the same area as the screen square, mapped into the
                ' mask.
                g_SclPn.FillRectangle(DrawSclBrush, New Rectangle((x - LineWidth * PressCoef / 2) * WCoef, (y - LineWidth * PressCoef / 2) * HCoef, LineWidth * PressCoef * WCoef, LineWidth * PressCoef * HCoef))
            End If
            If Not (g_SclEr Is Nothing) Then
                g_SclEr.FillRectangle(EraseSclBrush, New Rectangle((x - LineWidth * PressCoef / 2) * WCoef, (y - LineWidth * PressCoef / 2) * HCoef, LineWidth * PressCoef * WCoef, LineWidth * PressCoef * HCoef))
            End If
        End Sub

        'Спрей
        Private Sub BrushDraw()
            Dim x0, x1, y0, y1 As Integer, xi, yi As Integer
            Dim distance As Double
            ' k sets the minimum stamp spacing as a fraction of the stamp size: 0.5 normally, or
            ' 0.5 * 0.5 / 15 (about 0.0167) when LineWidth is 15 or less. A 30-pixel stamp is then
            ' spaced about 15 pixels or about 0.5 pixels apart.
            Dim k As Single = 0.5
            Dim wtmp As Single = SprayBMP.Width
            Dim htmp As Single = SprayBMP.Height
            If LineWidth <= 15 Then
                k *= k / 15
            End If
            Dim g_Pn As Graphics
            Dim g_SclPn As Graphics
            Dim i As Integer
            ' Ks scales the stamp from its bitmap size to the current pen width: pen width 20 with
            ' LineWidth 10 doubles a 30-pixel stamp to 60.
            Dim Ks As Single = mPen.Width / LineWidth
            If isMouseMove Then
                'Если двигаем мышь, то надо рисовать размазыванием

                'Только если на один пиксел не перепрыгнули
                If Math.Abs(cur_X - prv_X) > wtmp * k OrElse Math.Abs(cur_Y - prv_Y) > htmp * k Then
                    g_Pn = mPaintPicture.CreateGraphics
                    GraphicsSettings(g_Pn)

                    ' The spray goes into the separate SclSprayMaskBMP layer instead of
                    ' SclMaskBMP. That layer is sized to the control, so it gets the same unscaled
                    ' coordinates as the screen; UpdateSclBrush merges it later.
                    g_SclPn = Graphics.FromImage(SclSprayMaskBMP)
                    GraphicsSettings(g_SclPn)

                    If Math.Abs(cur_X - prv_X) > wtmp * k Then
                        If prv_X < cur_X Then
                            x0 = prv_X
                            x1 = cur_X
                            y0 = prv_Y
                            y1 = cur_Y
                        Else
                            x0 = cur_X
                            x1 = prv_X
                            y0 = cur_Y
                            y1 = prv_Y
                        End If
                        Dim x00 As Integer = x0
                        Dim y00 As Integer = y0
                        For xi = x0 To x1
                            ' Because |dx| exceeds wtmp * k here, x1 - x0 is nonzero. Interpolated
                            ' y is rounded on assignment, as in the square brush.
                            yi = (xi - x0) * (y1 - y0) / (x1 - x0) + y0
                            distance = Math.Sqrt((xi - x00) ^ 2 + (yi - y00) ^ 2)
                            ' A new stamp is placed only once the walk is more than the spacing
                            ' away from the last stamp, measured as Euclidean distance. The first
                            ' stamp therefore falls one spacing past the stroke start, not at it.
                            If distance > wtmp * k Then
                                x00 = xi
                                y00 = yi
                                g_Pn.DrawImage(SprayBMP, New Rectangle((x00 - wtmp * Ks / 2), (y00 - htmp * Ks / 2), (wtmp * Ks), (htmp * Ks)), New Rectangle(0, 0, wtmp, htmp), GraphicsUnit.Pixel)

                                If Not (g_SclPn Is Nothing) Then
                                    g_SclPn.DrawImage(SprayBMP, New Rectangle((x00 - wtmp * Ks / 2), (y00 - htmp * Ks / 2), (wtmp * Ks), (htmp * Ks)), New Rectangle(0, 0, wtmp, htmp), GraphicsUnit.Pixel)
                                End If
                            End If
                        Next
                    Else
                        If prv_Y < cur_Y Then
                            y0 = prv_Y
                            y1 = cur_Y
                            x0 = prv_X
                            x1 = cur_X
                        Else
                            y0 = cur_Y
                            y1 = prv_Y
                            x0 = cur_X
                            x1 = prv_X
                        End If
                        Dim y00 As Integer = y0
                        Dim x00 As Integer = x0
                        For yi = y0 To y1
                            ' This branch runs only when the y move passed its threshold, so y1 -
                            ' y0 is nonzero.
                            xi = (yi - y0) * (x1 - x0) / (y1 - y0) + x0
                            distance = Math.Sqrt((yi - y00) ^ 2 + (xi - x00) ^ 2)
                            If distance > wtmp * k Then
                                y00 = yi
                                x00 = xi
                                g_Pn.DrawImage(SprayBMP, New Rectangle((x00 - wtmp * Ks / 2), (y00 - htmp * Ks / 2), (wtmp * Ks), (htmp * Ks)), New Rectangle(0, 0, wtmp, htmp), GraphicsUnit.Pixel)

                                If Not (g_SclPn Is Nothing) Then
                                    g_SclPn.DrawImage(SprayBMP, New Rectangle((x00 - wtmp * Ks / 2), (y00 - htmp * Ks / 2), (wtmp * Ks), (htmp * Ks)), New Rectangle(0, 0, wtmp, htmp), GraphicsUnit.Pixel)
                                End If
                            End If

                        Next
                    End If
                    ' The stroke's end becomes the next starting point only after stamping,
                    ' keeping consecutive segments joined.
                    prv_X = cur_X
                    prv_Y = cur_Y
                    g_Pn.Dispose()
                    If Not (g_SclPn Is Nothing) Then
                        g_SclPn.Dispose()
                    End If
                    System.GC.Collect()
                End If
            Else
                'Если только опустили мышь то прорисовываем не движимое пятно
                '-Просто 3 наложения штампа
                g_Pn = mPaintPicture.CreateGraphics
                GraphicsSettings(g_Pn)

                ' A stationary press lays the full-size stamp, without Ks scaling, three times in
                ' the same place so the translucent stamp builds up a denser spot.
                For i = 1 To 3
                    g_Pn.DrawImage(SprayBMP, New Rectangle(cur_X - wtmp / 2, cur_Y - htmp / 2, wtmp, htmp), New Rectangle(0, 0, wtmp, htmp), GraphicsUnit.Pixel)
                Next

                g_SclPn = Graphics.FromImage(SclSprayMaskBMP)
                GraphicsSettings(g_SclPn)
                For i = 1 To 3
                    If Not (g_SclPn Is Nothing) Then
                        g_SclPn.DrawImage(SprayBMP, New Rectangle(cur_X - wtmp / 2, cur_Y - htmp / 2, wtmp, htmp), New Rectangle(0, 0, wtmp, htmp), GraphicsUnit.Pixel)
                    End If
                Next

                g_Pn.Dispose()
                If Not (g_SclPn Is Nothing) Then
                    g_SclPn.Dispose()
                End If
                System.GC.Collect()
            End If

        End Sub

        Private Sub UpdateSclBrush()
            'Увеличиваем итоговый видимый штрих с маской и его силуэтом площади спрея с прошлого этапа
            PasteBitMap(SclSprayMaskBMP, SclMaskBMP, 0, 0, SclMaskBMP.Width, SclMaskBMP.Height)
            'Паралельно наносятся изменения на саму BMP ластика
            If isWasErase AndAlso Not SclEraseMaskBMP Is Nothing Then
                'Вставляем в нее текущий спрей-силуэт
                PasteBitMap(SclSprayMaskBMP, SclEraseMaskBMP, 0, 0, SclEraseMaskBMP.Width, SclEraseMaskBMP.Height)
            End If
            ' The spray layer is replaced by a new blank bitmap at the control size, with
            ' SclMaskBMP's pixel format, so the next stroke starts from an empty layer.
            SclSprayMaskBMP.Dispose()
            SclSprayMaskBMP = Nothing
            SclSprayMaskBMP = New Bitmap(mPaintPicture.Width, mPaintPicture.Height, SclMaskBMP.PixelFormat)
            System.GC.Collect()

        End Sub

        '''<summary>
        ''' Перерисовка изображения после удаления штриха.
        ''' </summary>
        Private Sub UpdateDelete()
            Redraw()
        End Sub

        '''<summary>
        ''' Очистка изображения.
        ''' </summary>
        Public Sub DeleteAll()
            ' Disposing and nulling the masks clears the drawing. MaskBMP being Nothing is what
            ' makes PencilDrawDelete rebuild it on the next delete stroke.
            If Not MaskBMP Is Nothing Then
                MaskBMP.Dispose()
                MaskBMP = Nothing
            End If
            If Not SclMaskBMP Is Nothing Then
                SclMaskBMP.Dispose()
                SclMaskBMP = Nothing
            End If
            If Not SclEraseMaskBMP Is Nothing Then
                SclEraseMaskBMP.Dispose()
                SclEraseMaskBMP = Nothing
            End If
            System.GC.Collect()
            ' Invalidate-based redraw lets Paint rebuild the view through RepaintMask after the
            ' masks are gone.
            Redraw()
        End Sub
        '''<summary>
        ''' Процедура стирания рисунка ластиком в режиме рисования.
        ''' </summary>
        Private Sub Erasing()
            Dim g_Pn As Graphics
            Dim g_SclPn As Graphics
            Dim g_SclEr As Graphics
            Dim drwBrush As Brush
            Dim drwSclBrush As Brush
            Dim ersSclBrush As Brush
            ' Texture brushes tile the saved erase-source bitmaps, so erasing paints the stored
            ' picture back over the stroke instead of a flat colour.
            drwBrush = New TextureBrush(EraseBMP)
            drwSclBrush = New TextureBrush(SclEraseBMP)
            ' The erase-mask brush is fully transparent. Under the SourceCopy mode set below it
            ' writes alpha 0 into SclEraseMaskBMP, whereas normal blending of a transparent colour
            ' would leave the pixels unchanged.
            ersSclBrush = New SolidBrush(Color.FromArgb(0, 0, 0, 0))
            g_Pn = mPaintPicture.CreateGraphics
            GraphicsSettings(g_Pn)

            g_SclPn = Graphics.FromImage(SclMaskBMP)
            GraphicsSettings(g_SclPn)
            g_SclEr = Graphics.FromImage(SclEraseMaskBMP)
            GraphicsSettings(g_SclEr)
            g_SclEr.CompositingMode = CompositingMode.SourceCopy
            g_SclEr.SmoothingMode = SmoothingMode.AntiAlias
            g_SclEr.CompositingQuality = CompositingQuality.HighQuality

            ' The screen uses mErsBMPPen, the scaled mask uses mSclErsBMPPen, and the erase mask
            ' uses mSclPen, which SetAllPensAcc2mPen widens by 2.5% in Deleting mode.
            DoDrawFunction(g_Pn, g_SclPn, g_SclEr, drwBrush, drwSclBrush, ersSclBrush, mErsBMPPen, mSclErsBMPPen, mSclPen)
            g_Pn.Dispose()
            g_Pn = Nothing
            g_SclPn.Dispose()
            g_SclPn = Nothing
            g_SclEr.Dispose()
            g_SclEr = Nothing
            drwBrush.Dispose()
            drwBrush = Nothing
            drwSclBrush.Dispose()
            drwSclBrush = Nothing
            ersSclBrush.Dispose()
            ersSclBrush = Nothing
            System.GC.Collect()
        End Sub

        '''<summary>
        ''' Векторное стирание рисунка.
        ''' </summary>
        ''' <param name="_DeletableBMP">Стираемый рисунок</param>
        ''' <param name="_DelPathBMP">Штрих стирания параметров стирания, </param>
        Private Sub DoErasing(ByRef _DeletableBMP As Bitmap, ByRef _DelPathBMP As Bitmap, _
                              Optional ByVal isShowProgress As Boolean = True)
            Dim x, y As Integer
            Dim _B, _G, _R, _A As Integer
            Dim Aold As Integer
            Dim dataSrc As BitmapData
            Dim dataDst As BitmapData
            Dim PixSrc As IntPtr
            Dim PixDst As IntPtr
            Dim dataSrcOffset As Integer
            Dim dataDstOffset As Integer


            ' The progress bar is sized to the last row index, then advanced once per processed
            ' row and hidden at the end.
            If isShowProgress Then
                'Прорисовка статус бара прогресса (прорисовка)
                RaiseEvent SetProgressVisible(_DeletableBMP.Height - 1)
            End If
            ' When the sizes differ, Reduce is called with the target's size before locking,
            ' because the loop below walks the mask's dimensions and indexes both bitmaps with the
            ' same x and y.
            If (_DeletableBMP.Width <> _DelPathBMP.Width) Or (_DeletableBMP.Height <> _DelPathBMP.Height) Then
                Reduce(_DelPathBMP, _DeletableBMP.Width, _DeletableBMP.Height)
            End If
            dataSrc = _DelPathBMP.LockBits(New Rectangle(0, 0, _DelPathBMP.Width, _DelPathBMP.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
            ' The offset is the row padding, the stride minus the pixel bytes. Adding y * padding
            ' plus 4 * (y * width + x) equals y * stride + 4 * x; for width 3 and stride 12, the
            ' pixel (2,1) sits at byte 20.
            dataSrcOffset = dataSrc.Stride - (_DelPathBMP.Width * 4)
            dataDst = _DeletableBMP.LockBits(New Rectangle(0, 0, _DeletableBMP.Width, _DeletableBMP.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
            dataDstOffset = dataDst.Stride - _DeletableBMP.Width * 4

            For y = 0 To _DelPathBMP.Height - 1
                For x = 0 To _DelPathBMP.Width - 1
                    'Читаем параметр ластика
                    PixSrc = dataSrc.Scan0
                    PixSrc = PixSrc + (y * dataSrcOffset) + (4 * ((y * _DelPathBMP.Width) + x))
                    ' In 32bpp ARGB memory, byte 3 of each pixel is alpha, and only this alpha
                    ' value controls erasing; the colour bytes read after it are unused.
                    _A = Marshal.ReadByte(PixSrc, 3)
                    _B = Marshal.ReadByte(PixSrc, 2)
                    _G = Marshal.ReadByte(PixSrc, 1)
                    _R = Marshal.ReadByte(PixSrc, 0)
                    'Практически любой уровень прозрачности должен влиять на стирание
                    If _A < 255 Then
                        PixDst = dataDst.Scan0
                        PixDst = PixDst + (y * dataDstOffset) + (4 * ((y * _DeletableBMP.Width) + x))
                        Aold = Marshal.ReadByte(PixDst, 3)
                        ' Each target alpha becomes the minimum of itself and the mask alpha. Mask
                        ' alpha 100 over target 200 gives 100, target 50 stays 50, and mask 255
                        ' leaves the pixel as it is.
                        If _A < Aold Then
                            Marshal.WriteByte(PixDst, 3, CByte(_A))
                        End If
                    End If
                Next
                If isShowProgress Then
                    'Прорисовка статус бара прогресса (на 1 пиксел - на 1 пиксел на рисунок из рисунка)
                    RaiseEvent IncreaseProgressBar()
                End If

            Next
            ' Both bitmaps must be unlocked before anything else draws on them or reads them.
            _DeletableBMP.UnlockBits(dataDst)
            _DelPathBMP.UnlockBits(dataSrc)
            'Прорисовка статус бара прогресса (завершение прорисовки)
            If isShowProgress Then
                RaiseEvent SetProgressUnvisible()
            End If
        End Sub

        'Прорисовка Штриха заливкой (выбраной области)
        Private Sub Fill()

        End Sub

        'Прорисовка Штриха заливкой (выбраной области) масштабированная(Рисуем по нему)
        Private Sub SclFill()
            If Not SelectInfo Is Nothing Then
                ' A whole-picture selection fills everything. Otherwise the fill happens only if
                ' the clicked point lies inside the selection according to EffectMatrix, and it is
                ' then shaped by SclEffectMatrix.
                If SelectInfo.SelectMode = Global.WelmeLix.SelectMode.HolePicture Then
                    DoFillAll(SclMaskBMP)
                Else
                    If SelectInfo.EffectMatrix(cur_X, cur_Y) > 0 Then
                        DoFillSelected(SclMaskBMP, SclEffectMatrix)
                    End If
                End If
            Else
                'Заливка всего рисунка(пока)
                DoFillAll(SclMaskBMP)
            End If
        End Sub

        'Заливка всего
        Private Sub DoFillAll(ByRef ImgBMP As Bitmap)
            Dim g As Graphics
            g = Graphics.FromImage(ImgBMP)
            GraphicsSettings(g)
            ' Fill opacity is FillCoef percent of 255: FillCoef 50 gives 127.5, rounded to 128,
            ' while the colour channels come from the pen.
            Using fillBrush As New SolidBrush(Color.FromArgb((255 * FillCoef / 100), mPen.Color.R, mPen.Color.G, mPen.Color.B))
                g.FillRectangle(fillBrush, 0, 0, ImgBMP.Width, ImgBMP.Height)
            End Using
            g.Dispose()
            System.GC.Collect()
        End Sub

        'Заливка выделения
        Private Sub DoFillSelected(ByRef ImgBMP As Bitmap, ByVal _EffectMatrix(,) As Single)
            If _EffectMatrix Is Nothing Then Exit Sub
            ' The static flag refuses a nested or repeated call while a fill is still in progress;
            ' it is set back to True only after the bitmap is unlocked.
            Static isCanDoIt As Boolean = True
            If Not isCanDoIt Then Exit Sub
            isCanDoIt = False
            Dim i, j As Integer
            Dim r, g, b, newA As Integer
            Dim eFFect As Single

            Dim mData As BitmapData
            mData = ImgBMP.LockBits(New Rectangle(0, 0, ImgBMP.Width, ImgBMP.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
            Dim offset As Integer = mData.Stride - (ImgBMP.Width * 4)  'Значение добавки для последующей коррекции рабочего указателя на пиксел в массиве
            Dim mPtr As IntPtr = mData.Scan0

            For j = 0 To ImgBMP.Height - 1
                For i = 0 To ImgBMP.Width - 1
                    If SelectInfo.SelectMode <> Global.WelmeLix.SelectMode.All Then
                        eFFect = _EffectMatrix(i, j)
                        ' With an inverse selection, the effect is mirrored, so effect 0.2 becomes
                        ' 0.8.
                        If SelectInfo.isInverse Then
                            eFFect = 1 - eFFect
                        End If
                    End If

                    If SelectInfo.SelectMode = Global.WelmeLix.SelectMode.All OrElse eFFect > 0 Then
                        r = mPen.Color.R
                        g = mPen.Color.G
                        b = mPen.Color.B
                        ' Alpha is effect times 255 times FillCoef percent, clamped to 0..255;
                        ' effect 0.5 with FillCoef 80 gives 102.
                        newA = eFFect * 255 * (FillCoef / 100.0R)
                        If newA > 255 Then newA = 255
                        If newA < 0 Then newA = 0
                        ' Bytes are written in memory order blue, green, red, alpha, which is the
                        ' layout of Format32bppArgb.
                        Marshal.WriteByte(mPtr, 0, CByte(b))
                        Marshal.WriteByte(mPtr, 1, CByte(g))
                        Marshal.WriteByte(mPtr, 2, CByte(r))
                        Marshal.WriteByte(mPtr, 3, CByte(newA))
                    End If
                    'Move to next pixel.
                    mPtr += 4
                Next
                'Correct the pointer.
                mPtr += offset
            Next
            'Unlock the bitmap.
            ImgBMP.UnlockBits(mData)
            isCanDoIt = True
        End Sub

#End Region

#Region "Процедуры отображения"
        '''<summary>
        ''' Перерисовывает рисунок на выводящем компоненте.
        ''' </summary>
        Private Sub Redraw()
            ' Invalidate only queues a repaint; the drawing itself happens in the Paint handler
            ' below.
            mPaintPicture.Invalidate()
        End Sub

#End Region


#Region "Прорисовка"
        Private Sub mPaintPicture_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles mPaintPicture.Paint
            ' Repainting from the masks on every Paint is what replaces the temporary
            ' CreateGraphics strokes with the stored picture.
            RepaintMask(e.Graphics)
        End Sub

        Private Sub mPaintPicture_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mPaintPicture.SizeChanged
            ' Resize receives the control's new pixel size whenever it changes.
            Resize(mPaintPicture.Width, mPaintPicture.Height)
        End Sub

#End Region

#Region "Обработка нажатий мыши"

        '''<summary>
        ''' Вызов события нажатия кнопки мыши на PictureBox-е, на котором оказался курсор мыши.
        ''' </summary>
        ''' <param name="sender">Объект, который вызывает это событие. 
        '''</param>
        ''' <param name="e">Аргумент события, который содержит данные события. 
        '''</param>
        Public Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mPaintPicture.MouseDown
            ' Clicks are ignored while hidden or outside the horizontal band from startX to stopX.
            If Not Visible Then Exit Sub
            'Если вне loca-активной области рисования - то не нажимам
            If e.X < startX Or e.X > stopX Then Exit Sub
            'Запоминаем текущие размеры ectrl
            bckW = sender.Width
            bckH = sender.Height
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' With Shift held outside Brush mode, the previous point is kept, so the next
                ' segment runs in a straight line from the last stroke point to the click.
                If Not Control.ModifierKeys = Keys.Shift OrElse DrawMode = Global.WelmeLix.DrawingMode.Brush Then
                    prv_X = e.X
                    prv_Y = e.Y
                End If
                cur_X = e.X
                cur_Y = e.Y
                'Заготавливаем векторное стирание
                If Not SclMaskBMP Is Nothing Then
                    If Not PrevSclMaskBMP Is Nothing Then
                        PrevSclMaskBMP.Dispose()
                        PrevSclMaskBMP = Nothing
                    End If
                    ' The scaled masks are cloned before the stroke begins, keeping their state
                    ' from before this stroke in the Prev* copies. The old copies are disposed
                    ' first so each is replaced, not leaked.
                    PrevSclMaskBMP = CType(SclMaskBMP.Clone, System.Drawing.Bitmap)
                End If
                If Not SclEraseMaskBMP Is Nothing Then
                    If Not PrevSclEraseMaskBMP Is Nothing Then
                        PrevSclEraseMaskBMP.Dispose()
                        PrevSclEraseMaskBMP = Nothing
                    End If
                    PrevSclEraseMaskBMP = CType(SclEraseMaskBMP.Clone, System.Drawing.Bitmap)
                End If


                If DrawMode = Global.WelmeLix.DrawingMode.Brush Then
                    'Очищаем поле прорисовки спрея
                    'Ставим одинаковый PixelFormat
                    If Not SclSprayMaskBMP Is Nothing Then
                        SclSprayMaskBMP.Dispose()
                        SclSprayMaskBMP = Nothing
                    End If
                    ' A fresh spray layer is created at the control size with SclMaskBMP's pixel
                    ' format, so SclMaskBMP must exist when a Brush stroke starts.
                    SclSprayMaskBMP = New Bitmap(mPaintPicture.Width, mPaintPicture.Height, SclMaskBMP.PixelFormat)
                End If
                System.GC.Collect()

                isMouseDown = True
                'Показываем состояние занятости(занятой процедуры)
                isMayShowWaitCusor = True
                ' The press state and coordinates must be set before PaintCurrent, which draws the
                ' first dab from them.
                PaintCurrent()
            End If
        End Sub

#End Region

#End Region

    End Class


#End Region

End Module
