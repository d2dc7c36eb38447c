' Hosts a painting session over a picture box: it wraps an ImageClasses.Paint layer, keeps a
' working copy of the bitmap, and maps tool buttons, trackbars and tablet packets onto that
' layer's draw mode, pen, feather and fill settings. Init must run first; it builds the Paint
' layer, restores saved tool settings and can hand the image to an external editor. ReloadImage
' later reads the edited file back. Apply and Close write the painted result into the working
' bitmap and pass it out through InsertImage. Option Compare Text makes every string = and <>
' below case-insensitive, so "round" matches "Round" and ".PNG" matches ".png".
Option Compare Text

Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports VBTablet
Imports ImageClasses

Public Class PaintControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Paint layer that does the actual drawing; it is replaced on each Init and disposed in Close,
    ''' and most handlers return early while it is Nothing.
    ''' </summary>
    Private WithEvents mPaint As ImageClasses.Paint = Nothing
    ''' <summary>
    ''' Current tool mode; it is read by IsFillingMode and saved into mPrevDrawMode while the tablet
    ''' pen is inverted.
    ''' </summary>
    Private mDrawMode As DrawingMode = DrawingMode.Pencil
    ''' <summary>
    ''' Mode to restore after a temporary switch to Deleting; None means nothing is pending.
    ''' </summary>
    Private mPrevDrawMode As DrawingMode = DrawingMode.None
    Private WithEvents pbPicture As PictureBox
    ''' <summary>
    ''' Working copy of the image; Apply paints into it and ReloadImage reloads into it.
    ''' </summary>
    Private PictureBitMap As Bitmap = Nothing
    Private PrevPicBitMap As Bitmap = Nothing
    Private TemplatesArray As ArrayList = Nothing
    Private mTemplate As TemplateProperty = Nothing
    Private isDrawTemplates As Boolean
    Private CheckedColor As Color = Color.MediumBlue
    Private NotCheckedColor As Color = Color.MidnightBlue
    Private CheckedColorBgr As Color = Color.Gainsboro
    Private NotCheckedColorBgr As Color = Color.Silver
    Private CustomColors As Integer() = Nothing
    Private lblOpening As Label = Nothing
    ''' <summary>
    ''' Path reported to Close; DoOpenInPhotoShop and ReloadImage move it to the exported or
    ''' reloaded file.
    ''' </summary>
    Private mSrcPath As String
    ''' <summary>
    ''' File handed to the external editor; it stays Nothing until DoOpenInPhotoShop runs, and
    ''' ReloadImage does nothing until then.
    ''' </summary>
    Private mDstPath As String
    ''' <summary>
    ''' File this control created itself, which DeleteCreatedFile may remove when a differently
    ''' named file replaces it.
    ''' </summary>
    Private mCreatPath As String
    ''' <summary>
    ''' Path given to Init; DeleteCreatedFile never deletes this file.
    ''' </summary>
    Private mOrigPath As String
    ''' <summary>
    ''' Nothing until an external edit starts, False while one is open, and True once ReloadImage
    ''' has loaded the result.
    ''' </summary>
    Private mReloaded As Boolean?
    Private WithEvents mWacom As Wacom = Nothing
    Public Event InsertImage(ByVal _PictureBitMap As Bitmap)
    Public Event SetProgressVisible(ByVal MaxVal As Integer)
    Public Event IncreaseProgressBar()
    Public Event SetProgressUnvisible()
    Public Event GlobalUndo()
    Public Event SelectionVisible()
    Public Event SelectionUnvisible()

    Public Sub New()
        InitializeComponent()
        TranslateAllComponents(Me, ToolTip1)
    End Sub

    Public ReadOnly Property SrcPath() As String
        Get
            Return mSrcPath
        End Get
    End Property

    Public ReadOnly Property IsReloaded() As Boolean?
        Get
            Return mReloaded
        End Get
    End Property

    ''' <summary>
    ''' The steps run in a fixed order. The bitmap is cloned first, then the old Paint layer is
    ''' disposed and a new one is built. InitPaint needs that layer for colour and brush style.
    ''' InitPH needs pbPicture to centre its label and must create lblOpening before OpenInPhotoShop
    ''' shows it. The tablet is wired up last.
    ''' </summary>
    Public Sub Init(ByRef _pbPicture As PictureBox, ByRef _PictureBitMap As Bitmap, _
                    ByVal ImagePath As String, _
                    ByVal isOpenInPH As Boolean, _
                    ByRef _Wacom As Wacom, _
                    Optional ByVal _Templates As ArrayList = Nothing, _
                    Optional ByVal _TemplateIndex As Integer = -1, _
                    Optional ByVal _SelectInfo As AreaSelectInfo = Nothing)

        pbPicture = _pbPicture

        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        ' Clones so that disposing our copy in Close or Init never disposes the caller's bitmap.
        PictureBitMap = _PictureBitMap.Clone()
        If PrevPicBitMap IsNot Nothing Then PrevPicBitMap.Dispose()
        PrevPicBitMap = PictureBitMap.Clone()
        ' A template is picked only when both a list and a non-negative index are given; template
        ' drawing is on only for index 0.
        If (_Templates IsNot Nothing) And (_TemplateIndex >= 0) Then
            TemplatesArray = _Templates
            mTemplate = _Templates(_TemplateIndex)
            isDrawTemplates = (_TemplateIndex = 0)
        Else
            TemplatesArray = Nothing
            mTemplate = Nothing
        End If

        If mPaint IsNot Nothing Then
            mPaint.Dispose()
            mPaint = Nothing
        End If
        mPaint = New ImageClasses.Paint(pbPicture)
        InitPaint()
        If _SelectInfo IsNot Nothing Then UpdateSelection(_SelectInfo)

        mSrcPath = ImagePath
        mOrigPath = ImagePath
        InitPH()
        If isOpenInPH Then OpenInPhotoShop()
        mWacom = _Wacom
    End Sub

    ''' <summary>
    ''' Resizes the Paint layer to the picture box only while the layer is shown.
    ''' </summary>
    Public Sub UpdateSize()
        If mPaint IsNot Nothing Then
            If mPaint.Visible Then mPaint.Resize(pbPicture.Width, pbPicture.Height)
        End If
    End Sub

    ''' <summary>
    ''' Merges the painted strokes into PictureBitMap, hides the layer and hands the bitmap out
    ''' through InsertImage. If erasing was used, the caller's path gets a .pfx extension, for
    ''' example dir\a.png becomes dir\a.pfx.
    ''' </summary>
    Public Sub Apply(ByRef _SrcPath As String)
        If mPaint IsNot Nothing Then
            If mPaint.Visible Then
                mPaint.Apply(PictureBitMap)
                mPaint.Visible = False
                RaiseEvent InsertImage(PictureBitMap)
                If mPaint.isWasErase Then _SrcPath = Path.GetDirectoryName(_SrcPath) & "\" & Path.GetFileNameWithoutExtension(_SrcPath) & ".pfx"
            End If
        End If
    End Sub

    ''' <summary>
    ''' A non-empty mSrcPath overrides the caller's path before Apply, so an exported or reloaded
    ''' file name reaches the caller. Apply must run before the bitmaps are disposed. The timer is
    ''' stopped so its tick cannot touch the disposed label.
    ''' </summary>
    Public Sub Close(ByRef _SrcPath As String)

        If mSrcPath <> "" Then _SrcPath = mSrcPath
        Apply(_SrcPath)
        If mPaint IsNot Nothing Then
            mPaint.Dispose()
            mPaint = Nothing
        End If
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        If PrevPicBitMap IsNot Nothing Then
            PrevPicBitMap.Dispose()
            PrevPicBitMap = Nothing
        End If
        Timer1.Enabled = False
        If lblOpening IsNot Nothing Then
            lblOpening.Dispose()
            lblOpening = Nothing
        End If
        ' The picture box is repainted at once so that leftover layer drawing disappears, and then
        ' the reference is dropped.
        If pbPicture IsNot Nothing Then
            pbPicture.Invalidate()
            pbPicture.Update()
            pbPicture = Nothing
        End If

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Replaces only the working bitmap with a clone; PrevPicBitMap is kept as it is.
    ''' </summary>
    Public Sub ResetImage(ByRef _PictureBitMap As Bitmap)
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        PictureBitMap = _PictureBitMap.Clone()
        UpdateSize()

    End Sub

    Public Sub SetActive()
        mPaint.SetVisible()
    End Sub

    Public Sub SetNonactive()
        mPaint.SetUnvisible()
    End Sub

    Private Sub mPaint_SetProgressVisible(ByVal MaxVal As Integer) Handles mPaint.SetProgressVisible
        RaiseEvent SetProgressVisible(MaxVal)
    End Sub

    Private Sub mPaint_SetProgressUnvisible() Handles mPaint.SetProgressUnvisible
        RaiseEvent SetProgressUnvisible()
    End Sub

    Private Sub mPaint_IncreaseProgressBar() Handles mPaint.IncreaseProgressBar
        RaiseEvent IncreaseProgressBar()
    End Sub

    Public Sub UpdateSelection(ByVal _SelectInfo As AreaSelectInfo)
        mPaint.UpdateSelection(_SelectInfo)
    End Sub

    ''' <summary>
    ''' The static flag drops packets that arrive while one is still being handled. This can happen
    ''' because switching the delete radio button calls Application.DoEvents. Zero pressure ends the
    ''' stroke as a mouse-up.
    ''' </summary>
    Private Sub mWacom_ArrivePacket(ByVal X As Integer, ByVal Y As Integer, ByVal PressCoef As Single) Handles mWacom.ArrivePacket
        Static isAllowMouseMove As Boolean = True
        If Not isAllowMouseMove Then Return
        isAllowMouseMove = False

        If mPaint IsNot Nothing Then
            If PressCoef = 0.0! Then mPaint.DoMouseUpUPD()
            mPaint.PressCoef = PressCoef

            ' Altitude is mapped to a coefficient clamped to 0..1 and offset by 1. For example, an
            ' altitude of 575 gives 1 - 275/550 = 0.5, so AltitudeCoef is 1.5. An altitude of 300
            ' or below gives 2, and 850 or above gives 1.
            Dim tmpAzimKoef As Single = 1.0! - (mWacom.AltitudeVal - 300) / 550
            If tmpAzimKoef > 1.0! Then tmpAzimKoef = 1.0!
            If tmpAzimKoef < 0.0! Then tmpAzimKoef = 0.0!
            mPaint.AltitudeCoef = 1.0! + tmpAzimKoef

            ' AzimuthVal/10 is rounded into an Integer and shifted per half-turn. For example,
            ' 1200 gives 120 and then 30, and 2700 gives 270 and then 0. A value of exactly 180
            ' takes the first branch and gives 90. Values outside 0..360 pass through unchanged.
            Dim tmpAngle As Integer = mWacom.AzimuthVal / 10
            If (0 <= tmpAngle And tmpAngle <= 180) Then
                tmpAngle = tmpAngle - 90

            ElseIf (180 <= tmpAngle And tmpAngle <= 360) Then
                tmpAngle = tmpAngle - 270
            End If

            mPaint.AzimuthAngle = tmpAngle

            ' While the pen reports inverted, the delete tool is forced on. The first upright
            ' packet afterwards restores the earlier tool.
            If mWacom.IsInverted Then
                SetDeleteModeTemporary()
            Else
                ResetPrevMode()
            End If

        End If
        isAllowMouseMove = True
    End Sub

    ''' <summary>
    ''' Checking rbPencilPaint raises no event if it was already checked, so its colours, the mode
    ''' and the pen are set directly here. Setting txtBrushSize.Text last fires its TextChanged,
    ''' which applies the pen and saves the size.
    ''' </summary>
    Private Sub InitPaint()
        LoadPaintSettings()

        rbPencilPaint.Checked = True
        rbPencilPaint.ForeColor = CheckedColor
        rbPencilPaint.BackColor = CheckedColorBgr
        Application.DoEvents()
        mPaint.SetVisible()
        mDrawMode = DrawingMode.Pencil
        mPaint.SetDrawMode(mDrawMode)
        mPaint.SetPen(mPaint.PaintColor, trbBrushSize.Value, True)
        pbColor.BackColor = mPaint.PaintColor
        gpbBrushColor.Visible = True
        pbFillColor.BackColor = mPaint.PaintColor
        txtBrushSize.Text = trbBrushSize.Value
    End Sub

    ''' <summary>
    ''' GetSetting returns strings that are converted implicitly. A saved brush size outside 1..50,
    ''' or a feather value outside the trackbar range, is ignored. Setting txtFeathering.Text
    ''' triggers its TextChanged, which moves the trackbar and applies the feather. An unknown style
    ''' string leaves the menu unchanged.
    ''' </summary>
    Private Sub LoadPaintSettings()
        Dim BrushSize As Integer = GetSetting("CalvezaPro", "Config", "PaintBrushSize", 5)
        If (BrushSize >= 1 And BrushSize <= 50) Then trbBrushSize.Value = BrushSize
        Dim Color_ As Integer = GetSetting("CalvezaPro", "Config", "PaintColor", Color.Black.ToArgb())
        mPaint.PaintColor = Color.FromArgb(Color_)
        Dim Feathering As Integer = GetSetting("CalvezaPro", "Config", "PaintFeathering", 5)
        If (Feathering >= trbFeathering.Minimum And Feathering <= trbFeathering.Maximum) Then txtFeathering.Text = Feathering
        Dim BrushStyle As String = GetSetting("CalvezaPro", "Config", "BrushStyle", "Round")
        If BrushStyle = "Round" Then
            SetBrushStyleRound()
        ElseIf BrushStyle = "Square" Then
            SetBrushStyleSquare()
        End If
    End Sub

    ''' <summary>
    ''' Shared handler that greys out every tool button that is not checked. The per-button handlers
    ''' below colour the checked one and set the mode.
    ''' </summary>
    Private Sub CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPencilPaint.CheckedChanged, rbBrushPaint.CheckedChanged, rbDelete.CheckedChanged, rbFill.CheckedChanged, rbErase.CheckedChanged
        If mPaint Is Nothing Then Return

        If Not rbPencilPaint.Checked Then
            rbPencilPaint.ForeColor = NotCheckedColor
            rbPencilPaint.BackColor = NotCheckedColorBgr
        End If
        If Not rbBrushPaint.Checked Then
            rbBrushPaint.ForeColor = NotCheckedColor
            rbBrushPaint.BackColor = NotCheckedColorBgr
        End If
        If Not rbDelete.Checked Then
            rbDelete.ForeColor = NotCheckedColor
            rbDelete.BackColor = NotCheckedColorBgr
        End If
        If Not rbErase.Checked Then
            rbErase.ForeColor = NotCheckedColor
            rbErase.BackColor = NotCheckedColorBgr
        End If
        If Not rbFill.Checked Then
            rbFill.ForeColor = NotCheckedColor
            rbFill.BackColor = NotCheckedColorBgr
        End If
    End Sub

    Private Sub rbPencilPaint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPencilPaint.CheckedChanged
        If mPaint Is Nothing Then Return

        sender.ForeColor = CheckedColor
        sender.BackColor = CheckedColorBgr
        Application.DoEvents()
        mDrawMode = DrawingMode.Pencil
        mPaint.SetDrawMode(mDrawMode)
        gpbBrushColor.Visible = True
        grbBrushSizeAndStyle.Visible = True
        grbFeathering.Visible = False
        grbFill.Visible = False
        RaiseEvent SelectionUnvisible()
    End Sub

    ''' <summary>
    ''' Brush is the only mode that uses feathering, so the current feather value is pushed to the
    ''' layer on entry.
    ''' </summary>
    Private Sub rbBrushPaint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBrushPaint.CheckedChanged
        If mPaint Is Nothing Then Return

        sender.ForeColor = CheckedColor
        sender.BackColor = CheckedColorBgr
        Application.DoEvents()
        mDrawMode = DrawingMode.Brush
        mPaint.SetDrawMode(mDrawMode)
        FeatheringUPD()
        gpbBrushColor.Visible = True
        grbBrushSizeAndStyle.Visible = True
        grbFeathering.Visible = True
        grbFill.Visible = False
        RaiseEvent SelectionUnvisible()
    End Sub

    Private Sub rbDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDelete.CheckedChanged
        If mPaint Is Nothing Then Return

        sender.ForeColor = CheckedColor
        sender.BackColor = CheckedColorBgr
        Application.DoEvents()
        mDrawMode = DrawingMode.Deleting
        mPaint.SetDrawMode(mDrawMode)
        gpbBrushColor.Visible = False
        grbBrushSizeAndStyle.Visible = True
        grbFeathering.Visible = False
        grbFill.Visible = False
        RaiseEvent SelectionUnvisible()
    End Sub

    Private Sub rbErase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbErase.CheckedChanged
        If mPaint Is Nothing Then Return

        sender.ForeColor = CheckedColor
        sender.BackColor = CheckedColorBgr
        Application.DoEvents()
        mDrawMode = DrawingMode.Erasing
        mPaint.SetDrawMode(mDrawMode)
        gpbBrushColor.Visible = False
        grbBrushSizeAndStyle.Visible = True
        grbFeathering.Visible = False
        grbFill.Visible = False
        RaiseEvent SelectionUnvisible()
    End Sub

    ''' <summary>
    ''' Fill also raises SelectionVisible, while every other tool raises SelectionUnvisible.
    ''' </summary>
    Private Sub rbFill_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFill.CheckedChanged
        If mPaint Is Nothing Then Return
        If Not rbFill.Checked Then Return

        sender.ForeColor = CheckedColor
        sender.BackColor = CheckedColorBgr
        Application.DoEvents()
        mDrawMode = DrawingMode.Filling
        mPaint.SetDrawMode(mDrawMode)
        gpbBrushColor.Visible = False
        grbBrushSizeAndStyle.Visible = False
        grbFeathering.Visible = False
        grbFill.Visible = True
        RaiseEvent SelectionVisible()
    End Sub

    Private Sub cbColorSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbColorSelect.Click
        SetPaintColor()
    End Sub

    Private Sub pbColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbColor.Click
        SetPaintColor()
    End Sub

    Private Sub cbFillColorSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFillColorSelect.Click
        SetPaintColor()
    End Sub

    Private Sub pbFillColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbFillColor.Click
        SetPaintColor()
    End Sub

    ''' <summary>
    ''' One colour serves both stroke and fill, so both swatches show it. The dialog's custom
    ''' colours are kept between openings, and the chosen colour is saved as an ARGB integer.
    ''' </summary>
    Private Sub SetPaintColor()
        If mPaint Is Nothing Then Return

        If CustomColors IsNot Nothing Then mPaint.myColorDialog.CustomColors = CustomColors
        If mPaint.myColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mPaint.SetPen(mPaint.myColorDialog.Color, mPaint.LineWidth, True)
            pbColor.BackColor = mPaint.PaintColor
            pbFillColor.BackColor = mPaint.PaintColor
            CustomColors = mPaint.myColorDialog.CustomColors
            SaveSetting("CalvezaPro", "Config", "PaintColor", mPaint.PaintColor.ToArgb)
        End If
    End Sub

    Private Sub cbDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeleteAll.Click
        mPaint.DeleteAll()
    End Sub

    ''' <summary>
    ''' Only the text box is updated here; its TextChanged handler applies and saves the value.
    ''' </summary>
    Private Sub trbBrushSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbBrushSize.Scroll
        txtBrushSize.Text = trbBrushSize.Value
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The static flag blocks the re-entry caused when this handler rewrites the text. Non-numeric
    ''' or out-of-range input is replaced with the last accepted value, which starts as the trackbar
    ''' value on the first call. A valid value moves the trackbar, resets the pen width and is
    ''' saved.
    ''' </summary>
    Private Sub txtBrushSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBrushSize.TextChanged
        If mPaint Is Nothing Then Return

        Static isAllowTextChanged As Boolean = True
        If Not isAllowTextChanged Then Return
        isAllowTextChanged = False

        Static mPrevValue As Integer = trbBrushSize.Value
        If Not IsNumeric(txtBrushSize.Text) Then
            txtBrushSize.Text = mPrevValue
            isAllowTextChanged = True
            Return
        End If

        If (CInt(txtBrushSize.Text) >= trbBrushSize.Minimum And CInt(txtBrushSize.Text) <= trbBrushSize.Maximum) Then
            trbBrushSize.Value = CInt(txtBrushSize.Text)
            mPrevValue = trbBrushSize.Value
            mPaint.SetPen(mPaint.PaintColor, trbBrushSize.Value, True)
            SaveSetting("CalvezaPro", "Config", "PaintBrushSize", trbBrushSize.Value)
        Else
            txtBrushSize.Text = mPrevValue
        End If
        isAllowTextChanged = True
    End Sub

    Private Sub trbFeathering_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbFeathering.Scroll
        txtFeathering.Text = trbFeathering.Value
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Same guarded validation as txtBrushSize_TextChanged, applied to the feather trackbar and its
    ''' saved setting.
    ''' </summary>
    Private Sub txtFeathering_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFeathering.TextChanged
        If mPaint Is Nothing Then Return

        Static isAllowTextChanged As Boolean = True
        If Not isAllowTextChanged Then Return
        isAllowTextChanged = False

        Static mPrevValue As Integer = trbFeathering.Value
        If Not IsNumeric(txtFeathering.Text) Then
            txtFeathering.Text = mPrevValue
            isAllowTextChanged = True
            Return
        End If

        If (CInt(txtFeathering.Text) >= trbFeathering.Minimum And CInt(txtFeathering.Text) <= trbFeathering.Maximum) Then
            trbFeathering.Value = CInt(txtFeathering.Text)
            mPrevValue = trbFeathering.Value
            FeatheringUPD()
            SaveSetting("CalvezaPro", "Config", "PaintFeathering", trbFeathering.Value)
        Else
            txtFeathering.Text = mPrevValue
        End If
        isAllowTextChanged = True
    End Sub

    ''' <summary>
    ''' Inverts the trackbar into a feather amount. With a Maximum of 10, a value of 10 gives
    ''' (10-10+1)*5 = 5 and a value of 1 gives 50.
    ''' </summary>
    Private Sub FeatheringUPD()
        mPaint.SetFeather((trbFeathering.Maximum - trbFeathering.Value + 1) * 5)
    End Sub

    Private Sub trbFillTransparency_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbFillTransparency.Scroll
        txtFillTransparency.Text = trbFillTransparency.Value
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' There is no re-entry flag here. Rewriting the text with mPrevValue re-enters once, and that
    ''' value is already valid, so the handler stops. The transparency is not saved to the settings.
    ''' </summary>
    Private Sub txtFillTransparency_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFillTransparency.TextChanged
        If mPaint Is Nothing Then Return

        Static mPrevValue As Integer = trbFillTransparency.Value
        If Not IsNumeric(txtFillTransparency.Text) Then
            txtFillTransparency.Text = mPrevValue
        ElseIf (CInt(txtFillTransparency.Text) >= trbFillTransparency.Minimum And CInt(txtFillTransparency.Text) <= trbFillTransparency.Maximum) Then
            trbFillTransparency.Value = CInt(txtFillTransparency.Text)
            mPrevValue = trbFillTransparency.Value
            mPaint.SetFillCoefficient(trbFillTransparency.Value)
        Else
            txtFillTransparency.Text = mPrevValue
        End If
    End Sub

    Private Sub tsbBrushStyle_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBrushStyle.ButtonClick
        tsbBrushStyle.ShowDropDown()
    End Sub

    Private Sub tsmiRoundBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiRoundBrush.Click
        SetBrushStyleRound()
    End Sub

    ''' <summary>
    ''' Updates the menu check marks and button face, saves the choice and applies it; it is also
    ''' called while loading settings.
    ''' </summary>
    Private Sub SetBrushStyleRound()
        If mPaint Is Nothing Then Return

        tsmiRoundBrush.Checked = True
        tsmiSquareBrush.Checked = False
        tsbBrushStyle.Text = tsmiRoundBrush.Text
        tsbBrushStyle.Image = tsmiRoundBrush.Image
        SaveSetting("CalvezaPro", "Config", "BrushStyle", "Round")
        mPaint.SetBrushStyle(BrushStyle.Round)
    End Sub

    Private Sub tsmiSquareBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiSquareBrush.Click
        SetBrushStyleSquare()
    End Sub

    Private Sub SetBrushStyleSquare()
        If mPaint Is Nothing Then Return

        tsmiRoundBrush.Checked = False
        tsmiSquareBrush.Checked = True
        tsbBrushStyle.Text = tsmiSquareBrush.Text
        tsbBrushStyle.Image = tsmiSquareBrush.Image
        SaveSetting("CalvezaPro", "Config", "BrushStyle", "Square")
        mPaint.SetBrushStyle(BrushStyle.Square)
    End Sub

    ''' <summary>
    ''' Undo inside the paint layer comes first. GlobalUndo is raised only when there is no layer or
    ''' the layer has nothing to undo.
    ''' </summary>
    Public Sub Undo()
        If mPaint Is Nothing OrElse Not mPaint.Undo Then
            RaiseEvent GlobalUndo()
        End If
    End Sub

    Public Function IsFillingMode() As Boolean
        Return (mDrawMode = DrawingMode.Filling)
    End Function

    ''' <summary>
    ''' Returns early if delete mode is already active, so repeated inverted packets cannot
    ''' overwrite the saved mode with Deleting. Checking rbDelete triggers its handler, which sets
    ''' mDrawMode.
    ''' </summary>
    Private Sub SetDeleteModeTemporary()
        If mDrawMode = DrawingMode.Deleting Then Return
        mPrevDrawMode = mDrawMode
        rbDelete.Checked = True
    End Sub

    ''' <summary>
    ''' Restores the saved tool by checking its button and clears the saved mode to None, so later
    ''' upright packets do nothing. If the user was already in delete mode, nothing was saved and
    ''' nothing is restored.
    ''' </summary>
    Private Sub ResetPrevMode()
        If mPrevDrawMode = DrawingMode.None OrElse mPrevDrawMode = DrawingMode.Deleting Then Return
        If mPrevDrawMode = DrawingMode.Pencil Then
            rbPencilPaint.Checked = True
        ElseIf mPrevDrawMode = DrawingMode.Brush Then
            rbBrushPaint.Checked = True
        ElseIf mPrevDrawMode = DrawingMode.Erasing Then
            rbErase.Checked = True
        ElseIf mPrevDrawMode = DrawingMode.Filling Then
            rbFill.Checked = True
        End If
        mPrevDrawMode = DrawingMode.None
    End Sub

    ''' <summary>
    ''' Looks for a file with the same base name and a different extension, for example a.tif saved
    ''' next to the exported a.png. If one is found, the file this control created is deleted and
    ''' the new path is used. The accepted file is loaded into PictureBitMap and sent out through
    ''' InsertImage, and its path becomes mSrcPath for Close.
    ''' </summary>
    Public Sub ReloadImage()
        If mDstPath Is Nothing Then Return
        Dim NewPath As String = SearchNewPhShFile(mDstPath)
        Dim ext As String = Path.GetExtension(NewPath).ToLower
        If (ext = ".jpg") Or (ext = ".jpeg") Or (ext = ".bmp") Or (ext = ".gif") Or (ext = ".frg") Or (ext = ".tif") Or (ext = ".tiff") Or (ext = ".png") Or (ext = ".pfx") Then
            If mDstPath.ToLower <> NewPath.ToLower Then
                DeleteCreatedFile()
                mDstPath = NewPath
            End If
            mSrcPath = mDstPath
            mCreatPath = mDstPath
            mReloaded = True
            ImageFunctions.ReadImage(PictureBitMap, mSrcPath)
            RaiseEvent InsertImage(PictureBitMap)
        Else
            MsgBox(TRE("File saved with a not appropriate extension"))
        End If
    End Sub

    ''' <summary>
    ''' Disposes the previous label together with the font it was given here. The new label is
    ''' centred over the picture box; for an 800x600 box, Left is (800-277)/2 = 261.5, which rounds
    ''' to 262, and Top is 280. Setting the checkbox fires its handler, which writes the same value
    ''' back.
    ''' </summary>
    Private Sub InitPH()
        If lblOpening IsNot Nothing Then
            Dim OldFont As Font = lblOpening.Font
            lblOpening.Dispose()
            OldFont.Dispose()
        End If
        lblOpening = New Label
        lblOpening.Visible = False
        lblOpening.Width = 277
        lblOpening.Height = 40
        lblOpening.Left = (pbPicture.Width - lblOpening.Width) / 2
        lblOpening.Top = (pbPicture.Height - lblOpening.Height) / 2
        lblOpening.Text = TRE("Opening Image ...")
        lblOpening.ForeColor = Color.Blue
        lblOpening.BackColor = Color.Gray
        lblOpening.Font = New Font(lblOpening.Font.FontFamily, 22, FontStyle.Bold Or FontStyle.Italic)
        pbPicture.Controls.Add(lblOpening)

        Dim IsSaveAsJPG As Integer = GetSetting("CalvezaPro", "Config", "IsSaveAsJPG", 0)
        chbIsSaveAsJPG.Checked = IIf(IsSaveAsJPG = 1, True, False)
    End Sub

    Private Sub cpiOpenPShop_MouseDown() Handles cpiOpenPShop.MouseDown
        cpiOpenPShop.InitLocation(False)
        OpenInPhotoShop()
    End Sub

    Private Sub cpiReloadImg_MouseDown() Handles cpiReloadImg.MouseDown
        cpiReloadImg.InitLocation(False)
        Application.DoEvents()
        cpiReloadImg.InitLocation(False)
        Application.DoEvents()
        ReloadImage()
    End Sub

    ''' <summary>
    ''' The label is shown and DoEvents paints it before the slow export. On success Timer1 hides
    ''' the label on its first tick; on failure the label is hidden at once and a message is shown.
    ''' </summary>
    Private Sub OpenInPhotoShop()
        mReloaded = False
        lblOpening.Visible = True
        Application.DoEvents()
        If Not DoOpenInPhotoShop() Then
            lblOpening.Visible = False
            MsgBox(TRE("Cannot open Photoshop"))
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The working bitmap is saved under the source name with a .png extension. SavePathArray(0)
    ''' holds the path actually written, and that path becomes both the editor file and the created
    ''' file to clean up later.
    ''' </summary>
    Private Function DoOpenInPhotoShop() As Boolean
        mSrcPath = Path.GetDirectoryName(mSrcPath) & "\" & Path.GetFileNameWithoutExtension(mSrcPath) & ".png"
        ImageFunctions.Save(ImageFunctions.SavePathArray, mSrcPath, PictureBitMap, -1, False)
        mDstPath = ImageFunctions.SavePathArray(0)
        mCreatPath = mDstPath
        If ImageFunctions.OpenPicInPhotoShop(mDstPath, False) Then
            Timer1.Enabled = True
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the first entry in directory order whose base name matches and whose extension
    ''' differs. Any exception, such as a missing folder, falls through to returning OldPath.
    ''' </summary>
    Private Function SearchNewPhShFile(ByVal OldPath As String) As String
        Try
            Dim i As Integer

            Dim FolderName As String = Path.GetDirectoryName(OldPath)
            Dim MyFiles() As String = Directory.GetFiles(FolderName)
            For i = 0 To MyFiles.Length - 1
                If (Path.GetFileNameWithoutExtension(MyFiles(i)).ToLower = Path.GetFileNameWithoutExtension(OldPath).ToLower) And (Path.GetExtension(MyFiles(i)).ToLower <> Path.GetExtension(OldPath).ToLower) Then
                    Return MyFiles(i)
                End If
            Next
        Catch ex As Exception
        End Try

        Return OldPath
    End Function

    ''' <summary>
    ''' Deletes only a file that exists and is not the original image, compared case-insensitively.
    ''' </summary>
    Private Sub DeleteCreatedFile()
        If File.Exists(mCreatPath) Then
            If mCreatPath.ToLower <> mOrigPath.ToLower Then File.Delete(mCreatPath)
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        lblOpening.Visible = False
    End Sub

    Private Sub chbIsSaveAsJPG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbIsSaveAsJPG.CheckedChanged
        Dim IsSaveasJPG As Integer = IIf(chbIsSaveAsJPG.Checked, 1, 0)
        SaveSetting("CalvezaPro", "Config", "IsSaveAsJPG", IsSaveasJPG)
    End Sub

    ''' <summary>
    ''' Setting the WithEvents field to Nothing detaches ArrivePacket, so the tablet stops calling
    ''' into a destroyed control.
    ''' </summary>
    Private Sub PaintControl_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        mWacom = Nothing
    End Sub

End Class
