' Hosts a floating toolbar that drives an ImageClasses.Paint object drawing over a PictureBox
' supplied by the caller. Initialize must run first: it builds the Paint instance, loads saved
' brush settings and selects pencil mode. Until then most handlers do nothing or fail. Mode radio
' buttons, the size and feathering text boxes and the colour dialog push their values into the
' Paint object and persist them with SaveSetting, while tablet packets can switch temporarily into
' delete mode and back. Closing either saves the drawing to the path given at initialisation or
' clears it, then stores the form position and disposes everything.
Option Compare Text

Imports ImageClasses
Imports System.ComponentModel
Imports System.Windows.Forms


Public Class PaintToolForm

    Private WithEvents mPaintPicture As PictureBox = Nothing       'Обрабатываемое изображение
    Private mPaintTool As Paint = Nothing                   'Класс обработки рисунка

    ''' <summary>
    ''' Mode to restore once the inverted tablet pen is lifted; None means no temporary switch is
    ''' pending.
    ''' </summary>
    Private mPrevDrawMode As DrawingMode = DrawingMode.None
    Private mDrawMode As DrawingMode = DrawingMode.Pencil

    ''' <summary>
    ''' Stays None unless OK or Cancel was pressed, so Form_Closing can tell a button close from any
    ''' other close and ask the user.
    ''' </summary>
    Private mResult As DialogResult = DialogResult.None
    Private mResSavePath As String      'Путь для сохранения результатов работы
    Private savingW As Integer          'Ширина области изображения,используемой для создания области сохранения
    Private savingH As Integer          'Высота области изображения,используемой для создания области сохранения
    '---------------------------------
    Private CheckedColor As Color = Color.MediumBlue
    Private NotCheckedColor As Color = Color.MidnightBlue

    Private CheckedColorBgr As Color = Color.Gainsboro
    Private NotCheckedColorBgr As Color = Color.Silver

    ''' <summary>
    ''' Custom palette from the last colour dialog, kept so user-defined colours survive reopening
    ''' the dialog while this form lives; Nothing until the first OK.
    ''' </summary>
    Private CustomColors() As Integer = Nothing
    '------------------------------------------------------------
    Dim WithEvents mWacom As Wacom = Nothing
    '------------------------------------------------------------

    Public Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TranslateAllComponents(Me, Nothing)
        LoadFormSettings()

    End Sub

    'Собственно рисование
    Public Sub Initialize(ByRef paintPicture As PictureBox, ByVal savedBckGrnd As Bitmap, ByVal resSavePath As String, _
    ByVal minX As Integer, ByVal maxX As Integer, ByVal saveW As Integer, ByVal saveH As Integer, ByRef wac As Wacom)

        ' Can be called again on the same form: any previous Paint instance is disposed before a
        ' new one is built over the given picture.
        mPaintPicture = paintPicture

        mResSavePath = resSavePath
        savingW = saveW
        savingH = saveH

        If Not mPaintTool Is Nothing Then
            mPaintTool.Dispose()
            mPaintTool = Nothing
        End If

        mPaintTool = New ImageClasses.Paint(mPaintPicture, savedBckGrnd, resSavePath, minX, maxX, savingW, savingH)

        'Делаем невидимыми всплывающие кнопки при позиционировании поля
        mPaintTool.SetUnvisible()

        InitPaint()

        ' Lets queued paint messages run while the pop-up buttons are hidden, so the field is
        ' redrawn before they are shown again.
        Application.DoEvents()

        'Включаем обратно отображение
        mPaintTool.SetVisible()

        'wacoms
        mWacom = wac
        '------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Clears the references in Paint, picture and tablet order, so tablet packets arriving
    ''' afterwards see mPaintTool as Nothing and do nothing.
    ''' </summary>
    Public Overloads Sub Dispose()
        If Not mPaintTool Is Nothing Then
            mPaintTool.Dispose()
            mPaintTool = Nothing
        End If

        'Cursor устанавливается в Arrow чтобы в главном окне возвращалось обычное состояние курсора
        If Not mPaintPicture Is Nothing Then
            mPaintPicture.Cursor = Cursors.Arrow
            mPaintPicture = Nothing
        End If

        mWacom = Nothing

        MyBase.Dispose()
    End Sub

    'Применить изменения
    Private Sub Apply()
        ' Skipped when the form is closed before Initialize or after disposal; nothing is written
        ' in that case.
        If Not mPaintTool Is Nothing Then
            'Сохраняем рисунок только если инструмент активен
            If mPaintTool.Visible Then
                mPaintTool.SaveResult(mResSavePath)
            End If
        End If
    End Sub

    '=================================================================================================================
    '=================================================================================================================
    'Штучки для работы с планшетом
    Private Sub mWacom_ArrivePacket(ByVal X As Integer, ByVal Y As Integer, ByVal PressCoef As Single) Handles mWacom.ArrivePacket
        ' Guards against re-entry, because checking a radio button below raises CheckedChanged
        ' handlers that can call DoEvents while a packet is still being handled.
        Static Working As Boolean = False
        If Not Working Then
            Working = True

            If Not mPaintTool Is Nothing Then

                ' Zero pressure is treated as the pen leaving the surface, so the current stroke
                ' is finished as if the mouse were released.
                If PressCoef = 0 Then
                    mPaintTool.DoMouseUpUPD()
                End If
                mPaintTool.PressCoef = PressCoef

                ' The inverted pen end switches to deleting, and the normal end restores the mode
                ' that was active before.
                If mWacom.IsInverted Then
                    SetDeleteModeTemporary()
                Else
                    ResetPrevMode()
                End If
            End If

            Working = False
        End If

    End Sub
    '=================================================================================================================
    '=================================================================================================================

    'Загрузка настроек самого рисовалки
    Private Sub InitPaint()
        ' Must run after mPaintTool exists: the colour is written straight into it, and the brush
        ' style setters return without effect when it is Nothing.
        LoadPaintSettings()

        ' Raises rbPencilPaint_CheckedChanged when the value changes; the mode is still set
        ' explicitly below so pencil mode is applied even when the button was already checked.
        rbPencilPaint.Checked = True
        rbPencilPaint.ForeColor = CheckedColor
        rbPencilPaint.BackColor = CheckedColorBgr
        Application.DoEvents()

        mPaintTool.SetVisible()

        mDrawMode = DrawingMode.Pencil
        mPaintTool.SetDrawMode(mDrawMode)

        mPaintTool.SetPen(mPaintTool.PaintColor, trbBrushSize.Value, True)
        pbColor.BackColor = mPaintTool.PaintColor

        ' Assigning the text raises txtBrushSize_TextChanged, which validates the size, applies
        ' the pen and saves the setting.
        txtBrushSize.Text = trbBrushSize.Value

        ArrangeControlsForPencil()
    End Sub

    ''' <summary>
    ''' Default position centres the form in the primary working area; a stored coordinate is used
    ''' only if it does not exceed the working area width or height.
    ''' </summary>
    Private Sub LoadFormSettings()
        'Загрузка настроек
        Dim controlLeft As Integer = CInt(GetSetting("CalvezaPro", "Config", "PaintFormLocation_X", CStr((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2)))
        Dim controlTop As Integer = CInt(GetSetting("CalvezaPro", "Config", "PaintFormLocation_Y", CStr((Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2)))

        If controlLeft <= Screen.PrimaryScreen.WorkingArea.Width Then
            Me.Left = controlLeft
        End If

        If controlTop <= Screen.PrimaryScreen.WorkingArea.Height Then
            Me.Top = controlTop
        End If
    End Sub

    'Загрузка настроек инструмента рисования
    Private Sub LoadPaintSettings()
        Dim intValue As Integer
        Dim rgbValue As Integer
        Dim strValue As String

        'Загрузка настроек
        intValue = CInt(GetSetting("CalvezaPro", "Config", "PaintBrushSize", CStr(5)))
        ' Stored sizes outside 1..50 are ignored and the trackbar keeps its current value.
        If Not ((intValue < 1) Or (intValue > 50)) Then
            trbBrushSize.Value = intValue
        End If

        ' The colour is stored as a signed ARGB integer from ToArgb; the default literal is opaque
        ' black.
        rgbValue = CInt(GetSetting("CalvezaPro", "Config", "PaintColor", CStr(&HFF000000)))
        mPaintTool.PaintColor = Color.FromArgb(rgbValue)

        intValue = CInt(GetSetting("CalvezaPro", "Config", "PaintFeathering", CStr(5)))
        ' Setting txtFeathering.Text raises its TextChanged handler, which moves the trackbar,
        ' calls SetFeather and saves the value again.
        If Not ((intValue < (trbFeathering.Minimum)) Or (intValue > (trbFeathering.Maximum))) Then
            txtFeathering.Text = (intValue)
        End If

        strValue = GetSetting("CalvezaPro", "Config", "BrushStyle", "Round")

        ' Any stored text other than Round or Square leaves the brush style controls untouched.
        If strValue = "Round" Then
            SetBrushStyleRound()
        ElseIf strValue = "Square" Then
            SetBrushStyleSquare()
        End If

    End Sub

    '------------------------------------------------------------------------------------
    '--Изменение мода рисования
    Private Sub CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPencilPaint.CheckedChanged, rbDelete.CheckedChanged
        ' Resets the look of every radio button that is now unchecked; the per-mode handlers below
        ' give the checked one its highlighted colours.
        If rbPencilPaint.Checked = False Then
            rbPencilPaint.ForeColor = NotCheckedColor
            rbPencilPaint.BackColor = NotCheckedColorBgr
        End If

        If rbBrushPaint.Checked = False Then
            rbBrushPaint.ForeColor = NotCheckedColor
            rbBrushPaint.BackColor = NotCheckedColorBgr
        End If

        If rbDelete.Checked = False Then
            rbDelete.ForeColor = NotCheckedColor
            rbDelete.BackColor = NotCheckedColorBgr
        End If

    End Sub

    '--Изменение мода рисования
    Private Sub rbPencilPaint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPencilPaint.CheckedChanged
        ' Only the checked transition acts; the unchecked transition of the previously selected
        ' button is handled by the colour reset above.
        If rbPencilPaint.Checked = True Then
            If Not mPaintTool Is Nothing Then
                sender.ForeColor = CheckedColor
                sender.BackColor = CheckedColorBgr
                Application.DoEvents()
                mDrawMode = DrawingMode.Pencil
                mPaintTool.SetDrawMode(mDrawMode)
                ArrangeControlsForPencil()
            End If
        End If
    End Sub

    '--Изменение мода рисования
    Private Sub ArrangeControlsForPencil()
        ' Width values in the three arrange methods size the form to the visible groups; each
        ' group is placed 2 pixels after the one to its left.
        grbBrushColor.Visible = True
        grbBrushSize.Visible = True
        grbFeathering.Visible = False
        grbUndoDeleteAll.Left = grbBrushColor.Left + grbBrushColor.Width + 2
        grbOKCancel.Left = grbUndoDeleteAll.Left + grbUndoDeleteAll.Width + 2
        Me.Width = 585
    End Sub

    Private Sub rbBrushPaint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBrushPaint.CheckedChanged
        If rbBrushPaint.Checked = True Then
            If Not mPaintTool Is Nothing Then
                sender.ForeColor = CheckedColor
                sender.BackColor = CheckedColorBgr
                Application.DoEvents()
                mDrawMode = DrawingMode.Brush
                mPaintTool.SetDrawMode(mDrawMode)
                ' Brush mode re-sends the current feathering because only this mode uses it and
                ' its group becomes visible.
                FeatheringUPD()
                ArrangeControlsForBrush()
            End If
        End If
    End Sub

    Private Sub ArrangeControlsForBrush()
        grbBrushColor.Visible = True
        grbBrushSize.Visible = True
        grbFeathering.Visible = True

        grbUndoDeleteAll.Left = grbFeathering.Left + grbFeathering.Width + 2
        grbOKCancel.Left = grbUndoDeleteAll.Left + grbUndoDeleteAll.Width + 2
        Me.Width = 695
    End Sub

    Private Sub rbDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDelete.CheckedChanged
        If rbDelete.Checked = True Then
            If Not mPaintTool Is Nothing Then
                sender.ForeColor = CheckedColor
                sender.BackColor = CheckedColorBgr
                Application.DoEvents()
                mDrawMode = DrawingMode.Deleting
                mPaintTool.SetDrawMode(mDrawMode)
                ArrangeControlsForDelete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Colour and feathering are hidden here, so the undo group is placed directly after the brush
    ''' style group.
    ''' </summary>
    Private Sub ArrangeControlsForDelete()
        grbBrushColor.Visible = False
        grbBrushSize.Visible = True
        grbFeathering.Visible = False

        Me.Width = 460
        grbUndoDeleteAll.Left = grbBrushStyle.Left + grbBrushStyle.Width + 2
        grbOKCancel.Left = grbUndoDeleteAll.Left + grbUndoDeleteAll.Width + 2
    End Sub
    '------------------------------------------------------------------------------------
    '--Изменение цвета
    Private Sub cbColorSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbColorSelect.Click
        SetPaintColor()
    End Sub
    Private Sub pbColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbColor.Click
        SetPaintColor()
    End Sub
    '--Изменение цвета
    Private Sub SetPaintColor()
        If Not mPaintTool Is Nothing Then
            If Not (CustomColors Is Nothing) Then
                mPaintTool.myColorDialog.CustomColors = CustomColors
            End If

            ' On OK the pen keeps its current width, and the chosen colour is saved so
            ' LoadPaintSettings restores it next time.
            If mPaintTool.myColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                mPaintTool.SetPen(mPaintTool.myColorDialog.Color, mPaintTool.LineWidth, True)
                pbColor.BackColor = mPaintTool.PaintColor
                CustomColors = mPaintTool.myColorDialog.CustomColors

                SaveSetting("CalvezaPro", "Config", "PaintColor", CStr(mPaintTool.PaintColor.ToArgb()))
            End If
        End If
    End Sub
    '------------------------------------------------------------------------------------
    '--Изменение размера кисти
    Private Sub trbBrushSize_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbBrushSize.Scroll
        ' Only copies the value; txtBrushSize_TextChanged does the validation, pen update and
        ' saving.
        txtBrushSize.Text = trbBrushSize.Value
        Application.DoEvents()
    End Sub
    Private Sub txtBrushSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBrushSize.TextChanged
        ' Stops recursion: reverting the text to PrevValue raises TextChanged again, which returns
        ' at once while this flag is set.
        Static Dim Processing As Boolean = False

        If Not mPaintTool Is Nothing Then
            If Not Processing Then
                Processing = True
                ' Static local, initialised once on first use from the trackbar, then updated only
                ' after a valid entry.
                Static Dim PrevValue As Integer = trbBrushSize.Value

                ' Non-numeric or out-of-range text, such as "abc" or a number above
                ' trbBrushSize.Maximum, is replaced by the last accepted value and nothing is
                ' applied or saved.
                If Not IsNumeric(txtBrushSize.Text) Then
                    txtBrushSize.Text = PrevValue
                ElseIf (CInt(txtBrushSize.Text) < trbBrushSize.Minimum) Or (CInt(txtBrushSize.Text) > trbBrushSize.Maximum) Then
                    txtBrushSize.Text = PrevValue
                Else

                    trbBrushSize.Value = CInt(txtBrushSize.Text)
                    PrevValue = trbBrushSize.Value

                    mPaintTool.SetPen(mPaintTool.PaintColor, trbBrushSize.Value, True)
                    'Запоминаем установленные параметры инструмента
                    SaveSetting("CalvezaPro", "Config", "PaintBrushSize", CStr(trbBrushSize.Value))
                End If

                Processing = False
            End If
        End If
    End Sub
    '------------------------------------------------------------------------------------
    '--Изменение Feathering
    Private Sub trbFeathering_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbFeathering.Scroll
        txtFeathering.Text = trbFeathering.Value
        Application.DoEvents()
    End Sub
    Private Sub txtFeathering_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFeathering.TextChanged
        ' Same guard and revert pattern as txtBrushSize_TextChanged, for the feathering value.
        Static Dim Processing As Boolean = False

        If Not mPaintTool Is Nothing Then
            If Not Processing Then
                Processing = True
                Static Dim PrevValue As Integer = trbFeathering.Value

                If Not IsNumeric(txtFeathering.Text) Then
                    txtFeathering.Text = (PrevValue)
                ElseIf (CInt(txtFeathering.Text) < trbFeathering.Minimum) Or (CInt(txtFeathering.Text) > trbFeathering.Maximum) Then
                    txtFeathering.Text = (PrevValue)
                Else

                    trbFeathering.Value = CInt(txtFeathering.Text)
                    PrevValue = trbFeathering.Value

                    FeatheringUPD()
                    'Запоминаем установленные параметры инструмента
                    SaveSetting("CalvezaPro", "Config", "PaintFeathering", CStr(trbFeathering.Value))
                End If

                Processing = False
            End If
        End If
    End Sub
    '--Обработка изменения Feathering
    Private Sub FeatheringUPD()
        ' Inverts the slider: with Maximum 10 and Value 3 the feather passed is (10 - 3 + 1) * 5 =
        ' 40, while Value equal to Maximum gives 5, so a higher slider value gives a smaller
        ' argument.
        mPaintTool.SetFeather((trbFeathering.Maximum - trbFeathering.Value + 1) * 5)
    End Sub
    '------------------------------------------------------------------------------------
    '--Сделать Undo
    Private Sub cbUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUndo.Click
        Undo()
    End Sub
    ''' <summary>
    ''' Public entry points like this and ClearAll call mPaintTool without a check, so Initialize
    ''' must have run first.
    ''' </summary>
    Public Sub Undo()
        mPaintTool.Undo()
    End Sub
    '------------------------------------------------------------------------------------
    '--Стереть всё
    Private Sub cbDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeleteAll.Click
        ClearAll()
    End Sub
    Public Sub ClearAll()
        mPaintTool.DeleteAll()
    End Sub

    Private Sub SetDeleteModeTemporary()
        ' Only the first inverted packet records the mode; later packets while already deleting
        ' would otherwise overwrite it with Deleting.
        If mDrawMode <> DrawingMode.Deleting Then
            mPrevDrawMode = mDrawMode
            ' Checking the button raises rbDelete_CheckedChanged, which sets the draw mode and
            ' rearranges the controls.
            rbDelete.Checked = True
        End If
    End Sub

    Private Sub ResetPrevMode()
        ' Does nothing unless a mode was saved by SetDeleteModeTemporary, so ordinary packets from
        ' the normal pen end leave the user's own choice alone. Example: Brush active, eraser
        ' used, pen flipped back gives rbBrushPaint checked and mPrevDrawMode reset to None.
        If mPrevDrawMode <> DrawingMode.None AndAlso mPrevDrawMode <> DrawingMode.Deleting Then
            If mPrevDrawMode = DrawingMode.Pencil Then
                rbPencilPaint.Checked = True
            ElseIf mPrevDrawMode = DrawingMode.Brush Then
                rbBrushPaint.Checked = True
            End If

            mPrevDrawMode = DrawingMode.None
        End If
    End Sub

    '----------------------------------------------------------------------------
    Private Sub tsbBrushStyle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tsbBrushStyle.MouseMove
        'ToolStrip1 вырывает фокус активного окна, делаем вид что окно не активно
        Me.Select()
    End Sub

    Private Sub tsbBrushStyle_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbBrushStyle.ButtonClick
        ' A click on the main part of the split button opens the menu as well, so both parts
        ' behave the same.
        Me.tsbBrushStyle.ShowDropDown()
    End Sub

    '----------------------------------------------------------------------------
    Private Sub tsmiRoundBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiRoundBrush.Click
        SetBrushStyleRound()
    End Sub

    ''' <summary>
    ''' Persists the choice and applies it to the Paint object; does nothing when mPaintTool is
    ''' Nothing, including the menu and check marks.
    ''' </summary>
    Private Sub SetBrushStyleRound()
        If Not mPaintTool Is Nothing Then
            tsmiRoundBrush.Checked = True
            tsmiSquareBrush.Checked = False
            tsbBrushStyle.Text = (tsmiRoundBrush.Text)
            tsbBrushStyle.Image = (tsmiRoundBrush.Image)

            'Запоминаем установленные параметры инструмента
            SaveSetting("CalvezaPro", "Config", "BrushStyle", "Round")
            mPaintTool.SetBrushStyle(BrushStyle.Round)
        End If
    End Sub

    Private Sub tsmiSquareBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiSquareBrush.Click
        SetBrushStyleSquare()
    End Sub

    Private Sub SetBrushStyleSquare()
        If Not mPaintTool Is Nothing Then
            tsmiRoundBrush.Checked = False
            tsmiSquareBrush.Checked = True
            tsbBrushStyle.Text = (tsmiSquareBrush.Text)
            tsbBrushStyle.Image = (tsmiSquareBrush.Image)

            'Запоминаем установленные параметры инструмента
            SaveSetting("CalvezaPro", "Config", "BrushStyle", "Square")
            mPaintTool.SetBrushStyle(BrushStyle.Square)
        End If
    End Sub

    '----------------------------------------------------------------------------
    'Завершение работы по выбору пользователя 
    Private Sub cbOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOK.Click
        ' Hiding the form and invalidating the picture lets the picture repaint without the
        ' toolbar before Close runs Form_Closing, which applies the result.
        mResult = DialogResult.OK

        Me.Visible = False
        mPaintPicture.Invalidate()

        Me.Close()
    End Sub

    Private Sub cbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCancel.Click
        mResult = DialogResult.Cancel

        Me.Visible = False
        mPaintPicture.Invalidate()

        Me.Close()
    End Sub

    ''' <summary>
    ''' OK saves the drawing, Cancel erases it, and any other close asks the user and then follows
    ''' the same two paths.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If (mResult = DialogResult.OK) Then
            Apply()
        ElseIf (mResult = DialogResult.Cancel) Then
            ClearAll()
        Else
            If (MsgBox(TRE("Do you want to save the Painting?"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                mResult = DialogResult.OK
                Apply()
            Else
                mResult = DialogResult.Cancel
                ClearAll()
            End If
        End If

        'Запоминаем текущее положение
        SaveSetting("CalvezaPro", "Config", "PaintFormLocation_X", CStr(Me.Left))
        SaveSetting("CalvezaPro", "Config", "PaintFormLocation_Y", CStr(Me.Top))

        ' Releases the Paint object and resets the picture cursor; closing therefore always ends
        ' the drawing session, so the form needs Initialize again before reuse.
        Me.Dispose()
    End Sub

    '----------------------------------------------------------------------------

    End Class
