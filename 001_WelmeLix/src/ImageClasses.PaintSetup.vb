Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports Ionic.Zip
Imports WelmeLix.Interface
Imports WelmeLix.OldVB6Functions.MainVariables
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Partial Module ImageClasses

    'Вырожденный класс для создания на его основе различных классов рисования
    Partial Class Paint
        'Рабочий вариант был разработан, когда ColorDialog не тянулся в класс, а объявлялся в основной форме.
        'Тестируем работу данного варианта
        'Рабочая область в PictureBox
        'Ширина и высота рабочей области, под ней не рисуем
        'Координаты последней и текущей точек
        'Видимость палитры рисования
        'Переменная, определяющая состояние мыши
        'Его присутствие нужно для правильного сохранения оттенков серого
        ' Сохраняем инфу при открытии картинки
        'Режим рисования
        'Форма рисования
        'Выделенная область
        'Матрица с учетом выделенной области
        'Полутоновая маска
        'Коэффициент пропорциональности бит-ап и непосредственного рисования
        'Жесткость пера
        'Соответствующие коэффициенты при рисовании
        'Битмэп, на который осуществляется пересчет положения мыши с помощью Graphics.DrawToBitmap
        'Маска полутоновой карты для возможности возврата
        'Маска полутоновая для спрея
        'Дублируем оригинальный битмап картинки для его сохранения при разрушении объекта отрисовки и последующего добавления на рабочий стол после ресета

        'Перья вспомогатальные
        'Пустой битмап для рисования спреем
        'Цвет мазка

        'Перья для рисования и стирания

        'Курсоры для рисования

        'начальные и конечные координаты
        'Нужны для функции добавления точек
        'Координаты начала и конца рабочей области

        'При определении класса указываем PictureBox, на котором будем рисовать
        Public Sub New(ByRef _PaintPicture As PictureBox)

            If EraseBMP IsNot Nothing Then EraseBMP.Dispose() : EraseBMP = Nothing
            EraseBMP = New Bitmap(My.Resources.TranspBckGrd)
            If SclEraseBMP IsNot Nothing Then SclEraseBMP.Dispose() : SclEraseBMP = Nothing
            ' The scaled texture is requested at WCoef by HCoef times EraseBMP's size, to match
            ' the scaled mask.
            Reduce(SclEraseBMP, EraseBMP, CInt(EraseBMP.Width * WCoef), CInt(EraseBMP.Height * HCoef))
            ' SetPen runs before mPaintPicture is assigned. It touches only pens, the spray stamp
            ' and cursor bitmaps.
            SetPen(Color.Black, 10.0F)
            isWasErase = False
            isDrawn = False

            mPaintPicture = _PaintPicture

            'Устанавливаем рабочую область
            bckW = mPaintPicture.Width
            bckH = mPaintPicture.Height
            startX = 0
            stopX = bckW

            'Определяем наличие исходных для обработки данных
            isWasImg = mPaintPicture.Image IsNot Nothing

            GC.Collect()

        End Sub

        'И что-то при завершении работы было нужно, но пока всё равно вызываем
        Public Sub Dispose()

            'Ну тут как-то всё освобождаем
            'Обязательное освобождение!
            If MaskBMP IsNot Nothing Then MaskBMP.Dispose()
            MaskBMP = Nothing
            If SclMaskBMP IsNot Nothing Then SclMaskBMP.Dispose()
            SclMaskBMP = Nothing
            If PrevSclMaskBMP IsNot Nothing Then PrevSclMaskBMP.Dispose()
            PrevSclMaskBMP = Nothing

            If SclEraseMaskBMP IsNot Nothing Then SclEraseMaskBMP.Dispose()
            SclEraseMaskBMP = Nothing
            If PrevSclEraseMaskBMP IsNot Nothing Then PrevSclEraseMaskBMP.Dispose()
            PrevSclEraseMaskBMP = Nothing

            If EraseBMP IsNot Nothing Then EraseBMP.Dispose()
            EraseBMP = Nothing
            If SclEraseBMP IsNot Nothing Then SclEraseBMP.Dispose()
            SclEraseBMP = Nothing

            If SclSprayMaskBMP IsNot Nothing Then SclSprayMaskBMP.Dispose()
            SclSprayMaskBMP = Nothing

            'Восстанавливаем изображение или очищаем рабочий стол
            Try
                ' If the box holds no image, Image.Dispose throws and the empty Catch skips the
                ' rest of this block.
                If SavedBckGrnd IsNot Nothing Then
                    mPaintPicture.Image.Dispose()
                    mPaintPicture.Image = Nothing
                    mPaintPicture.Image = SavedBckGrnd
                Else
                    'Если изначально не было изображения, то тогда очищаем рабочий стол, так как здесь ссылки не очищаются, а очищаются в рабочем стола! С Universe image не связаны
                    If Not isWasImg Then
                        mPaintPicture.Image.Dispose()
                        mPaintPicture.Image = Nothing
                    End If
                End If
            Catch ex As Exception
            End Try

            If PaintCursorBMP IsNot Nothing Then PaintCursorBMP.Dispose()
            PaintCursorBMP = Nothing
            If DeleteCursorBMP IsNot Nothing Then DeleteCursorBMP.Dispose()
            DeleteCursorBMP = Nothing
            If EraseCursorBMP IsNot Nothing Then EraseCursorBMP.Dispose()
            EraseCursorBMP = Nothing
            If FillCursorBMP IsNot Nothing Then FillCursorBMP.Dispose()
            FillCursorBMP = Nothing

            If SprayBMP IsNot Nothing Then SprayBMP.Dispose()
            SprayBMP = Nothing

            If PaintCursor IsNot Nothing Then PaintCursor.Dispose()
            PaintCursor = Nothing
            If DeleteCursor IsNot Nothing Then DeleteCursor.Dispose()
            DeleteCursor = Nothing
            If EraseCursor IsNot Nothing Then EraseCursor.Dispose()
            EraseCursor = Nothing
            If FillCursor IsNot Nothing Then FillCursor.Dispose()
            FillCursor = Nothing

            If mPen IsNot Nothing Then mPen.Dispose()
            mPen = Nothing
            If mSclPen IsNot Nothing Then mSclPen.Dispose()
            mSclPen = Nothing

            If mErsBMPPen IsNot Nothing Then mErsBMPPen.Dispose()
            mErsBMPPen = Nothing
            If mSclErsBMPPen IsNot Nothing Then mSclErsBMPPen.Dispose()
            mSclErsBMPPen = Nothing

            mPaintPicture = Nothing

            GC.Collect()

        End Sub

        Private Sub LoadPrevMaskBMP(PrevMaskPath As String)

            ReadImage(SclMaskBMP, PrevMaskPath)
            Redraw()
            ' The ratios come from the loaded mask against the current box: a 2400 px wide mask on
            ' an 800 px box gives 3.
            WCoef = SclMaskBMP.Width / mPaintPicture.Width
            HCoef = SclMaskBMP.Height / mPaintPicture.Height

        End Sub


        Public Sub SetVisible()
            Visible = True
            Redraw()
        End Sub
        Public Sub SetUnvisible()
            If Visible = True Then
                Visible = False
                Redraw()
            End If
        End Sub

        'PaintColor должен быть уже рабочим!
        Public Sub SetPen(_PaintColor As Color, _LineWidth As Single, Optional isAvoidDoubleCall As Boolean = True)

            ' In an instance method this Static lives per object. With isAvoidDoubleCall set, a
            ' second call made before the first one finishes returns without work. Callers passing
            ' False skip the guard and always rebuild.
            Static isFirstScanCorrect As Boolean = True

            If isAvoidDoubleCall Then
                If isFirstScanCorrect Then
                    isFirstScanCorrect = False
                Else
                    Exit Sub
                End If
            End If

            'Устанавливаем ширину линии пера равную ширине мазка
            LineWidth = _LineWidth

            'Устанавливаем цвет пера и маски пера соответственно режиму рисования
            If DrawMode = DrawingMode.Deleting Or DrawMode = DrawingMode.Erasing Then
                ' Deleting and erasing keep only the RGB of the colour, with alpha 0. Every other
                ' mode is made opaque, whatever alpha the caller passed.
                PaintColor = Color.FromArgb(0, _PaintColor.R, _PaintColor.G, _PaintColor.B)
            Else
                PaintColor = Color.FromArgb(255, _PaintColor.R, _PaintColor.G, _PaintColor.B)
            End If

            DoSetPen(mPen, PaintColor, LineWidth)
            If DrawMode = DrawingMode.Deleting Then
                ' Deleting widens the scaled pen by 2.5%. LineWidth 10 with WCoef 3 gives 30.75
                ' instead of 30.
                DoSetPen(mSclPen, PaintColor, LineWidth * WCoef * 1.025)
            Else
                'Задаём маску с заданной сглаженностью. Меньше, чем единица не может быть. По умолчанию задано 3
                DoSetPen(mSclPen, PaintColor, LineWidth * WCoef)
            End If
            ' Eraser pens paint with the transparency texture, and the scaled pen keeps the same
            ' WCoef width ratio as the mask pens.
            DoSetPen(mErsBMPPen, EraseBMP, LineWidth)
            DoSetPen(mSclErsBMPPen, SclEraseBMP, LineWidth * WCoef)

            'Вызываем функцию по созданию мазка спрея при необходимости
            If DrawMode = DrawingMode.Brush Then
                ' The spray stamp is 1.25 times the line width. Width 10 gives 12.5, which CInt
                ' rounds to even, so the stamp is 12 px.
                CreateSprayImage(SprayBMP, PaintColor, LineWidth * 1.25)
            End If

            'Вызываем функцию перерисовки курсоров
            CreatePaintCursors()

            If isAvoidDoubleCall Then
                isFirstScanCorrect = True
            End If

        End Sub

        ''' <summary>
        ''' ByRef lets the caller's field take the new pen. The old one is disposed first so its GDI
        ''' handle is freed.
        ''' </summary>
        Private Sub DoSetPen(ByRef _Pen As Pen, _PenColor As Color, _PenWidth As Single)

            'Устанавливаем ширину линии пера равную ширине мазка
            If _Pen IsNot Nothing Then _Pen.Dispose()

            _Pen = New Pen(_PenColor, _PenWidth)
            DoPenSettings(_Pen)

        End Sub

        Private Sub DoSetPen(ByRef _Pen As Pen, _PenBMP As Bitmap, _PenWidth As Single)

            'Устанавливаем ширину линии пера равную ширине мазка
            If _Pen IsNot Nothing Then _Pen.Dispose()

            _Pen = New Pen(New TextureBrush(_PenBMP), _PenWidth)
            DoPenSettings(_Pen)

        End Sub

        Private Sub DoPenSettings(ByRef _Pen As Pen)

            If _Pen IsNot Nothing Then
                _Pen.StartCap = Drawing2D.LineCap.Round
                _Pen.EndCap = Drawing2D.LineCap.Round
                _Pen.LineJoin = Drawing2D.LineJoin.Round
            End If

        End Sub

        Public Sub SetBrushStyle(_BrushStyle As BrushStyle)
            BrushForm = _BrushStyle
            SetPen(PaintColor, LineWidth, False)
        End Sub

        Public Sub SetDrawMode(_DrawMode As DrawingMode)

            DrawMode = _DrawMode
            SetPen(PaintColor, LineWidth, False)
            DoMouseUpUPD()

        End Sub
        Public Sub SetFeather(_FeatherCoef As Integer)
            FeatherCoef = _FeatherCoef
            SetPen(PaintColor, LineWidth)
        End Sub

        'Рисуем мазки карандашом
        Private Sub CreatePencilImage(ByRef PnclBMP As Bitmap, PnclColor As Color, PnclWidth As Single)

            'Точку предельных координат в bmp поверхности (локальная)
            Dim tx, ty As Integer
            Dim SrcXmiddle As Integer
            Dim SrcYmiddle As Integer

            'Координаты куда вставляем аср - середина Window
            Dim rbcx As Integer
            Dim rbcy As Integer

            'Очищаем ресурсы PnclBMP
            If PnclBMP IsNot Nothing Then PnclBMP.Dispose()
            'Создаём новый PnclBMP
            PnclBMP = New Bitmap(CInt(PnclWidth), CInt(PnclWidth), _
                         PixelFormat.Format32bppPArgb)

            SrcXmiddle = CInt(PnclBMP.Width / 2)
            SrcYmiddle = CInt(PnclBMP.Height / 2)

            rbcx = CInt(0.5 * (PnclBMP.Width - SrcXmiddle))
            rbcy = CInt(0.5 * (PnclBMP.Height - SrcYmiddle))

            tx = CInt(rbcx + SrcXmiddle)
            ty = CInt(rbcy + SrcYmiddle)

            Dim g As Graphics = Graphics.FromImage(PnclBMP)
            'Устанавливаем настройки рисования в g
            GraphicsSettings(g)

            Dim b As Integer

            If BrushForm = BrushStyle.Round Then

                Dim sgb As New SolidBrush(PnclColor)
                g.FillEllipse(sgb, New RectangleF(0.0F, 0.0F, CSng(PnclBMP.Width), CSng(PnclBMP.Height)))
            ElseIf BrushForm = BrushStyle.Square Then

                ' Square pencil stacks nested rectangles at alpha 100, so the middle ends up
                ' denser than the border. If the width is under 2, the loop does not run and
                ' nothing is drawn.
                For b = 0 To PnclBMP.Width / 2 - 1
                    g.FillRectangle(New SolidBrush(Color.FromArgb(100, CInt(PnclColor.R), CInt(PnclColor.G), CInt(PnclColor.B))), _
                                    New RectangleF(b, b, PnclBMP.Width - 2 * b, PnclBMP.Height - 2 * b))
                Next b

            End If

        End Sub
        'Рисуем мазки спреем
        Private Sub CreateSprayImage(ByRef SprBMP As Bitmap, SprColor As Color, SprWidth As Single)

            'Точку предельных координат в bmp поверхности (локальная)
            Dim tx, ty As Integer
            Dim SrcXmiddle As Integer
            Dim SrcYmiddle As Integer

            'Координаты куда вставляем аср - середина Window
            Dim rbcx As Integer
            Dim rbcy As Integer

            'Очищаем ресурсы SprBMP
            If SprBMP IsNot Nothing Then SprBMP.Dispose()
            'Создаём новый SprBMP
            SprBMP = New Bitmap(CInt(SprWidth), CInt(SprWidth), _
                         PixelFormat.Format32bppPArgb)

            SrcXmiddle = CInt(SprBMP.Width / 2)
            SrcYmiddle = CInt(SprBMP.Height / 2)

            rbcx = CInt(0.5 * (SprBMP.Width - SrcXmiddle))
            rbcy = CInt(0.5 * (SprBMP.Height - SrcYmiddle))

            tx = CInt(rbcx + SrcXmiddle)
            ty = CInt(rbcy + SrcYmiddle)

            Dim g As Graphics = Graphics.FromImage(SprBMP)
            'Устанавливаем настройки рисования в g
            GraphicsSettings(g)

            Dim b As Integer

            If BrushForm = BrushStyle.Round Then
                ' Every ring uses FeatherCoef as alpha, so layers pile up towards the centre.
                ' Example: width 12 gives rings b = 0..5, the centre gets six layers of alpha 3
                ' and the edge gets one. FeatherCoef must stay within 0..255 or Color.FromArgb
                ' throws.
                For b = 0 To SprBMP.Width / 2 - 1
                    g.FillEllipse(New SolidBrush(Color.FromArgb(FeatherCoef, CInt(SprColor.R), CInt(SprColor.G), CInt(SprColor.B))), _
                                                    New RectangleF(b, b, SprBMP.Width - 2 * b, SprBMP.Height - 2 * b))
                Next
            ElseIf BrushForm = BrushStyle.Square Then
                For b = 0 To SprBMP.Width / 2 - 1
                    g.FillRectangle(New SolidBrush(Color.FromArgb(FeatherCoef, CInt(SprColor.R), CInt(SprColor.G), CInt(SprColor.B))), _
                    New RectangleF(b, b, SprBMP.Width - 2 * b, SprBMP.Height - 2 * b))
                Next b
            End If

        End Sub

        'Производим перерисовку курсоров
        Private Sub CreatePaintCursors()

            ' The cursor canvas is fixed at 50x50 and the brush outline is at least 4 px.
            ' LineWidth 2.6 rounds to 3 and is raised to 4; widths over 50 are clipped by the
            ' canvas.
            Dim CurSize As Integer = 50
            Dim BrshW As Integer = CInt(LineWidth)

            If BrshW < 4 Then BrshW = 4
            If PaintCursorBMP IsNot Nothing Then PaintCursorBMP.Dispose()
            PaintCursorBMP = New Bitmap(CurSize, CurSize)
            Dim g As Graphics = Graphics.FromImage(PaintCursorBMP)
            GraphicsSettings(g)

            If BrushForm = BrushStyle.Round Then
                g.DrawEllipse(New Pen(PaintColor), CInt((PaintCursorBMP.Width - CurSize) / 2), _
                              CInt((PaintCursorBMP.Height - CurSize) / 2), CurSize - 1, CurSize - 1)
                ' The inner shape is centred: BrshW 20 gives an offset of (50 - 20) / 2 = 15.
                g.DrawEllipse(New Pen(PaintColor), CInt((PaintCursorBMP.Width - BrshW) / 2), _
                              CInt((PaintCursorBMP.Height - BrshW) / 2), BrshW - 1, BrshW - 1)
                g.FillEllipse(New SolidBrush(Color.FromArgb(100, CInt(PaintColor.R), CInt(PaintColor.G), CInt(PaintColor.B))), _
                CInt((PaintCursorBMP.Width - BrshW) / 2), CInt((PaintCursorBMP.Height - BrshW) / 2), BrshW - 1, BrshW - 1)
            ElseIf BrushForm = BrushStyle.Square Then
                g.DrawRectangle(New Pen(PaintColor), CInt((PaintCursorBMP.Width - CurSize) / 2), _
                              CInt((PaintCursorBMP.Height - CurSize) / 2), CurSize - 1, CurSize - 1)
                g.DrawRectangle(New Pen(PaintColor), CInt((PaintCursorBMP.Width - BrshW) / 2), _
                              CInt((PaintCursorBMP.Height - BrshW) / 2), BrshW - 1, BrshW - 1)
                g.FillRectangle(New SolidBrush(Color.FromArgb(100, CInt(PaintColor.R), CInt(PaintColor.G), CInt(PaintColor.B))), _
                CInt((PaintCursorBMP.Width - BrshW) / 2), CInt((PaintCursorBMP.Height - BrshW) / 2), BrshW - 1, BrshW - 1)
            End If

            PaintCursor = New Cursor(PaintCursorBMP.GetHicon())

            If DeleteCursorBMP IsNot Nothing Then DeleteCursorBMP.Dispose()
            DeleteCursorBMP = New Bitmap(CurSize, CurSize)
            g = Graphics.FromImage(DeleteCursorBMP)
            If BrushForm = BrushStyle.Round Then
                g.FillEllipse(New SolidBrush(Color.White), CInt((DeleteCursorBMP.Width - BrshW) / 2), CInt((DeleteCursorBMP.Height - BrshW) / 2), BrshW - 1, BrshW - 1)
                g.DrawEllipse(New Pen(Color.Black), CInt((DeleteCursorBMP.Width - BrshW) / 2), CInt((DeleteCursorBMP.Height - BrshW) / 2), BrshW - 1, BrshW - 1)
            ElseIf BrushForm = BrushStyle.Square Then
                g.FillRectangle(New SolidBrush(Color.White), CInt((DeleteCursorBMP.Width - BrshW) / 2), CInt((DeleteCursorBMP.Height - BrshW) / 2), BrshW - 1, BrshW - 1)
                g.DrawRectangle(New Pen(Color.Black), CInt((DeleteCursorBMP.Width - BrshW) / 2), CInt((DeleteCursorBMP.Height - BrshW) / 2), BrshW - 1, BrshW - 1)
            End If

            DeleteCursor = New Cursor(DeleteCursorBMP.GetHicon())

            If EraseCursorBMP IsNot Nothing Then EraseCursorBMP.Dispose()
            EraseCursorBMP = New Bitmap(CurSize, CurSize)
            g = Graphics.FromImage(EraseCursorBMP)
            If BrushForm = BrushStyle.Round Then
                g.FillEllipse(New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.SolidDiamond, Color.Gray, Color.AliceBlue), CInt((EraseCursorBMP.Width - BrshW) / 2), CInt((EraseCursorBMP.Height - BrshW) / 2), BrshW, BrshW)
                g.DrawEllipse(New Pen(Color.Black), CInt((EraseCursorBMP.Width - BrshW) / 2), CInt((EraseCursorBMP.Height - BrshW) / 2), BrshW, BrshW)
            ElseIf BrushForm = BrushStyle.Square Then
                g.FillRectangle(New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.SolidDiamond, Color.Gray, Color.AliceBlue), CInt((EraseCursorBMP.Width - BrshW) / 2), CInt((EraseCursorBMP.Height - BrshW) / 2), BrshW, BrshW)
                g.DrawRectangle(New Pen(Color.Black), CInt((EraseCursorBMP.Width - BrshW) / 2), CInt((EraseCursorBMP.Height - BrshW) / 2), BrshW, BrshW)
            End If

            EraseCursor = New Cursor(EraseCursorBMP.GetHicon())

            If FillCursorBMP IsNot Nothing Then FillCursorBMP.Dispose()
            ' The fill cursor is the resource image scaled to 25x25, half the canvas.
            FillCursorBMP = New Bitmap(My.Resources.FillCur, CInt(CurSize / 2), CInt(CurSize / 2))
            FillCursor = New Cursor(FillCursorBMP.GetHicon())

            GC.Collect()

        End Sub

        Public Sub Resize(_NewWidth As Integer, _NewHeight As Integer)

            bckW = _NewWidth
            bckH = _NewHeight

            ' The mask keeps its ratio to the work area: a new size of 1000x500 at 3 gives
            ' 3000x1500.
            Reduce(SclMaskBMP, CInt(_NewWidth * WCoef), CInt(_NewHeight * HCoef))
            Redraw()

        End Sub

        Public Sub SaveResult(SavePath As String)

            ' The LOWRES folder sits next to SavePath, with LOWRESRESIZE inside it. Both are
            ' created before anything is written.
            Dim DirName As String = System.IO.Path.GetDirectoryName(SavePath) & "\LOWRES"

            If Not IO.Directory.Exists(DirName) Then
                IO.Directory.CreateDirectory(DirName)
            End If

            If Not IO.Directory.Exists(DirName & "\LOWRESRESIZE") Then
                IO.Directory.CreateDirectory(DirName & "\LOWRESRESIZE")
            End If

            ' SclMaskBMP exists only after PaintCurrent, RepaintMask or LoadPrevMaskBMP. Before
            ' that, Save throws a NullReferenceException. PNG keeps the alpha channel.
            SclMaskBMP.Save(SavePath.Replace("\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
            CreateLowresAndLowresresize(DirName & "\" & Path.GetFileName(SavePath), SclMaskBMP, 1600, 800)
            GC.Collect()

        End Sub
        'Update привязки рисования к выделенной области
        Public Sub UpdateSelection(_SelectInfo As AreaSelectInfo)

            If _SelectInfo IsNot Nothing Then
                SelectInfo = _SelectInfo
                ' The selection matrix is resized to the scaled mask, so SclMaskBMP must already
                ' exist. Passing Nothing keeps the previous selection.
                CopyAndResizeMatrix(SelectInfo.EffectMatrix, SclEffectMatrix, SclMaskBMP.Width, SclMaskBMP.Height)
            End If

        End Sub
        'SetFillCoefficient
        Public Sub SetFillCoefficient(_FillCoef As Integer)

            ' Values outside 0..100 are ignored and the old coefficient stays.
            If _FillCoef >= 0 And _FillCoef <= 100 Then
                FillCoef = _FillCoef
            End If

        End Sub

        'Имитируем бит-ап, чтобы при изменении не точек на временном хосте, а в слое рабочего стола
        Public Sub Apply(ByRef ImgBmp As Bitmap)
            ' Apply does nothing until a stroke has set isDrawn.
            If Not isDrawn Then Exit Sub
            Dim g As Graphics
            Try

                g = Graphics.FromImage(ImgBmp)
                GraphicsSettings(g)
                g.DrawImage(SclMaskBMP, New Rectangle(0, 0, ImgBmp.Width,
                                                ImgBmp.Height),
                                                New Rectangle(0, 0, SclMaskBMP.Width, SclMaskBMP.Height), GraphicsUnit.Pixel)
                g.Dispose()
                g = Nothing

                GC.Collect()

                If isWasErase Then
                    ' Erasing runs after the mask has been drawn onto ImgBmp, so it works on the
                    ' painted result.
                    DoErasing(ImgBmp, SclEraseMaskBMP, True)
                End If

                DeleteAll()

            Catch ex As Exception
            End Try

        End Sub

        'Undo
        Public Function Undo() As Boolean

            ' Undo goes back one step only. The saved copy is released after restoring, so a
            ' second call returns False (Nothing as Boolean) until a new copy is stored.
            If PrevSclMaskBMP IsNot Nothing Then
                If SclMaskBMP IsNot Nothing Then SclMaskBMP.Dispose()
                SclMaskBMP = PrevSclMaskBMP.Clone
                PrevSclMaskBMP.Dispose()
                PrevSclMaskBMP = Nothing
            Else
                Return Nothing
            End If

            If PrevSclEraseMaskBMP IsNot Nothing Then
                If SclEraseMaskBMP IsNot Nothing Then SclEraseMaskBMP.Dispose()
                SclEraseMaskBMP = PrevSclEraseMaskBMP.Clone
                PrevSclEraseMaskBMP.Dispose()
                PrevSclEraseMaskBMP = Nothing
            Else
                Return Nothing
            End If

            GC.Collect()
            Redraw()

            Return True

        End Function

        'Собственно сам процесс рисования
        Public Sub PaintCurrent()

            Try

                bckW = mPaintPicture.Width
                bckH = mPaintPicture.Height

                'Первоначальная установка. Чтобы и стиралка тоже работала
                If SclMaskBMP Is Nothing Then SclMaskBMP = New Bitmap(CInt(bckW * WCoef), CInt(bckH * HCoef), PixelFormat.Format32bppPArgb)

                If SclEraseMaskBMP Is Nothing Then
                    SclEraseMaskBMP = New Bitmap(CInt(bckW * WCoef), CInt(bckH * HCoef), PixelFormat.Format32bppPArgb)
                    Dim gr As Graphics = Graphics.FromImage(SclEraseMaskBMP)
                    gr.Clear(Color.FromArgb(255, 255, 255, 255))
                    gr.Dispose()
                    GC.Collect()
                End If

                'Проверяем обрабатывалась ли мышь
                If isMouseDown Then

                    'Пересчитываем коэффициенты при создании мазков
                    PenWidthUPD()

                    'Проверяем начало рисования что бы не терялись первые мазки
                    isDrawn = True

                    If DrawMode = DrawingMode.Pencil Or DrawMode = DrawingMode.Deleting Then

                        IfNeedSetmPaintPictureImageBySavedBitmap()
                        PencilDrawDelete()

                    ElseIf DrawMode = DrawingMode.Brush Then
                        BrushDraw()

                    ElseIf DrawMode = DrawingMode.Erasing Then

                        'Отрисовываем мазки
                        Erasing()

                        'Эту переменную больше не сбрасываем, потом сброс будет с глючим
                        isWasErase = True
                    ElseIf DrawMode = DrawingMode.Filling Then
                        Dim OldCursor As Cursor
                        'Отрабатываем его только один раз, чтобы не грузить программу
                        If isMayShowWaitCusor Then
                            '------------------------------------------------------------------------
                            'Используем временный WinForm Cursor, который потом вернём как было
                            '------------------------------------------------------------------------
                            OldCursor = mPaintPicture.Cursor
                            mPaintPicture.Cursor = Cursors.WaitCursor
                        End If

                        'Закрашиваем указанную область в серый цвет
                        Fill()
                        SclFill()
                        ' DoEvents runs pending window messages, so other handlers may run before
                        ' this method returns.
                        System.Windows.Forms.Application.DoEvents()

                        If isMayShowWaitCusor Then
                            'Нужно только на нулевом шаге.
                            isMayShowWaitCusor = False
                            mPaintPicture.Cursor = OldCursor
                        End If
                    End If
                    'Текущая точка
                    If DrawMode = DrawingMode.Brush Then
                    Else

                        ' The last point moves on unless Shift is held without the left button. In
                        ' that state prv_X/prv_Y stay as the anchor. Brush mode never moves them
                        ' here.
                        If ((Control.ModifierKeys = Keys.Shift) AndAlso (Not Control.MouseButtons = Windows.Forms.MouseButtons.Left)) = False Then

                            prv_X = cur_X
                            prv_Y = cur_Y

                        End If

                    End If
                    'Устанавливаем коэффициент 1 для нахождения длины и ширины бивела
                    PressCoef = 1

                End If

                ' In delete mode, or with Shift held and no left button, every call ends with a
                ' repaint.
                If DrawMode = DrawingMode.Deleting OrElse
                    ((Control.ModifierKeys = Keys.Shift) AndAlso (Not Control.MouseButtons = Windows.Forms.MouseButtons.Left)) Then
                    Redraw()
                End If

            Catch ex As Exception
            End Try

        End Sub

        'Перерисовываем маску
        Public Sub RepaintMask(ByRef g As Graphics)

            Try

                bckW = mPaintPicture.Width
                bckH = mPaintPicture.Height

                'Первоначальная установка. Чтобы и стиралка тоже работала
                If SclMaskBMP Is Nothing Then SclMaskBMP = New Bitmap(CInt(bckW * WCoef), CInt(bckH * HCoef), PixelFormat.Format32bppPArgb)

                If SclEraseMaskBMP Is Nothing Then
                    SclEraseMaskBMP = New Bitmap(CInt(bckW * WCoef), CInt(bckH * HCoef), PixelFormat.Format32bppPArgb)
                    Dim gr As Graphics = Graphics.FromImage(SclEraseMaskBMP)
                    gr.Clear(Color.FromArgb(255, 255, 255, 255))
                    gr.Dispose()
                    GC.Collect()
                End If

                GraphicsSettings(g)

                ' During a delete drag with MaskBMP present, MaskBMP is shown at the work-area
                ' size. Otherwise the scaled mask is stretched down to the picture box.
                If DrawMode = DrawingMode.Deleting And isMouseDown = True And MaskBMP IsNot Nothing Then
                    g.DrawImage(MaskBMP, New Rectangle(0, 0, bckW, bckH), New Rectangle(0, 0, MaskBMP.Width, MaskBMP.Height), GraphicsUnit.Pixel)
                Else
                    g.DrawImage(SclMaskBMP, New Rectangle(0, 0, mPaintPicture.Width,
                                                          mPaintPicture.Height),
                                         New Rectangle(0, 0, SclMaskBMP.Width, SclMaskBMP.Height), GraphicsUnit.Pixel)
                End If
            Catch ex As Exception
            End Try

        End Sub

        'Пересчитываем коэффициенты рисования мазка
        Private Sub PenWidthUPD()

            'Надо обратиться к структуре оборудования pen, чтобы узнать имеет его или нет
            'Если не имеет, то вырисовываем его с помощью мыши
            If PressCoef <> 1 Then
                ' This replaces any width left from the previous call, so the tilt factor is not
                ' applied twice.
                mPen.Width = LineWidth * PressCoef
                InclineCorrection()
            Else
                If mPen.Width <> LineWidth Then
                    mPen.Width = LineWidth
                End If
            End If

            SetAllPensAcc2mPen()


        End Sub

        'Процедура для коррекции ChangeWidth в зависимости от угла наклона пера
        Private Sub InclineCorrection()

            Static ChWCoef As Single = -1
            Dim ChangeWidth As Single
            'Изменение веса мазка за счёт увеличения его длины. Одновременно может оказаться,
            'что возможно изменение ChangeWidth нужно за счёт региона перекрытий (long) дуги при её поворотах
            Dim DirectionAngle As Single
            Dim CorrectedAltitude As Single

            DirectionAngle = CalculateDirectionAngle()
            ' CorrectedAltitude starts as AzimuthAngle. When it and DirectionAngle have opposite
            ' signs, magnitude moves from one to the other, with the receiver capped at 90.
            ' Example: 30 and -40 become 70 and 0; 60 and -50 sum past 90, so they become 60 - (90
            ' - 50) = 20 and 90.
            CorrectedAltitude = AzimuthAngle

            If (CorrectedAltitude > 0) And (DirectionAngle < 0) Then
                If (CorrectedAltitude + Math.Abs(DirectionAngle)) <= 90 Then
                    CorrectedAltitude = CorrectedAltitude + Math.Abs(DirectionAngle)
                    DirectionAngle = 0
                Else
                    CorrectedAltitude = CorrectedAltitude - (90 - Math.Abs(DirectionAngle))
                    DirectionAngle = 90
                End If
            ElseIf (CorrectedAltitude < 0) And (DirectionAngle > 0) Then
                If (DirectionAngle + Math.Abs(CorrectedAltitude)) <= 90 Then
                    DirectionAngle = DirectionAngle + Math.Abs(CorrectedAltitude)
                    CorrectedAltitude = 0
                Else
                    DirectionAngle = DirectionAngle - (90 - Math.Abs(CorrectedAltitude))
                    CorrectedAltitude = 90
                End If
            End If
            ' The factor grows with the gap between the two angles. With AltitudeCoef 1, a gap of
            ' 0 gives 1 and a gap of 90 gives 1.65. While AltitudeCoef is not negative, tilt can
            ' only widen the pen, never narrow it.
            ChangeWidth = 1 + (0.65 * AltitudeCoef * Math.Abs(DirectionAngle - CorrectedAltitude)) / 90

            mPen.Width *= ChangeWidth

        End Sub

    End Class

End Module
