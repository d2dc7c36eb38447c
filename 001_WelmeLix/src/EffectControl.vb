' Runs a set of image effects (oil paint, blur, sharpen, emboss, pencil, pixelate) on a
' full-resolution working bitmap and shows each one live in a small, pannable preview before it is
' applied. Init clones the caller's bitmap and builds the preview. Trackbar scrolls store settings
' and rerun the matching preview routine on a cropped piece of the image. Button presses run the
' full effect, keep the previous bitmap for one-level Undo and raise InsertImage so the host shows
' the result. Every effect reads pixels through LockBits as 32bpp ARGB and, when SelectInfo
' carries a selection mask, blends the result with the original by mask weight. The isInProcess
' flag keeps handlers from starting a second pass while Application.DoEvents lets other events
' run.
Option Compare Text
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Bitmaps passed in are cloned before being kept, and Close disposes the working, undo, preview
''' and snapshot copies. The host receives results only through the events declared below.
''' </summary>
Public Class EffectControl
    ''' <summary>
    ''' Color helper recreated on every Init and disposed in Close; CreateBitMapMatrix feeds it the
    ''' picture box snapshot.
    ''' </summary>
    Private mColModify As ColorModify = Nothing
    ''' <summary>
    ''' Selection state whose SelectMode, EffectMatrix and isInverse decide where full effects land;
    ''' it is kept across Init calls when none is passed.
    ''' </summary>
    Dim SelectInfo As AreaSelectInfo = Nothing
    ''' <summary>
    ''' Radius of the box window used by BlurAnyMatrix and BlurEffectMatrix; 3 gives a 7 by 7 window
    ''' of 49 cells away from borders.
    ''' </summary>
    Dim BlurDist As Integer = 3
    Dim CheckedColor As Color = Color.MediumBlue
    Dim NotCheckedColor As Color = Color.MidnightBlue
    Dim CheckedColorBgr As Color = Color.Gainsboro
    Dim NotCheckedColorBgr As Color = Color.Silver
    ''' <summary>
    ''' BrushVal through PixelateVal are set by the scroll handlers and read by the effect routines,
    ''' so they hold whatever the last scroll stored.
    ''' </summary>
    Dim BrushVal As Integer
    Dim SmoothVal As Integer
    Dim BlurVal As Integer
    Dim SharpenVal As Integer
    Dim SharpenDepth As Integer
    Dim EmbossVal As Integer
    ''' <summary>
    ''' Pencil blend factor between 0 and 1: the trackbar value over its maximum.
    ''' </summary>
    Dim PencilVal As Single
    ''' <summary>
    ''' Block size in pixels, five times the trackbar value.
    ''' </summary>
    Dim PixelateVal As Integer
    Private WithEvents pbPicture As PictureBox
    ''' <summary>
    ''' Current full-resolution working image. Every effect replaces it with a new bitmap, and
    ''' InsertImage hands it to the host.
    ''' </summary>
    Private PictureBitMap As Bitmap = Nothing
    ''' <summary>
    ''' Copy of the image taken in Init; disposed in Close.
    ''' </summary>
    Private PrevPicBitMap As Bitmap = Nothing
    ''' <summary>
    ''' One-level undo pair. HR holds the working bitmap from before the last effect (the object
    ''' itself, not a copy) and LR a clone of the picture box image at that time; Undo needs both to
    ''' be set.
    ''' </summary>
    Private PrevPictureHR As Bitmap = Nothing
    Private PrevPictureLR As Bitmap = Nothing
    ''' <summary>
    ''' Snapshot of the picture box image, or a blank bitmap of its size, refreshed by UpdateSize
    ''' and fed to CreateBitMapMatrix.
    ''' </summary>
    Private SavePictureBMP As Bitmap = Nothing
    ''' <summary>
    ''' Image as given to the last Init, restored by the Set Original button.
    ''' </summary>
    Private OrigPictureBMP As Bitmap = Nothing
    ''' <summary>
    ''' Crop of the working image around the visible preview area plus margin; every preview routine
    ''' works on a clone of it.
    ''' </summary>
    Private EffectPreviewBMP As Bitmap = Nothing
    ''' <summary>
    ''' Extra pixels kept around the visible preview area in EffectPreviewBMP, so neighbourhood
    ''' effects near its edges have real neighbours to read.
    ''' </summary>
    Dim PrevMarg As Integer = 25
    ''' <summary>
    ''' Last mouse position in screen coordinates while dragging the preview image.
    ''' </summary>
    Dim prev_X As Integer
    Dim prev_Y As Integer
    ''' <summary>
    ''' Frame on pbPicture marking which part of the image the preview panel shows. It is recreated
    ''' in Init and InitPreviewWindow, and its Dragging event pans the preview.
    ''' </summary>
    Private WithEvents mPreviewFrame As ImageClasses.PreviewFrame = New ImageClasses.PreviewFrame(0)
    Private isFinishInit As Boolean
    ''' <summary>
    ''' Set while an effect or preview runs. The DoEvents calls inside them let mouse and scroll
    ''' events arrive mid-run, and those handlers exit while this is set.
    ''' </summary>
    Dim isInProcess As Boolean
    Dim isBlkWht As Boolean
    ''' <summary>
    ''' Set by the preview button; every full effect exits at once while it is set.
    ''' </summary>
    Dim isPreview As Boolean
    ''' <summary>
    ''' Makes Apply raise InsertImage at most once per Init.
    ''' </summary>
    Dim isApplied As Boolean
    Dim TemplatesArray As ArrayList = Nothing
    Dim mTemplate As TemplateProperty = Nothing
    ''' <summary>
    ''' True only when Init gets template index 0.
    ''' </summary>
    Private isDrawTemplates As Boolean
    ''' <summary>
    ''' InsertImage carries the working bitmap. The progress events drive a bar whose maximum is the
    ''' number of ticks the effect will raise. GlobalUndo asks the host to undo when there is no
    ''' local undo step.
    ''' </summary>
    Public Event InsertImage(ByVal _PictureBitMap As Bitmap)
    Public Event SetProgressVisible(ByVal MaxVal As Integer)
    Public Event SetProgressUnvisible()
    Public Event IncreaseProgressBar()
    Public Event GlobalUndo()
    Public Event SelectionVisible()
    Public Event SelectionUnvisible()

    Public Sub New()
        InitializeComponent()
        ' Needs the controls that InitializeComponent creates, so it must follow it.
        modTranslate.TranslateAllComponents(Me, ToolTip1)
    End Sub

    ''' <summary>
    ''' Resets the control for a new image. It clones the caller's bitmap into the working, original
    ''' and PrevPicBitMap copies, picks a template only when both a list and a non-negative index
    ''' are given, and keeps the old selection if none is passed. It then recreates the preview
    ''' frame and color helper. pbPicture must be set before InitPreviewWindow, which divides by its
    ''' size; isFinishInit stays false while the reset runs.
    ''' </summary>
    Public Sub Init(ByRef _pbPicture As PictureBox, ByRef _PictureBitMap As Bitmap, _
                  Optional ByVal _Templates As ArrayList = Nothing, _
                  Optional ByVal _TemplateIndex As Integer = -1, _
                  Optional ByVal _SelectInfo As AreaSelectInfo = Nothing)
        isFinishInit = False
        isApplied = False
        pbPicture = _pbPicture
        ' Disposing before replacing keeps repeated Init calls from piling up the previous GDI
        ' bitmaps.
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        ' The caller keeps ownership of its bitmap; only clones are stored here.
        PictureBitMap = CType(_PictureBitMap.Clone(), Bitmap)
        If OrigPictureBMP IsNot Nothing Then
            OrigPictureBMP.Dispose()
            OrigPictureBMP = Nothing
        End If
        OrigPictureBMP = CType(PictureBitMap.Clone, Bitmap)
        If PrevPicBitMap IsNot Nothing Then PrevPicBitMap.Dispose()
        PrevPicBitMap = CType(PictureBitMap.Clone, Bitmap)
        ' VB's And evaluates both operands; with index -1 or no list the template fields are
        ' cleared.
        If (Not _Templates Is Nothing) And (_TemplateIndex >= 0) Then
            TemplatesArray = _Templates
            mTemplate = _Templates.Item(_TemplateIndex)
            isDrawTemplates = _TemplateIndex = 0
        Else
            TemplatesArray = Nothing
            mTemplate = Nothing
        End If
        If mPreviewFrame IsNot Nothing Then
            mPreviewFrame.Dispose()
            mPreviewFrame = Nothing
        End If
        mPreviewFrame = New ImageClasses.PreviewFrame(0)
        If _SelectInfo IsNot Nothing Then
            SelectInfo = _SelectInfo
        Else
            ' A new AreaSelectInfo is made only the first time; later Init calls without a
            ' selection keep the previous one.
            If SelectInfo Is Nothing Then SelectInfo = New AreaSelectInfo
        End If
        If mColModify IsNot Nothing Then
            mColModify.Dispose()
            mColModify = Nothing
        End If
        mColModify = New ColorModify
        ' The snapshot is taken before InitPreviewWindow, and isFinishInit turns true only after
        ' both finish.
        SavePicBoxImage()
        InitPreviewWindow()
        isFinishInit = True
    End Sub

    ''' <summary>
    ''' Stores a clone of the picture box image, or a blank bitmap of the box size when it has no
    ''' image. When pbPicture is not set, it only frees the old snapshot.
    ''' </summary>
    Private Sub SavePicBoxImage()
        If SavePictureBMP IsNot Nothing Then
            SavePictureBMP.Dispose()
            SavePictureBMP = Nothing
        End If
        If pbPicture IsNot Nothing Then
            If pbPicture.Image IsNot Nothing Then
                SavePictureBMP = CType(pbPicture.Image.Clone, Bitmap)
            Else
                SavePictureBMP = New Bitmap(pbPicture.Width, pbPicture.Height)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tears down in a fixed order. Apply runs first, so the host gets the final image while
    ''' PictureBitMap is still alive. Then every bitmap is disposed, the picture box is repainted
    ''' and released, and a collection is forced. With no picture box (never initialized or already
    ''' closed) it does nothing. PictureBitMap is disposed right after InsertImage, so a handler
    ''' that keeps the image must hold its own copy.
    ''' </summary>
    Public Sub Close()
        If pbPicture Is Nothing Then Exit Sub
        Apply()
        If mPreviewFrame IsNot Nothing Then
            mPreviewFrame.Dispose()
            mPreviewFrame = Nothing
        End If
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        If PrevPicBitMap IsNot Nothing Then
            PrevPicBitMap.Dispose()
            PrevPicBitMap = Nothing
        End If
        If PrevPictureHR IsNot Nothing Then
            PrevPictureHR.Dispose()
            PrevPictureHR = Nothing
        End If
        If PrevPictureLR IsNot Nothing Then
            PrevPictureLR.Dispose()
            PrevPictureLR = Nothing
        End If
        If EffectPreviewBMP IsNot Nothing Then
            EffectPreviewBMP.Dispose()
            EffectPreviewBMP = Nothing
        End If
        If SavePictureBMP IsNot Nothing Then
            SavePictureBMP.Dispose()
            SavePictureBMP = Nothing
        End If
        If OrigPictureBMP IsNot Nothing Then
            OrigPictureBMP.Dispose()
            OrigPictureBMP = Nothing
        End If
        ' The picture box is repainted once after the preview frame attached to it has been
        ' disposed, and only then released.
        If pbPicture IsNot Nothing Then
            Redraw()
            pbPicture = Nothing
        End If
        If mColModify IsNot Nothing Then
            mColModify.Dispose()
            mColModify = Nothing
        End If
        ' Forces collection so the large image buffers freed above are reclaimed promptly.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Hands the working bitmap to the host once; later calls until the next Init do nothing.
    ''' </summary>
    Public Sub Apply()
        If isApplied Then Exit Sub
        isApplied = True
        RaiseEvent InsertImage(PictureBitMap)
    End Sub

    ''' <summary>
    ''' Invalidate followed by Update makes the repaint happen now rather than when the message
    ''' queue gets to it.
    ''' </summary>
    Private Sub Redraw()
        If pbPicture Is Nothing Then
            Exit Sub
        End If
        pbPicture.Invalidate()
        pbPicture.Update()
    End Sub

    ''' <summary>
    ''' Refreshes the picture box snapshot, for example after the box changes size.
    ''' </summary>
    Public Sub UpdateSize()
        SavePicBoxImage()
    End Sub

    ''' <summary>
    ''' Replaces the working image with a clone of the given bitmap and resnapshots the picture box.
    ''' The undo pair and OrigPictureBMP are left as they were.
    ''' </summary>
    Public Sub ResetImage(ByRef _PictureBitMap As Bitmap)
        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        PictureBitMap = CType(_PictureBitMap.Clone, Bitmap)
        UpdateSize()
    End Sub

    ''' <summary>
    ''' Parameterless overload used after each effect and by Undo; it only raises InsertImage so the
    ''' host redraws from the new working image.
    ''' </summary>
    Private Sub ResetImage()
        RaiseEvent InsertImage(PictureBitMap)
    End Sub

    ''' <summary>
    ''' A Nothing argument is ignored, so the old selection stays.
    ''' </summary>
    Public Sub UpdateSelection(ByVal _SelectInfo As AreaSelectInfo)
        If _SelectInfo IsNot Nothing Then
            SelectInfo = _SelectInfo
        End If
    End Sub
    ''' <summary>
    ''' Shows the preview frame and its centre mark on the picture and puts the frame on top.
    ''' </summary>
    Public Sub SetActive()
        mPreviewFrame.SetFrameVisible()
        mPreviewFrame.SetCenterVisible()
        mPreviewFrame.BringToFront()
    End Sub

    Public Sub SetNonactive()
        mPreviewFrame.SetFrameUnvisible()
    End Sub

    ''' <summary>
    ''' Enters preview mode: it hides the selection and sets isPreview, which blocks full effects
    ''' until the exit button is pressed.
    ''' </summary>
    Private Sub cpiPreview_MouseDown() Handles cpiPreview.MouseDown
        SetSelectionUnvisible()
        cpiPreview.InitLocation(False)
        cpiExitPreview.Visible = True
    End Sub

    ''' <summary>
    ''' RaiseEvent runs the handlers synchronously, so the wait cursor covers the time the host
    ''' spends on SelectionUnvisible.
    ''' </summary>
    Private Sub SetSelectionUnvisible()
        Me.Cursor = Cursors.WaitCursor
        RaiseEvent SelectionUnvisible()
        isPreview = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cpiExitPreview_MouseDown() Handles cpiExitPreview.MouseDown
        SetSelectionVisible()
        cpiExitPreview.InitLocation(False)
        cpiExitPreview.Visible = False
    End Sub

    Private Sub SetSelectionVisible()
        Me.Cursor = Cursors.WaitCursor
        RaiseEvent SelectionVisible()
        isPreview = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs only with both trackbars non-zero and no pass running. The DoEvents calls before and
    ''' after let the wait cursor and the button's reset state paint before the long loop blocks the
    ''' UI thread. The blur, sharpen, emboss, pencil and pixelate buttons follow the same pattern.
    ''' </summary>
    Private Sub cpiOilPaint_MouseDown() Handles cpiOilPaint.MouseDown
        If (isInProcess Or trbBrushWidth.Value = 0 Or trbVariance.Value = 0) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        cpiOilPaint.InitLocation(False)
        Application.DoEvents()
        OilPaint()
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Both oil paint values are read before the isInProcess test, so a scroll that arrives
    ''' mid-preview still records its value even though no new preview starts. Hiding pbPreview
    ''' uncovers the panel background, where the preview result is drawn.
    ''' </summary>
    Private Sub trbBrushWidth_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trbBrushWidth.Scroll
        BrushVal = trbBrushWidth.Value
        SmoothVal = trbVariance.Value
        If isInProcess Then Exit Sub
        pbPreview.Visible = False
        Application.DoEvents()
        OilPaintPreview()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Same as the brush width handler, so either trackbar refreshes the preview with both values.
    ''' </summary>
    Private Sub trbVariance_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trbVariance.Scroll
        BrushVal = trbBrushWidth.Value
        SmoothVal = trbVariance.Value
        If isInProcess Then Exit Sub
        pbPreview.Visible = False
        Application.DoEvents()
        OilPaintPreview()
        Application.DoEvents()
    End Sub

    Private Sub cpiBlur_MouseDown() Handles cpiBlur.MouseDown
        If (isInProcess Or trbBlurAmount.Value = 0) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        cpiBlur.InitLocation(False)
        Application.DoEvents()
        Blur()
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' BlurVal is the window radius used by DoBlur.
    ''' </summary>
    Private Sub trbBlurAmount_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trbBlurAmount.Scroll
        BlurVal = trbBlurAmount.Value
        If isInProcess Then Exit Sub
        pbPreview.Visible = False
        Application.DoEvents()
        BlurPreview()
        Application.DoEvents()
    End Sub

    Private Sub cpiSharpen_MouseDown() Handles cpiSharpen.MouseDown
        If (isInProcess Or trbSharpenVal.Value = 0) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        cpiSharpen.InitLocation(False)
        Application.DoEvents()
        ' Depth is read from its trackbar at press time, while SharpenVal comes from the last
        ' scroll; trackbar value 11 selects the mean-removal kernel.
        SharpenDepth = trbSharpenDepth.Value
        If trbSharpenVal.Value = 11 Then Sharpen(True) Else Sharpen(False)
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Maps the trackbar to the kernel centre weight. 11 chooses mean removal with centre 9. 0
    ''' gives 8, which makes the factor (centre minus 8) zero, so Conv3x3 leaves the preview
    ''' unchanged. Any other value v gives 19 - v: v = 5 gives centre 14 and factor 6, and v = 10
    ''' gives centre 9 and factor 1, so higher values sharpen more strongly.
    ''' </summary>
    Private Sub trbSharpenVal_trbSharpenDepth_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trbSharpenVal.Scroll, trbSharpenDepth.Scroll
        If isInProcess Then Exit Sub
        pbPreview.Visible = False
        SharpenDepth = trbSharpenDepth.Value
        If trbSharpenVal.Value = 11 Then
            SharpenVal = 9
            Application.DoEvents()
            SharpenPreview(True)
            Application.DoEvents()
        Else
            If trbSharpenVal.Value = 0 Then
                SharpenVal = 8
            Else
                SharpenVal = 19 - trbSharpenVal.Value
            End If
            Application.DoEvents()
            SharpenPreview()
            Application.DoEvents()
        End If
    End Sub

    Private Sub cpiEmboss_MouseDown() Handles cpiEmboss.MouseDown
        If (isInProcess Or trbEmbossVal.Value = 0) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        cpiEmboss.InitLocation(False)
        Application.DoEvents()
        Emboss()
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shared by the depth trackbar and the black-and-white box. isBlkWht is read inside Conv3x3,
    ''' which turns the result grey only while the Emboss tab is selected.
    ''' </summary>
    Private Sub trbEmbossVal_Scroll_chbIsBW_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles trbEmbossVal.Scroll, chbIsBW.CheckedChanged
        EmbossVal = trbEmbossVal.Value
        isBlkWht = chbIsBW.Checked
        If isInProcess Then Exit Sub
        pbPreview.Visible = False
        Application.DoEvents()
        EmbossPreview()
        Application.DoEvents()
    End Sub

    Private Sub cpiPencil_MouseDown() Handles cpiPencil.MouseDown
        If (isInProcess Or trbPencilVal.Value = 0) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        cpiPencil.InitLocation(False)
        Application.DoEvents()
        Pencil()
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub trbPencilVal_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trbPencilVal.Scroll
        ' Scales the trackbar to the range 0 to 1; for example, 3 with a maximum of 10 gives 0.3,
        ' and 0 makes PencilPreview skip the effect.
        If trbPencilVal.Value = 0 Then
            PencilVal = trbPencilVal.Value
        Else
            PencilVal = trbPencilVal.Value / trbPencilVal.Maximum
        End If
        If isInProcess Then Exit Sub
        pbPreview.Visible = False
        Application.DoEvents()
        PencilPreview()
        Application.DoEvents()
    End Sub

    Private Sub cpiPixelate_MouseDown() Handles cpiPixelate.MouseDown
        If (isInProcess Or trbPixelateVal.Value = 0) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        cpiPixelate.InitLocation(False)
        Application.DoEvents()
        Pixelate()
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub trbPixelateVal_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trbPixelateVal.Scroll
        ' For example, trackbar 4 gives 20-pixel blocks; 0 makes PixelatePreview show the crop
        ' unchanged.
        PixelateVal = trbPixelateVal.Value * 5
        If isInProcess Then Exit Sub
        pbPreview.Visible = False
        Application.DoEvents()
        PixelatePreview()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Changing tab rebuilds the preview crop and reruns the preview for the newly selected tab.
    ''' </summary>
    Private Sub tabOptionsEffects_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tabOptionsEffects.SelectedIndexChanged
        SetPWUnvisible()
    End Sub

    ''' <summary>
    ''' Puts a full-size clone of the working image in pbPreview, centred in the panel, so Left and
    ''' Top go negative when the image is larger. It then builds the first preview crop and places
    ''' the frame on the picture box at the matching scaled spot. kW and kH convert working-image
    ''' pixels to picture-box pixels. For example, a 2000-pixel-wide image shown 500 wide gives kW =
    ''' 4; a 200-wide panel maps to a 50-wide frame, and Left = (200 - 2000) / 2 = -900 maps to
    ''' frame x 225.
    ''' </summary>
    Private Sub InitPreviewWindow()
        If pbPreview.Image IsNot Nothing Then
            pbPreview.Image.Dispose()
            pbPreview.Image = Nothing
        End If
        pbPreview.Image = PictureBitMap.Clone
        pbPreview.Width = PictureBitMap.Width
        pbPreview.Height = PictureBitMap.Height
        ' The division yields a Double, which VB rounds when assigning it to the Integer property.
        pbPreview.Left = (pnlPreview.Width - PictureBitMap.Width) / 2
        pbPreview.Top = (pnlPreview.Height - PictureBitMap.Height) / 2
        pbPreview.BringToFront()
        Application.DoEvents()
        CreatePreviewBMP()
        Application.DoEvents()
        Dim kW, kH As Double
        kW = PictureBitMap.Width / pbPicture.Width
        kH = PictureBitMap.Height / pbPicture.Height
        Dim nWidth, nHeight, nMinX, nMinY As Integer
        nWidth = pnlPreview.Width / kW
        nHeight = pnlPreview.Height / kH
        nMinX = -pbPreview.Left / kW
        nMinY = -pbPreview.Top / kH
        ' The frame made in Init is replaced by a SlateBlue one, sized and placed in picture-box
        ' coordinates.
        mPreviewFrame.Dispose()
        mPreviewFrame = New ImageClasses.PreviewFrame(Color.SlateBlue, 0)
        Application.DoEvents()
        mPreviewFrame.ifNew = True
        mPreviewFrame.SetFrameVisible(pbPicture, nMinX, nMinY, nWidth, nHeight)
        mPreviewFrame.SetCenterVisible()
        mPreviewFrame.BringToFront()
    End Sub

    ''' <summary>
    ''' Refreshes pbPreview with the current working image, which changes after every effect, and
    ''' shows it above the panel background.
    ''' </summary>
    Private Sub SetPWVisible()
        If pbPreview.Image IsNot Nothing Then
            pbPreview.Image.Dispose()
            pbPreview.Image = Nothing
        End If
        pbPreview.Image = PictureBitMap.Clone
        pbPreview.Visible = True
    End Sub

    ''' <summary>
    ''' Rebuilds the preview crop at the current pan position, then reruns the preview of the
    ''' selected tab. Tab names must match the designer names; Option Compare Text makes the
    ''' comparison case-insensitive.
    ''' </summary>
    Private Sub SetPWUnvisible()
        Application.DoEvents()
        CreatePreviewBMP()
        Application.DoEvents()

        Application.DoEvents()
        If tabOptionsEffects.SelectedTab.Name = "TabPageBlur" Then
            BlurPreview()
        ElseIf tabOptionsEffects.SelectedTab.Name = "TabPageSharpen" Then
            SharpenPreview(trbSharpenVal.Value = 11)
        ElseIf tabOptionsEffects.SelectedTab.Name = "TabPageEmboss" Then
            EmbossPreview()
        ElseIf tabOptionsEffects.SelectedTab.Name = "TabPagePixelate" Then
            PixelatePreview()
        ElseIf tabOptionsEffects.SelectedTab.Name = "TabPageOilPaint" Then
            OilPaintPreview()
        ElseIf tabOptionsEffects.SelectedTab.Name = "TabPagePencil" Then
            PencilPreview()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Hovering the panel shows the raw image in pbPreview over the effect preview, and
    ''' pbPreview_MouseLeave hides it again, so moving in and out compares before and after.
    ''' </summary>
    Private Sub pnlPreview_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlPreview.MouseMove
        If isInProcess Then Exit Sub
        pbPreview.Visible = True
    End Sub

    ''' <summary>
    ''' Starts a drag: refreshes pbPreview, hides the frame's centre mark and records the screen
    ''' position as the drag origin.
    ''' </summary>
    Private Sub pbPreview_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbPreview.MouseDown
        SetPWVisible()
        mPreviewFrame.SetCenterUnvisible()
        prev_X = MousePosition.X
        prev_Y = MousePosition.Y
    End Sub

    ''' <summary>
    ''' While the left button is held, moves pbPreview by the mouse delta and then moves the frame
    ''' on the picture box to the matching scaled spot. The clamps stop the image's left and top
    ''' edges from entering the panel and hold its right and bottom edges at the panel's far edges.
    ''' This keeps the panel covered when the image is larger than it.
    ''' </summary>
    Private Sub pbPreview_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbPreview.MouseMove
        If isInProcess Then Exit Sub
        Dim iX As Integer = MousePosition.X - prev_X
        Dim iY As Integer = MousePosition.Y - prev_Y
        pbPreview.Cursor = Cursors.SizeAll
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If pbPreview.Left + iX >= 0 Then
                iX = -pbPreview.Left
            End If
            If pbPreview.Left + pbPreview.Width + iX <= pnlPreview.Width Then
                iX = pnlPreview.Width - (pbPreview.Left + pbPreview.Width) - 1
            End If
            If pbPreview.Top + iY > 0 Then
                iY = -pbPreview.Top
            End If
            If pbPreview.Top + pbPreview.Height + iY < pnlPreview.Height Then
                iY = pnlPreview.Height - (pbPreview.Top + pbPreview.Height) - 1
            End If
            pbPreview.Left += iX
            pbPreview.Top += iY
            prev_X = MousePosition.X
            prev_Y = MousePosition.Y
            ' Inverse of the scale in InitPreviewWindow: a pan offset of -900 at kW = 4 puts the
            ' frame at x 225.
            Dim kW As Double = PictureBitMap.Width / pbPicture.Width
            Dim kH As Double = PictureBitMap.Height / pbPicture.Height
            Dim nMinX, nMinY As Integer
            nMinX = -pbPreview.Left / kW
            nMinY = -pbPreview.Top / kH
            mPreviewFrame.Relocate(nMinX, nMinY)
            pbPreview.Refresh()
            pbPicture.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' When the drag ends, restores the centre mark and recomputes the effect preview for the new
    ''' position.
    ''' </summary>
    Private Sub pbPreview_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbPreview.MouseUp
        pbPreview.Cursor = Cursors.Default
        mPreviewFrame.SetCenterVisible()
        SetPWUnvisible()
    End Sub

    Private Sub pbPreview_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles pbPreview.MouseLeave
        pbPreview.Visible = False
    End Sub
    ''' <summary>
    ''' Inverse of the pbPreview drag: moving the frame offsets the preview image by the frame
    ''' position times the scale, so frame x 225 at kW = 4 gives Left -900.
    ''' </summary>
    Private Sub mPreviewFrame_Dragging() Handles mPreviewFrame.Dragging
        Dim kW As Double = PictureBitMap.Width / pbPicture.Width
        Dim kH As Double = PictureBitMap.Height / pbPicture.Height

        pbPreview.Left = -mPreviewFrame.GetMinX() * kW
        pbPreview.Top = -mPreviewFrame.GetMinY() * kH
        pbPreview.Visible = True
        pbPreview.Refresh()
        pbPicture.Refresh()
    End Sub
    ''' <summary>
    ''' The preview is recomputed only when the frame drag ends, not on every Dragging event.
    ''' </summary>
    Private Sub mPreviewFrame_MouseUp() Handles mPreviewFrame.MouseUp
        SetPWUnvisible()
    End Sub

    ''' <summary>
    ''' Crops a fresh clone of the working image to the visible panel area widened by PrevMarg plus
    ''' 2 pixels. The range starts 27 pixels left of and above the visible corner and spans the
    ''' panel size plus 50. A clone of that crop becomes the panel background, so EffectPreviewBMP
    ''' itself stays untouched as the source for later previews.
    ''' </summary>
    Private Sub CreatePreviewBMP()
        Dim nMinX, nMinY As Integer
        nMinX = -pbPreview.Left - 2 - PrevMarg
        nMinY = -pbPreview.Top - 2 - PrevMarg
        Dim nMaxX, nMaxY As Integer
        nMaxX = nMinX + pnlPreview.Width + 2 * PrevMarg
        nMaxY = nMinY + pnlPreview.Height + 2 * PrevMarg

        If EffectPreviewBMP IsNot Nothing Then
            EffectPreviewBMP.Dispose()
            EffectPreviewBMP = Nothing
        End If
        EffectPreviewBMP = CType(PictureBitMap.Clone, Bitmap)

        ImageFunctions.DoCrop(EffectPreviewBMP, nMinX, nMaxX, nMinY, nMaxY)

        Application.DoEvents()
        Dim _enchImage As Bitmap = EffectPreviewBMP.Clone
        InsertPreview(_enchImage)
        Application.DoEvents()
        pbPreview.Visible = False
    End Sub

    ''' <summary>
    ''' Trims the bitmap to a panel-sized region centred in it and sets it as the panel background,
    ''' disposing the previous one. The panel then holds the bitmap, so callers must not dispose it
    ''' afterwards. For a 250 by 150 crop on a 200 by 100 panel, the kept region starts at 25, 25.
    ''' </summary>
    Private Sub InsertPreview(ByRef InsertBMP As Bitmap)
        Dim nMinX, nMinY As Integer
        nMinX = (InsertBMP.Width - pnlPreview.Width) / 2
        nMinY = (InsertBMP.Height - pnlPreview.Height) / 2
        Dim nMaxX, nMaxY As Integer
        nMaxX = nMinX + pnlPreview.Width
        nMaxY = nMinY + pnlPreview.Height
        ImageFunctions.DoCrop(InsertBMP, nMinX, nMaxX, nMinY, nMaxY)
        If pnlPreview.BackgroundImage IsNot Nothing Then
            pnlPreview.BackgroundImage.Dispose()
            pnlPreview.BackgroundImage = Nothing
        End If
        pnlPreview.BackgroundImage = InsertBMP
    End Sub

    ''' <summary>
    ''' Uses the local undo step if one exists; otherwise Undo passes the request to the host.
    ''' </summary>
    Private Sub cpiUndo_MouseDown() Handles cpiUndo.MouseDown
        Me.Cursor = Cursors.WaitCursor
        Undo()
        cpiUndo.InitLocation(False)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Restores the image from the last Init. The undo pair is not changed, so a following Undo
    ''' brings back the image from before the last effect.
    ''' </summary>
    Private Sub cpiSetOriginal_MouseDown() Handles cpiSetOriginal.MouseDown
        Me.Cursor = Cursors.WaitCursor
        PictureBitMap.Dispose()
        PictureBitMap = Nothing
        PictureBitMap = CType(OrigPictureBMP.Clone, Bitmap)
        ResetImage()
        cpiSetOriginal.InitLocation(False)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Passes the picture box snapshot to the color helper; with either one missing it does
    ''' nothing.
    ''' </summary>
    Private Sub CreateBitMapMatrix()
        If SavePictureBMP IsNot Nothing Then
            If mColModify IsNot Nothing Then
                mColModify.CreateBitMapMatrix(SavePictureBMP)
            End If
        End If
    End Sub

#Region "Oil Paint"
    ''' <summary>
    ''' Full-image oil paint. The old working bitmap becomes the undo copy, a picture box clone is
    ''' kept with it, and a new blank bitmap of the same size receives the result. The progress
    ''' maximum is twice the height because DoOilPaint raises one tick per row while reading and one
    ''' per row while writing.
    ''' </summary>
    Private Sub OilPaint()
        If isPreview Then Exit Sub
        isInProcess = True
        RaiseEvent SetProgressVisible(PictureBitMap.Height * 2)

        If PrevPictureHR IsNot Nothing Then
            PrevPictureHR.Dispose()
            PrevPictureHR = Nothing
        End If
        ' No clone here: the working bitmap object itself becomes the undo copy, and PictureBitMap
        ' is pointed at a new bitmap below.
        PrevPictureHR = PictureBitMap
        If PrevPictureLR IsNot Nothing Then
            PrevPictureLR.Dispose()
            PrevPictureLR = Nothing
        End If
        PrevPictureLR = CType(pbPicture.Image.Clone, Bitmap)

        PictureBitMap = New Bitmap(PrevPictureHR.Width, PrevPictureHR.Height)
        DoOilPaint(PictureBitMap, PrevPictureHR)
        ResetImage()
        RaiseEvent SetProgressUnvisible()
        isInProcess = False
    End Sub

    ''' <summary>
    ''' Oil paint by most frequent intensity. Each pixel samples a window of radius BrushVal, taken
    ''' every BrushVal pixels (at most 3 by 3 samples), sorts the samples into SmoothVal + 1
    ''' intensity bins, and outputs the average colour of the fullest bin. The source is first
    ''' copied into EffectMatrix, so the two bitmaps are never locked at once and every bDst pixel
    ''' is written. With isPreview the mask is ignored and no progress ticks are raised.
    ''' </summary>
    Private Sub DoOilPaint(ByRef bDst As Bitmap, ByVal bSrc As Bitmap, Optional ByVal isPreview As Boolean = False)
        Dim x, y, i, j, k, kR, kG, kB, kR_R, kG_R, kB_R, xbr, ybr, xtl, ytl, yvalue, RGB_MaxVal, RGB_TotalMaxVal, RGB_MaxValXPos, RGB_MaxValYPos As Integer
        ' Per-bin sample counts and colour sums. Byte counts suffice because the window gives at
        ' most nine samples.
        Dim LocalPaletteRedBlue(SmoothVal + 1) As Byte
        Dim LocalPaletteGreen(SmoothVal + 1) As Long
        Dim LocalPaletteRed(SmoothVal + 1) As Long
        Dim LocalPaletteBlue(SmoothVal + 1) As Long
        Dim intensity As Byte
        ' Scales luminance 0..255 to a bin index 0..SmoothVal; SmoothVal must stay within 0..255
        ' for CByte.
        Dim ratio As Double = CByte(SmoothVal) / 255
        Dim bmData, rmData As BitmapData
        Dim Scan0 As IntPtr
        Dim EffectMatrix(bSrc.Width - 1, bSrc.Height - 1, 3) As Byte
        Dim trueOpacity As Single
        Dim tmpEM(,) As Single
        Dim isPerformEM As Boolean
        ' The mask is used only for full runs with a selection; it is stretched to the image size
        ' so each pixel gets a weight.
        If (Not isPreview) AndAlso (SelectInfo.SelectMode <> SelectMode.NotSet) Then
            If SelectInfo.EffectMatrix IsNot Nothing Then
                tmpEM = EnlargeMatrix(SelectInfo.EffectMatrix, bSrc.Width, bSrc.Height)
                isPerformEM = True
            End If
        End If
        ' Copies the four bytes of every pixel (blue, green, red, alpha in memory order for 32bpp
        ' ARGB) into EffectMatrix, skipping the row padding Stride - 4 * Width after each row.
        rmData = bSrc.LockBits(New Rectangle(0, 0, bSrc.Width, bSrc.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        yvalue = rmData.Stride - (bSrc.Width * 4)
        Scan0 = rmData.Scan0
        For y = 0 To bSrc.Height - 1
            For x = 0 To bSrc.Width - 1
                EffectMatrix(x, y, 0) = Marshal.ReadByte(Scan0, 0)
                EffectMatrix(x, y, 1) = Marshal.ReadByte(Scan0, 1)
                EffectMatrix(x, y, 2) = Marshal.ReadByte(Scan0, 2)
                EffectMatrix(x, y, 3) = Marshal.ReadByte(Scan0, 3)
                'делаем инкремент
                Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64 + yvalue, IntPtr)
            If Not isPreview Then RaiseEvent IncreaseProgressBar()
        Next
        bSrc.UnlockBits(rmData)

        ' A zero radius returns after the read pass with bDst untouched.
        k = BrushVal
        If k = 0 Then Exit Sub

        ' The sampling step equals the radius, so the window x-k to x+k yields columns x-k, x and
        ' x+k; for example, k = 4 and x = 10 samples 6, 10 and 14.
        Dim myR As Integer = k

        If myR < 1 Then myR = 1

        bmData = bDst.LockBits(New Rectangle(0, 0, bDst.Width, bDst.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        yvalue = bmData.Stride - (bDst.Width * 4)
        Scan0 = bmData.Scan0
        For y = 0 To bDst.Height - 1
            For x = 0 To bDst.Width - 1
                If isPerformEM Then
                    trueOpacity = tmpEM(x, y)
                    If SelectInfo.isInverse Then trueOpacity = 1.0F - trueOpacity
                End If
                ' OrElse skips the weight test when no mask is used; a weight of zero copies the
                ' original pixel in the Else branch.
                If Not isPerformEM OrElse trueOpacity > 0.0 Then

                    ' Gives fresh zeroed counts for each pixel; the sum arrays are not cleared and
                    ' are reset by the count = 1 test below instead.
                    LocalPaletteRedBlue = New Byte(SmoothVal) {}

                    xtl = x - k
                    ytl = y - k
                    xbr = x + k
                    ybr = y + k
                    ' The window is clipped to the image, so fewer samples are taken near edges.
                    If xtl < 0 Then xtl = 0
                    If ytl < 0 Then ytl = 0
                    If xbr >= bDst.Width Then xbr = bDst.Width - 1
                    If ybr >= bDst.Height Then ybr = bDst.Height - 1

                    For j = ytl To ybr Step myR
                        For i = xtl To xbr Step myR

                            kB = EffectMatrix(i, j, 0)
                            kG = EffectMatrix(i, j, 1)
                            kR = EffectMatrix(i, j, 2)

                            ' Applies the luminance weights 0.3, 0.59 and 0.11, then scales to a
                            ' bin: with SmoothVal 20, white (255, 255, 255) lands in bin 20 and
                            ' mid grey 128 in bin 10.
                            intensity = CByte(Math.Round((0.3 * kR + 0.59 * kG + 0.11 * kB) * ratio))
                            LocalPaletteRedBlue(intensity) += 1
                            If LocalPaletteRedBlue(intensity) = 1 Then 'aka if = 0, but I've already incremented it
                                LocalPaletteRed(intensity) = kR
                                LocalPaletteGreen(intensity) = kG
                                LocalPaletteBlue(intensity) = kB
                            Else
                                LocalPaletteRed(intensity) += kR
                                LocalPaletteGreen(intensity) += kG
                                LocalPaletteBlue(intensity) += kB
                            End If

                        Next i
                    Next j

                    ' Strict > keeps the lowest bin on ties. At least one sample is always taken,
                    ' so RGB_MaxVal is at least 1 for the divisions below.
                    intensity = 0
                    RGB_MaxVal = 0
                    For i = 0 To SmoothVal
                        If LocalPaletteRedBlue(i) > RGB_MaxVal Then
                            intensity = CByte(i)
                            RGB_MaxVal = LocalPaletteRedBlue(i)
                        End If
                    Next i
                    ' Average colour of the winning bin; for example, three samples whose red sums
                    ' to 450 give red 150.
                    kR = CInt(Math.Round(LocalPaletteRed(intensity) / RGB_MaxVal))
                    kG = CInt(Math.Round(LocalPaletteGreen(intensity) / RGB_MaxVal))
                    kB = CInt(Math.Round(LocalPaletteBlue(intensity) / RGB_MaxVal))
                    ' A partial weight blends with the original: out = original * (1 - w) + effect
                    ' * w. The names are crossed (kR_R holds byte 0, blue; kB_R holds byte 2,
                    ' red), so red is still blended with the original red and blue with blue.
                    If isPerformEM Then
                        If trueOpacity < 1.0 Then
                            kR_R = EffectMatrix(x, y, 0)
                            kG_R = EffectMatrix(x, y, 1)
                            kB_R = EffectMatrix(x, y, 2)
                            kR = CInt(Math.Round(kB_R * (1.0F - trueOpacity) + kR * trueOpacity))
                            kG = CInt(Math.Round(kG_R * (1.0F - trueOpacity) + kG * trueOpacity))
                            kB = CInt(Math.Round(kR_R * (1.0F - trueOpacity) + kB * trueOpacity))
                        End If

                    End If
                    ' Clamps to 0..255 because the Byte conversion on write would throw outside
                    ' that range.
                    If (kR > 255) Then kR = 255
                    If (kG > 255) Then kG = 255
                    If (kB > 255) Then kB = 255
                    If (kR < 0) Then kR = 0
                    If (kG < 0) Then kG = 0
                    If (kB < 0) Then kB = 0
                Else
                    kB = EffectMatrix(x, y, 0)
                    kG = EffectMatrix(x, y, 1)
                    kR = EffectMatrix(x, y, 2)
                End If
                Marshal.WriteByte(Scan0, 0, CType(kB, Byte))
                Marshal.WriteByte(Scan0, 1, CType(kG, Byte))
                Marshal.WriteByte(Scan0, 2, CType(kR, Byte))
                ' Alpha is copied from the source for every pixel.
                Marshal.WriteByte(Scan0, 3, EffectMatrix(x, y, 3))
                'делаем инкремент
                Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64 + yvalue, IntPtr)
            If Not isPreview Then RaiseEvent IncreaseProgressBar()
        Next
        bDst.UnlockBits(bmData)
        ' Replaces the large arrays with tiny ones so their memory can be collected before the
        ' next pass.
        tmpEM = New Single(0, 0) {}
        EffectMatrix = New Byte(0, 0, 0) {}
    End Sub

    ''' <summary>
    ''' Runs oil paint on a clone of the preview crop, with no mask and no progress ticks, then
    ''' shows it; when either value is zero the unmodified clone is shown. The other preview
    ''' routines follow the same pattern and set isInProcess, so scroll handlers arriving during
    ''' their DoEvents do not start another run.
    ''' </summary>
    Private Sub OilPaintPreview()
        isInProcess = True
        Dim nPicBMP As Bitmap = CType(EffectPreviewBMP.Clone, Bitmap)
        If ((BrushVal > 0) And (SmoothVal > 0)) Then
            DoOilPaint(nPicBMP, EffectPreviewBMP, True)
        End If
        Application.DoEvents()
        InsertPreview(nPicBMP)
        pbPreview.Visible = False
        Application.DoEvents()
        isInProcess = False
    End Sub
#End Region

#Region "Blur"

    ''' <summary>
    ''' Full-image blur with the same undo handling as OilPaint and two progress ticks per row.
    ''' </summary>
    Private Sub Blur()
        If isPreview Then Exit Sub
        isInProcess = True
        RaiseEvent SetProgressVisible(PictureBitMap.Height * 2)

        If PrevPictureHR IsNot Nothing Then
            PrevPictureHR.Dispose()
            PrevPictureHR = Nothing
        End If
        PrevPictureHR = PictureBitMap
        If PrevPictureLR IsNot Nothing Then
            PrevPictureLR.Dispose()
            PrevPictureLR = Nothing
        End If
        PrevPictureLR = CType(pbPicture.Image.Clone, Bitmap)

        PictureBitMap = New Bitmap(PrevPictureHR.Width, PrevPictureHR.Height)
        DoBlur(PictureBitMap, PrevPictureHR)
        ResetImage()
        RaiseEvent SetProgressUnvisible()
        isInProcess = False
    End Sub

    ''' <summary>
    ''' Box blur: each output pixel is the mean of samples in a window of radius BlurVal, taken
    ''' every BlurVal / 3 pixels (at least 1) and clipped at the image edges. BlurVal 9 gives step 3
    ''' and up to 7 by 7 = 49 samples; BlurVal 2 gives step 1 and a full 5 by 5 window. The source
    ''' copy, mask weighting and alpha handling work as in DoOilPaint.
    ''' </summary>
    Private Sub DoBlur(ByRef bDst As Bitmap, ByVal bSrc As Bitmap, Optional ByVal isPreview As Boolean = False)
        Dim x, y, i, j, k, kR, kG, kB, kR_R, kG_R, kB_R, ValY, xbr, ybr, xtl, ytl, ImW, ImH, ImW_R, ImH_R, bDst_W_Last_Sim_Y As Integer
        Dim avgR, avgG, avgB As Long
        Dim bmData, rmData As BitmapData
        Dim Scan0 As IntPtr
        Dim EffectMatrix(bSrc.Width - 1, bSrc.Height - 1, 3) As Byte
        Dim trueOpacity As Single
        Dim tmpEM(,) As Single
        Dim isPerformEM As Boolean
        If (Not isPreview) AndAlso (SelectInfo.SelectMode <> SelectMode.NotSet) Then
            If SelectInfo.EffectMatrix IsNot Nothing Then
                tmpEM = EnlargeMatrix(SelectInfo.EffectMatrix, bSrc.Width, bSrc.Height)
                isPerformEM = True
            End If
        End If
        rmData = bSrc.LockBits(New Rectangle(0, 0, bSrc.Width, bSrc.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        ValY = rmData.Stride - (bSrc.Width * 4)
        Scan0 = rmData.Scan0
        For y = 0 To bSrc.Height - 1
            For x = 0 To bSrc.Width - 1
                EffectMatrix(x, y, 0) = Marshal.ReadByte(Scan0, 0)
                EffectMatrix(x, y, 1) = Marshal.ReadByte(Scan0, 1)
                EffectMatrix(x, y, 2) = Marshal.ReadByte(Scan0, 2)
                EffectMatrix(x, y, 3) = Marshal.ReadByte(Scan0, 3)
                'делаем инкремент
                Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64 + ValY, IntPtr)
            If Not isPreview Then RaiseEvent IncreaseProgressBar()
        Next
        bSrc.UnlockBits(rmData)

        k = BlurVal
        If k = 0 Then Exit Sub

        ' CInt rounds, so BlurVal 4 gives step 1 and 5 gives step 2.
        ImW_R = CInt(k / 3)
        If ImW_R < 1 Then ImW_R = 1

        bmData = bDst.LockBits(New Rectangle(0, 0, bDst.Width, bDst.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        ValY = bmData.Stride - (bDst.Width * 4)
        Scan0 = bmData.Scan0
        bDst_W_Last_Sim_Y = bDst.Width - 1
        For y = 0 To bDst.Height - 1
            For x = 0 To bDst_W_Last_Sim_Y
                If isPerformEM Then
                    trueOpacity = tmpEM(x, y)
                    If SelectInfo.isInverse Then trueOpacity = 1.0F - trueOpacity
                End If
                If Not isPerformEM OrElse trueOpacity > 0.0 Then
                    avgB = 0
                    avgG = 0
                    avgR = 0

                    ImW = 0
                    xtl = x - k
                    ytl = y - k
                    xbr = x + k
                    ybr = y + k
                    If xtl < 0 Then xtl = 0
                    If ytl < 0 Then ytl = 0
                    If xbr >= bDst.Width Then xbr = bDst.Width - 1
                    If ybr >= bDst.Height Then ybr = bDst.Height - 1
                    For j = ytl To ybr Step ImW_R
                        For i = xtl To xbr Step ImW_R
                            kB = EffectMatrix(i, j, 0)
                            kG = EffectMatrix(i, j, 1)
                            kR = EffectMatrix(i, j, 2)
                            ' avgB sums red and avgR sums blue; the lines after the loop swap them
                            ' back, so kR ends up as the red mean.
                            avgB += kR
                            avgG += kG
                            avgR += kB
                            ImW += 1
                        Next i
                    Next j

                    ' ImW counts the samples taken, which is at least one because the clipped
                    ' window is never empty.
                    kR = CInt(Math.Round(avgB / ImW))
                    kG = CInt(Math.Round(avgG / ImW))
                    kB = CInt(Math.Round(avgR / ImW))

                    ' Mask weighting as in DoOilPaint, with the same crossed names pairing each
                    ' channel with its own original.
                    If isPerformEM Then
                        If trueOpacity < 1.0 Then
                            kR_R = EffectMatrix(x, y, 0)
                            kG_R = EffectMatrix(x, y, 1)
                            kB_R = EffectMatrix(x, y, 2)
                            kR = CInt(Math.Round(kB_R * (1.0F - trueOpacity) + kR * trueOpacity))
                            kG = CInt(Math.Round(kG_R * (1.0F - trueOpacity) + kG * trueOpacity))
                            kB = CInt(Math.Round(kR_R * (1.0F - trueOpacity) + kB * trueOpacity))
                        End If
                    End If

                    If kR > 255 Then kR = 255
                    If kG > 255 Then kG = 255
                    If kB > 255 Then kB = 255
                    If kR < 0 Then kR = 0
                    If kG < 0 Then kG = 0
                    If kB < 0 Then kB = 0

                Else
                    kB = EffectMatrix(x, y, 0)
                    kG = EffectMatrix(x, y, 1)
                    kR = EffectMatrix(x, y, 2)
                End If

                Marshal.WriteByte(Scan0, 0, CType(kB, Byte))
                Marshal.WriteByte(Scan0, 1, CType(kG, Byte))
                Marshal.WriteByte(Scan0, 2, CType(kR, Byte))
                Marshal.WriteByte(Scan0, 3, EffectMatrix(x, y, 3))
                'делаем инкремент
                Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64 + ValY, IntPtr)
            If Not isPreview Then RaiseEvent IncreaseProgressBar()
        Next
        bDst.UnlockBits(bmData)
        tmpEM = New Single(0, 0) {}
        EffectMatrix = New Byte(0, 0, 0) {}

    End Sub

    Private Sub BlurPreview()
        isInProcess = True
        Dim nPicBMP As Bitmap = CType(EffectPreviewBMP.Clone, Bitmap)
        If BlurVal > 0 Then
            DoBlur(nPicBMP, EffectPreviewBMP, True)
        End If
        Application.DoEvents()
        InsertPreview(nPicBMP)
        pbPreview.Visible = False
        Application.DoEvents()
        isInProcess = False
    End Sub

#End Region

#Region "Sharpen"
    ''' <summary>
    ''' Builds a 3 by 3 kernel. The plain form has centre SharpenVal, -2 at the four edge neighbours
    ''' and 0 at the corners; mean removal has -1 everywhere except the centre. In both, the factor
    ''' is centre minus 8, so the weights sum to the factor and flat areas keep their value: centre
    ''' 14 with edges -2 gives sum 6 and factor 6. nDepth holds SharpenVal, and nVal holds
    ''' SharpenDepth, which becomes the row spacing Conv3x3 samples.
    ''' </summary>
    Private Sub Sharpen(Optional ByVal isMeanRemoval As Boolean = False)
        If isPreview Then Exit Sub
        isInProcess = True
        Dim nVal As Integer = SharpenDepth
        Dim nDepth As Integer = SharpenVal
        Dim m As New ImageClasses.ConvMatrix
        If Not isMeanRemoval Then
            m.SetAll(0)
        Else
            m.SetAll(-1)
        End If
        m.Pixel = nDepth
        If Not isMeanRemoval Then
            m.TopMid = -2
            m.MidLeft = -2
            m.MidRight = -2
            m.BottomMid = -2
        End If
        m.Factor = nDepth - 8
        m.Depth = nVal
        ' With a HolePicture selection the progress maximum is one tick per row; otherwise it is
        ' two.
        If SelectInfo.SelectMode = SelectMode.HolePicture Then
            RaiseEvent SetProgressVisible(PictureBitMap.Height)
        Else
            RaiseEvent SetProgressVisible(PictureBitMap.Height * 2)
        End If

        If PrevPictureHR IsNot Nothing Then
            PrevPictureHR.Dispose()
            PrevPictureHR = Nothing
        End If
        PrevPictureHR = PictureBitMap
        If PrevPictureLR IsNot Nothing Then
            PrevPictureLR.Dispose()
            PrevPictureLR = Nothing
        End If
        PrevPictureLR = CType(pbPicture.Image.Clone, Bitmap)

        PictureBitMap = New Bitmap(PrevPictureHR.Width, PrevPictureHR.Height)
        Conv3x3(PictureBitMap, PrevPictureHR, m)
        ResetImage()
        RaiseEvent SetProgressUnvisible()
        isInProcess = False
    End Sub

    ''' <summary>
    ''' Same kernel as Sharpen, applied to the preview crop. A factor of zero (SharpenVal 8) makes
    ''' Conv3x3 return at once, leaving the unchanged clone on screen.
    ''' </summary>
    Private Sub SharpenPreview(Optional ByVal isMeanRemoval As Boolean = False)
        isInProcess = True
        Dim nDepth As Integer = SharpenVal
        Dim nVal As Integer = SharpenDepth
        Dim m As New ImageClasses.ConvMatrix
        If Not isMeanRemoval Then
            m.SetAll(0)
        Else
            m.SetAll(-1)
        End If
        m.Pixel = nDepth
        If Not isMeanRemoval Then
            m.TopMid = -2
            m.MidLeft = -2
            m.MidRight = -2
            m.BottomMid = -2
        End If
        m.Factor = nDepth - 8
        m.Depth = nVal

        Dim nPicBMP As Bitmap = CType(EffectPreviewBMP.Clone, Bitmap)
        Conv3x3(nPicBMP, EffectPreviewBMP, m, True)
        Application.DoEvents()
        InsertPreview(nPicBMP)
        pbPreview.Visible = False
        Application.DoEvents()
        isInProcess = False
    End Sub

#End Region

#Region "Emboss"

    ''' <summary>
    ''' Emboss kernel with weights 1, 1, -1 / 0, 0, 0 / 1, -1, -1, which sum to zero, plus offset
    ''' 127, so flat areas come out at 127 in each channel whatever the factor. The non-zero offset
    ''' also makes Conv3x3 fill the top and bottom margin rows with 127 instead of copying them. The
    ''' trackbar depth sets the row spacing.
    ''' </summary>
    Private Sub Emboss()
        If isPreview Then Exit Sub
        isInProcess = True

        'Emboss
        Dim nVal As Integer = EmbossVal
        Dim c As ImageClasses.ConvMatrix = New ImageClasses.ConvMatrix
        c.TopLeft = 1
        c.TopMid = 1
        c.TopRight = -1
        c.MidLeft = 0
        c.Pixel = 0
        c.MidRight = 0
        c.BottomLeft = 1
        c.BottomMid = -1
        c.BottomRight = -1
        c.Offset = 127
        c.Depth = nVal
        If SelectInfo.SelectMode = SelectMode.HolePicture Then
            RaiseEvent SetProgressVisible(PictureBitMap.Height)
        Else
            RaiseEvent SetProgressVisible(PictureBitMap.Height * 2)
        End If

        If PrevPictureHR IsNot Nothing Then
            PrevPictureHR.Dispose()
            PrevPictureHR = Nothing
        End If
        PrevPictureHR = PictureBitMap
        If PrevPictureLR IsNot Nothing Then
            PrevPictureLR.Dispose()
            PrevPictureLR = Nothing
        End If
        PrevPictureLR = CType(pbPicture.Image.Clone, Bitmap)

        PictureBitMap = New Bitmap(PrevPictureHR.Width, PrevPictureHR.Height)
        Conv3x3(PictureBitMap, PrevPictureHR, c)
        ResetImage()
        RaiseEvent SetProgressUnvisible()
        isInProcess = False
    End Sub

    ''' <summary>
    ''' Same kernel as Emboss; a zero depth shows the crop unchanged.
    ''' </summary>
    Private Sub EmbossPreview()
        isInProcess = True
        Dim nVal As Integer = EmbossVal
        'Emboss
        Dim c As ImageClasses.ConvMatrix = New ImageClasses.ConvMatrix
        c.TopLeft = 1
        c.TopMid = 1
        c.TopRight = -1
        c.MidLeft = 0
        c.Pixel = 0
        c.MidRight = 0
        c.BottomLeft = 1
        c.BottomMid = -1
        c.BottomRight = -1
        c.Offset = 127
        c.Depth = nVal

        Dim nPicBMP As Bitmap = CType(EffectPreviewBMP.Clone, Bitmap)

        If EmbossVal > 0 Then Conv3x3(nPicBMP, EffectPreviewBMP, c, True)
        Application.DoEvents()
        InsertPreview(nPicBMP)
        pbPreview.Visible = False
        Application.DoEvents()
        isInProcess = False
    End Sub

#End Region

#Region "Pencil"
    ''' <summary>
    ''' Builds two edge kernels: one weights the left column 5, the other the bottom row 5, with -3
    ''' elsewhere and 0 at the centre in both. Each sums to zero, so flat areas give 0. The
    ''' two-kernel Conv3x3 combines them using PencilVal and inverts the result, so flat areas
    ''' become 255 in each channel.
    ''' </summary>
    Private Sub Pencil()
        If isPreview Then Exit Sub
        isInProcess = True
        'Pencil
        Dim nCMatrix1 As ImageClasses.ConvMatrix = New ImageClasses.ConvMatrix
        nCMatrix1.SetAll(-3)
        nCMatrix1.Pixel = 0
        nCMatrix1.TopLeft = 5
        nCMatrix1.MidLeft = 5
        nCMatrix1.BottomLeft = 5
        nCMatrix1.Offset = 0
        Dim nCMatrix2 As ImageClasses.ConvMatrix = New ImageClasses.ConvMatrix
        nCMatrix2.SetAll(-3)
        nCMatrix2.Pixel = 0
        nCMatrix2.BottomLeft = 5
        nCMatrix2.BottomMid = 5
        nCMatrix2.BottomRight = 5
        nCMatrix2.Offset = 0
        If SelectInfo.SelectMode = SelectMode.HolePicture Then
            RaiseEvent SetProgressVisible(PictureBitMap.Height)
        Else
            RaiseEvent SetProgressVisible(PictureBitMap.Height * 2)
        End If

        If PrevPictureHR IsNot Nothing Then
            PrevPictureHR.Dispose()
            PrevPictureHR = Nothing
        End If
        PrevPictureHR = PictureBitMap

        If PrevPictureLR IsNot Nothing Then
            PrevPictureLR.Dispose()
            PrevPictureLR = Nothing
        End If
        PrevPictureLR = CType(pbPicture.Image.Clone, Bitmap)

        PictureBitMap = New Bitmap(PrevPictureHR.Width, PrevPictureHR.Height)
        Conv3x3(PictureBitMap, PrevPictureHR, nCMatrix1, nCMatrix2, PencilVal)
        ResetImage()
        RaiseEvent SetProgressUnvisible()
        isInProcess = False
    End Sub

    ''' <summary>
    ''' Same kernels as Pencil, applied to the preview crop; PencilVal 0 shows the crop unchanged.
    ''' </summary>
    Private Sub PencilPreview()
        isInProcess = True
        'Pencil
        Dim nCMatrix1 As ImageClasses.ConvMatrix = New ImageClasses.ConvMatrix
        nCMatrix1.SetAll(-3)
        nCMatrix1.Pixel = 0
        nCMatrix1.TopLeft = 5
        nCMatrix1.MidLeft = 5
        nCMatrix1.BottomLeft = 5
        nCMatrix1.Offset = 0
        Dim nCMatrix2 As ImageClasses.ConvMatrix = New ImageClasses.ConvMatrix
        nCMatrix2.SetAll(-3)
        nCMatrix2.Pixel = 0
        nCMatrix2.BottomLeft = 5
        nCMatrix2.BottomMid = 5
        nCMatrix2.BottomRight = 5
        nCMatrix2.Offset = 0

        Dim nPicBMP As Bitmap = CType(EffectPreviewBMP.Clone, Bitmap)

        If PencilVal > 0 Then Conv3x3(nPicBMP, EffectPreviewBMP, nCMatrix1, nCMatrix2, PencilVal, True)
        Application.DoEvents()
        InsertPreview(nPicBMP)
        pbPreview.Visible = False
        Application.DoEvents()
        isInProcess = False
    End Sub
#End Region

#Region "Pixelate"

    ''' <summary>
    ''' Single-pass effect, so the progress maximum is the height.
    ''' </summary>
    Private Sub Pixelate()
        If isPreview Then Exit Sub
        isInProcess = True
        RaiseEvent SetProgressVisible(PictureBitMap.Height)

        If PrevPictureHR IsNot Nothing Then
            PrevPictureHR.Dispose()
            PrevPictureHR = Nothing
        End If
        PrevPictureHR = PictureBitMap
        If PrevPictureLR IsNot Nothing Then
            PrevPictureLR.Dispose()
            PrevPictureLR = Nothing
        End If
        PrevPictureLR = CType(pbPicture.Image.Clone, Bitmap)

        PictureBitMap = New Bitmap(PrevPictureHR.Width, PrevPictureHR.Height)
        DoPixelate(PictureBitMap, PrevPictureHR, PixelateVal)
        ResetImage()
        RaiseEvent SetProgressUnvisible()
        isInProcess = False
    End Sub

    ''' <summary>
    ''' Each pixel takes the colour of the next pixel on a pixelVal grid line at or after it, in
    ''' both directions, which forms flat blocks. For pixelVal 10, x = 13 gives ix = 7 and reads x =
    ''' 20, while x = 20 reads itself. Where the next grid line lies past the edge, the pixel keeps
    ''' its own colour. Both bitmaps are locked together and must share size, since offsets use the
    ''' destination stride.
    ''' </summary>
    Private Sub DoPixelate(ByRef bDst As Bitmap, _
                               ByVal bSrc As Bitmap, _
                               ByVal pixelVal As Integer, _
                               Optional ByVal isPreview As Boolean = False)
        Dim x, y, ix, iy, xu, yu, AvR_R, AvG_R, AvB_R, ImW, ImH, ImW_R As Integer
        Dim B2, G2, R2, A2 As Byte
        Dim trueOpacity As Single
        Dim tmpEM(,) As Single
        Dim isPerformEM As Boolean
        If (Not isPreview) AndAlso (SelectInfo.SelectMode <> SelectMode.NotSet) Then
            If SelectInfo.EffectMatrix IsNot Nothing Then
                tmpEM = EnlargeMatrix(SelectInfo.EffectMatrix, bSrc.Width, bSrc.Height)
                isPerformEM = True
            End If
        End If
        Dim bWidth As Integer = bDst.Width
        Dim bHeight As Integer = bDst.Height
        Dim bmData As BitmapData = bSrc.LockBits(New Rectangle(0, 0, bSrc.Width, bSrc.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim Scan0_R As IntPtr = bmData.Scan0
        Dim bmData_R As BitmapData = bDst.LockBits(New Rectangle(0, 0, bDst.Width, bDst.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim yStep As Integer = bmData_R.Stride - (bDst.Width * 4)
        Dim Scan0 As IntPtr = bmData_R.Scan0
        Dim s As Integer = bmData_R.Stride

        For y = 0 To bHeight - 1
            For x = 0 To bWidth - 1
                ix = pixelVal - (x Mod pixelVal)
                ' A remainder of zero means x is already on a grid line.
                If ix = pixelVal Then
                    xu = 0
                ElseIf (x + ix > 0) And (x + ix < bWidth) Then
                    xu = ix
                Else
                    xu = 0
                End If
                iy = pixelVal - (y Mod pixelVal)
                If iy = pixelVal Then
                    yu = 0
                ElseIf (y + iy > 0) And (y + iy < bHeight) Then
                    yu = iy
                Else
                    yu = 0
                End If

                If isPerformEM Then
                    trueOpacity = tmpEM(x, y)
                    If SelectInfo.isInverse Then trueOpacity = 1.0F - trueOpacity
                End If
                If Not isPerformEM OrElse trueOpacity > 0.0 Then
                    ' Reads the sample pixel from the source at offset row * stride + column * 4.
                    If (((y + yu) >= 0) And ((y + yu) < bHeight) And ((x + xu) >= 0) And ((x + xu) < bWidth)) Then
                        B2 = Marshal.ReadByte(Scan0_R, (y + yu) * s + (x + xu) * 4)
                        G2 = Marshal.ReadByte(Scan0_R, (y + yu) * s + (x + xu) * 4 + 1)
                        R2 = Marshal.ReadByte(Scan0_R, (y + yu) * s + (x + xu) * 4 + 2)
                        A2 = Marshal.ReadByte(Scan0_R, (y + yu) * s + (x + xu) * 4 + 3)

                        If isPerformEM Then
                            If trueOpacity < 1.0 Then
                                ' The original pixel at (x, y) is at y * yStep + 4 * (y * bWidth +
                                ' x), which equals y * Stride + 4 * x. The names cross as in
                                ' DoOilPaint (AvR_R holds byte 0, AvB_R holds byte 2), so each
                                ' channel blends with its own original.
                                AvR_R = Marshal.ReadByte(Scan0_R, y * yStep + 4 * (y * bWidth + x))
                                AvG_R = Marshal.ReadByte(Scan0_R, y * yStep + 4 * (y * bWidth + x) + 1)
                                AvB_R = Marshal.ReadByte(Scan0_R, y * yStep + 4 * (y * bWidth + x) + 2)
                                ImW = R2
                                ImH = G2
                                ImW_R = B2
                                ImW = CInt(Math.Round(AvB_R * (1.0F - trueOpacity) + ImW * trueOpacity))
                                ImH = CInt(Math.Round(AvG_R * (1.0F - trueOpacity) + ImH * trueOpacity))
                                ImW_R = CInt(Math.Round(AvR_R * (1.0F - trueOpacity) + ImW_R * trueOpacity))
                                If ImW > 255 Then ImW = 255
                                If ImH > 255 Then ImH = 255
                                If ImW_R > 255 Then ImW_R = 255
                                If ImW < 0 Then ImW = 0
                                If ImH < 0 Then ImH = 0
                                If ImW_R < 0 Then ImW_R = 0
                                R2 = CByte(ImW)
                                G2 = CByte(ImH)
                                B2 = CByte(ImW_R)
                            End If
                        End If
                    End If
                Else
                    ' Weight zero copies the original pixel, alpha included.
                    B2 = Marshal.ReadByte(Scan0_R, y * yStep + 4 * (y * bWidth + x))
                    G2 = Marshal.ReadByte(Scan0_R, y * yStep + 4 * (y * bWidth + x) + 1)
                    R2 = Marshal.ReadByte(Scan0_R, y * yStep + 4 * (y * bWidth + x) + 2)
                    A2 = Marshal.ReadByte(Scan0_R, y * yStep + 4 * (y * bWidth + x) + 3)
                End If
                Marshal.WriteByte(Scan0, 0, B2)
                Marshal.WriteByte(Scan0, 1, G2)
                Marshal.WriteByte(Scan0, 2, R2)
                Marshal.WriteByte(Scan0, 3, A2)

                'делаем инкремент
                Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64 + yStep, IntPtr)
            If (Not isPreview) Then RaiseEvent IncreaseProgressBar()
        Next
        bDst.UnlockBits(bmData_R)
        bSrc.UnlockBits(bmData)
    End Sub

    ''' <summary>
    ''' Pixelates the preview crop; PixelateVal 0 shows it unchanged.
    ''' </summary>
    Private Sub PixelatePreview()
        isInProcess = True
        Dim nPicBMP As Bitmap = CType(EffectPreviewBMP.Clone, Bitmap)
        If PixelateVal > 0 Then DoPixelate(nPicBMP, EffectPreviewBMP, PixelateVal, True)
        Application.DoEvents()
        InsertPreview(nPicBMP)
        pbPreview.Visible = False
        Application.DoEvents()
        isInProcess = False
    End Sub
#End Region

#Region "Conv 3x3"
    ''' <summary>
    ''' Applies a 3 by 3 kernel: each output channel is the weighted sum of nine source bytes
    ''' divided by Factor plus Offset, clamped to 0..255. Sampled rows are Depth rows apart (stride
    ''' = Stride * Depth) while columns are adjacent. The result is written one column right and
    ''' Depth rows down from the window's top-left. The top and bottom margin rows are filled first,
    ''' and a mask pass afterwards blends with the source. A Factor of 0 returns before anything is
    ''' written.
    ''' </summary>
    Private Sub Conv3x3(ByRef b As Bitmap, ByVal bSrc As Bitmap, ByVal m As ImageClasses.ConvMatrix, Optional ByVal isPreview As Boolean = False)
        If m.Factor = 0 Then Exit Sub
        If m.Offset = 0 Then
            FillPictMargin(b, bSrc)
        Else
            FillPictMarginSepia(b, bSrc, m.Offset)
        End If

        Dim bmData, rmData As BitmapData
        bmData = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        rmData = bSrc.LockBits(New Rectangle(0, 0, bSrc.Width, bSrc.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        ' Depth must fit in a Byte. xLim and yLim shrink the loop by 2 * Depth; for example, Depth
        ' 2 on a 100 by 80 image convolves 96 columns by 76 rows.
        Dim r As Byte = CType(m.Depth, Byte)
        Dim stride As Integer = bmData.Stride * r
        Dim stride2 As Integer = stride * 2
        Dim Scan0, Scan0_R, p_N, p_R As IntPtr
        Dim yValue, xValue, yLim, xLim, res, i, j, xStart As Integer
        yValue = bmData.Stride - (b.Width * 4)
        xLim = (b.Width - r * 2)
        yLim = (b.Height - r * 2)

        Dim trueOpacity As Single
        Dim tmpEM(,) As Single
        Dim isPerformEM As Boolean
        If (Not isPreview) AndAlso (SelectInfo.SelectMode <> SelectMode.NotSet) Then
            If SelectInfo.EffectMatrix IsNot Nothing Then
                tmpEM = EnlargeMatrix(SelectInfo.EffectMatrix, b.Width, b.Height)
                isPerformEM = True
            End If
        End If

        Scan0 = bmData.Scan0
        Scan0_R = rmData.Scan0

        For i = 0 To yLim - 1
            For j = 0 To xLim - 1

                ' Red uses offsets 2, 6 and 10 (byte 2 of three adjacent pixels) on each sampled
                ' row; green below uses 1, 5 and 9, and blue uses 0, 4 and 8.
                res = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 2)) * m.TopLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 6)) * m.TopMid + _
                CInt(Marshal.ReadByte(Scan0_R, 10)) * m.TopRight + _
                CInt(Marshal.ReadByte(Scan0_R, 2 + stride)) * m.MidLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 6 + stride)) * m.Pixel + _
                CInt(Marshal.ReadByte(Scan0_R, 10 + stride)) * m.MidRight + _
                CInt(Marshal.ReadByte(Scan0_R, 2 + stride2)) * m.BottomLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 6 + stride2)) * m.BottomMid + _
                CInt(Marshal.ReadByte(Scan0_R, 10 + stride2)) * m.BottomRight) / m.Factor + m.Offset))

                If res < 0 Then
                    res = 0
                End If
                If res > 255 Then
                    res = 255
                End If
                Dim R2 As Byte = CType(res, Byte)

                res = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 1)) * m.TopLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 5)) * m.TopMid + _
                CInt(Marshal.ReadByte(Scan0_R, 9)) * m.TopRight + _
                CInt(Marshal.ReadByte(Scan0_R, 1 + stride)) * m.MidLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 5 + stride)) * m.Pixel + _
                CInt(Marshal.ReadByte(Scan0_R, 9 + stride)) * m.MidRight + _
                CInt(Marshal.ReadByte(Scan0_R, 1 + stride2)) * m.BottomLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 5 + stride2)) * m.BottomMid + _
                CInt(Marshal.ReadByte(Scan0_R, 9 + stride2)) * m.BottomRight) / m.Factor + m.Offset))

                If res < 0 Then
                    res = 0
                End If
                If res > 255 Then
                    res = 255
                End If
                Dim G2 As Byte = CType(res, Byte)

                res = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 0)) * m.TopLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 4)) * m.TopMid + _
                CInt(Marshal.ReadByte(Scan0_R, 8)) * m.TopRight + _
                CInt(Marshal.ReadByte(Scan0_R, 0 + stride)) * m.MidLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 4 + stride)) * m.Pixel + _
                CInt(Marshal.ReadByte(Scan0_R, 8 + stride)) * m.MidRight + _
                CInt(Marshal.ReadByte(Scan0_R, 0 + stride2)) * m.BottomLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 4 + stride2)) * m.BottomMid + _
                CInt(Marshal.ReadByte(Scan0_R, 8 + stride2)) * m.BottomRight) / m.Factor + m.Offset))

                If res < 0 Then
                    res = 0
                End If
                If res > 255 Then
                    res = 255
                End If
                Dim B2 As Byte = CType(res, Byte)

                ' Greyscale option for emboss: each channel is set to the mean of the three, so
                ' 100, 130 and 160 all become 130.
                If isBlkWht AndAlso tabOptionsEffects.SelectedTab.Name = "TabPageEmboss" Then

                    Dim nRes As Integer = R2
                    nRes = nRes + G2
                    nRes = nRes + B2
                    nRes = CInt(Math.Round(nRes / 3))

                    R2 = CByte(nRes)
                    G2 = CByte(nRes)
                    B2 = CByte(nRes)
                End If

                Marshal.WriteByte(Scan0, 4 + stride, CType(B2, Byte))
                Marshal.WriteByte(Scan0, 5 + stride, CType(G2, Byte))
                Marshal.WriteByte(Scan0, 6 + stride, CType(R2, Byte))
                ' Alpha comes from the source pixel at the same position.
                Marshal.WriteByte(Scan0, 7 + stride, Marshal.ReadByte(Scan0_R, 7 + stride))

                Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
                Scan0_R = CType(Scan0_R.ToInt64 + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64 + yValue, IntPtr)
            Scan0_R = CType(Scan0_R.ToInt64 + yValue, IntPtr)
            If (Not isPreview) Then RaiseEvent IncreaseProgressBar()
        Next

        ' Blend pass over the whole image with weight i1. A weight of 1 (always so for
        ' HolePicture) keeps the convolved pixel, 0 copies the source, and values between mix
        ' linearly: weight 0.25 with source 200 and effect 100 gives 175. A1, R1 and G1 are bytes
        ' 0, 1 and 2 (blue, green, red in memory); alpha is not touched. Each row raises one
        ' progress tick.
        If isPerformEM Then
            Scan0 = bmData.Scan0
            Scan0_R = rmData.Scan0
            Dim R1, G1, B1, A1, R2, G2, B2, A2 As Integer
            Dim i1 As Single
            For i = 0 To b.Height - 1
                For j = 0 To b.Width - 1
                    If SelectInfo.SelectMode = SelectMode.HolePicture Then
                        i1 = 1.0
                        'Коэффициент определяет прозрачность
                    Else
                        i1 = tmpEM(j, i)
                        If SelectInfo.isInverse Then
                            i1 = 1.0F - i1
                        End If
                    End If

                    If i1 < 1.0 Then
                        If i1 > 0 Then
                            A1 = Marshal.ReadByte(Scan0_R, 0)
                            R1 = Marshal.ReadByte(Scan0_R, 1)
                            G1 = Marshal.ReadByte(Scan0_R, 2)
                            A2 = Marshal.ReadByte(Scan0, 0)
                            R2 = Marshal.ReadByte(Scan0, 1)
                            G2 = Marshal.ReadByte(Scan0, 2)
                            G2 = CInt(Math.Round(G1 * (1.0F - i1) + G2 * i1))
                            R2 = CInt(Math.Round(R1 * (1.0F - i1) + R2 * i1))
                            A2 = CInt(Math.Round(A1 * (1.0F - i1) + A2 * i1))
                        Else
                            A2 = Marshal.ReadByte(Scan0_R, 0)
                            R2 = Marshal.ReadByte(Scan0_R, 1)
                            G2 = Marshal.ReadByte(Scan0_R, 2)
                        End If
                        Marshal.WriteByte(Scan0, 0, CType(A2, Byte))
                        Marshal.WriteByte(Scan0, 1, CType(R2, Byte))
                        Marshal.WriteByte(Scan0, 2, CType(G2, Byte))
                    End If
                    Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
                    Scan0_R = CType(Scan0_R.ToInt64 + 4, IntPtr)
                Next
                Scan0 = CType(Scan0.ToInt64 + yValue, IntPtr)
                Scan0_R = CType(Scan0_R.ToInt64 + yValue, IntPtr)
                RaiseEvent IncreaseProgressBar()
            Next

        End If

        b.UnlockBits(bmData)
        bSrc.UnlockBits(rmData)
        tmpEM = New Single(0, 0) {}
        tmpEM = Nothing

    End Sub

    ''' <summary>
    ''' Pencil variant: for each channel, both kernels are applied to the same nine bytes, giving a
    ''' and b, which are combined as sqrt(a * a + b * b) * CVal + (a + b) * |1 - CVal|, clamped,
    ''' then inverted. For example, a = 30 and b = 40 with CVal 0.5 give 25 + 35 = 60, written as
    ''' 195. Margins are filled by copying 10 rows; the geometry and mask pass match the
    ''' single-kernel version.
    ''' </summary>
    Private Sub Conv3x3(ByRef b As Bitmap, ByVal bSrc As Bitmap, ByVal m1 As ImageClasses.ConvMatrix, ByVal m2 As ImageClasses.ConvMatrix, ByVal CVal As Single, Optional ByVal isPreview As Boolean = False)
        Dim CV As Single = CVal
        Dim CV_1 As Single = Math.Abs(1.0 - CV)
        If (m1.Factor = 0 Or m2.Factor = 0) Then Exit Sub
        FillPictMargin(b, bSrc, 10)
        Dim bmData, rmData As BitmapData
        bmData = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        rmData = bSrc.LockBits(New Rectangle(0, 0, bSrc.Width, bSrc.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Dim r As Byte = CType(m1.Depth, Byte)
        Dim stride As Integer = bmData.Stride * r
        Dim stride2 As Integer = stride * 2
        Dim srcR, ijk As Integer
        Dim srcRs, srcGs, srcBs As Integer
        Dim Scan0, Scan0_R, p_N, p_R As IntPtr
        Dim yValue, xValue, yLim, xLim, res, i, j, xStart As Integer
        yValue = bmData.Stride - (b.Width * 4)
        xLim = (b.Width - r * 2)
        yLim = (b.Height - r * 2)

        Dim trueOpacity As Single
        Dim tmpEM(,) As Single
        Dim isPerformEM As Boolean
        If (Not isPreview) AndAlso (SelectInfo.SelectMode <> SelectMode.NotSet) Then
            If SelectInfo.EffectMatrix IsNot Nothing Then
                tmpEM = EnlargeMatrix(SelectInfo.EffectMatrix, b.Width, b.Height)
                isPerformEM = True
            End If
        End If

        Scan0 = bmData.Scan0
        Scan0_R = rmData.Scan0

        For i = 0 To yLim - 1
            For j = 0 To xLim - 1

                srcBs = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 2)) * m1.TopLeft + CInt(Marshal.ReadByte(Scan0_R, 6)) * m1.TopMid + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 10)) * m1.TopRight + CInt(Marshal.ReadByte(Scan0_R, 2 + stride)) * m1.MidLeft + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 6 + stride)) * m1.Pixel + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 10 + stride)) * m1.MidRight + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 2 + stride2)) * m1.BottomLeft + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 6 + stride2)) * m1.BottomMid + CInt(Marshal.ReadByte(Scan0_R, 10 + stride2)) * m1.BottomRight) / m1.Factor + m1.Offset))

                srcR = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 2)) * m2.TopLeft + CInt(Marshal.ReadByte(Scan0_R, 6)) * m2.TopMid + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 10)) * m2.TopRight + CInt(Marshal.ReadByte(Scan0_R, 2 + stride)) * m2.MidLeft + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 6 + stride)) * m2.Pixel + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 10 + stride)) * m2.MidRight + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 2 + stride2)) * m2.BottomLeft + _
                                                    CInt(Marshal.ReadByte(Scan0_R, 6 + stride2)) * m2.BottomMid + CInt(Marshal.ReadByte(Scan0_R, 10 + stride2)) * m2.BottomRight) / m2.Factor + m2.Offset))

                ' CV moves the result between the gradient length (CV = 1) and the plain sum (CV =
                ' 0).
                ijk = CInt(Math.Round(Math.Sqrt((srcBs * srcBs) + (srcR * srcR)) * CV + (srcBs + srcR) * CV_1))
                If ijk < 0 Then
                    ijk = 0
                End If
                If ijk > 255 Then
                    ijk = 255
                End If
                Dim blue As Byte = CType(ijk, Byte)

                srcGs = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 1)) * m1.TopLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 5)) * m1.TopMid + CInt(Marshal.ReadByte(Scan0_R, 9)) * m1.TopRight _
                + CInt(Marshal.ReadByte(Scan0_R, 1 + stride)) * m1.MidLeft + CInt(Marshal.ReadByte(Scan0_R, 5 + stride)) * m1.Pixel +
                                              CInt(Marshal.ReadByte(Scan0_R, 9 + stride)) * m1.MidRight +
                                              CInt(Marshal.ReadByte(Scan0_R, 1 + stride2)) * m1.BottomLeft +
                                              CInt(Marshal.ReadByte(Scan0_R, 5 + stride2)) * m1.BottomMid +
                                              CInt(Marshal.ReadByte(Scan0_R, 9 + stride2)) * m1.BottomRight) / m1.Factor + m1.Offset))

                srcR = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 1)) * m2.TopLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 5)) * m2.TopMid + CInt(Marshal.ReadByte(Scan0_R, 9)) * m2.TopRight _
                + CInt(Marshal.ReadByte(Scan0_R, 1 + stride)) * m2.MidLeft + CInt(Marshal.ReadByte(Scan0_R, 5 + stride)) * m2.Pixel +
                                              CInt(Marshal.ReadByte(Scan0_R, 9 + stride)) * m2.MidRight +
                                              CInt(Marshal.ReadByte(Scan0_R, 1 + stride2)) * m2.BottomLeft +
                                              CInt(Marshal.ReadByte(Scan0_R, 5 + stride2)) * m2.BottomMid +
                                              CInt(Marshal.ReadByte(Scan0_R, 9 + stride2)) * m2.BottomRight) / m2.Factor + m2.Offset))

                ijk = CInt(Math.Round(Math.Sqrt((srcGs * srcGs) + (srcR * srcR)) * CV + (srcGs + srcR) * CV_1))
                If ijk < 0 Then
                    ijk = 0
                End If
                If ijk > 255 Then
                    ijk = 255
                End If
                Dim green As Byte = CType(ijk, Byte)

                srcRs = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 0)) * m1.TopLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 4)) * m1.TopMid + CInt(Marshal.ReadByte(Scan0_R, 8)) * m1.TopRight _
                + CInt(Marshal.ReadByte(Scan0_R, 0 + stride)) * m1.MidLeft + CInt(Marshal.ReadByte(Scan0_R, 4 + stride)) * m1.Pixel +
                                              CInt(Marshal.ReadByte(Scan0_R, 8 + stride)) * m1.MidRight +
                                              CInt(Marshal.ReadByte(Scan0_R, 0 + stride2)) * m1.BottomLeft +
                                              CInt(Marshal.ReadByte(Scan0_R, 4 + stride2)) * m1.BottomMid +
                                              CInt(Marshal.ReadByte(Scan0_R, 8 + stride2)) * m1.BottomRight) / m1.Factor + m1.Offset))

                srcR = CInt(Math.Round(CDbl(CInt(Marshal.ReadByte(Scan0_R, 0)) * m2.TopLeft + _
                CInt(Marshal.ReadByte(Scan0_R, 4)) * m2.TopMid + CInt(Marshal.ReadByte(Scan0_R, 8)) * m2.TopRight _
                + CInt(Marshal.ReadByte(Scan0_R, 0 + stride)) * m2.MidLeft + CInt(Marshal.ReadByte(Scan0_R, 4 + stride)) * m2.Pixel +
                                              CInt(Marshal.ReadByte(Scan0_R, 8 + stride)) * m2.MidRight +
                                              CInt(Marshal.ReadByte(Scan0_R, 0 + stride2)) * m2.BottomLeft +
                                              CInt(Marshal.ReadByte(Scan0_R, 4 + stride2)) * m2.BottomMid +
                                              CInt(Marshal.ReadByte(Scan0_R, 8 + stride2)) * m2.BottomRight) / m2.Factor + m2.Offset))

                ijk = CInt(Math.Round(Math.Sqrt((srcRs * srcRs) + (srcR * srcR)) * CV + (srcRs + srcR) * CV_1))
                If ijk < 0 Then
                    ijk = 0
                End If
                If ijk > 255 Then
                    ijk = 255
                End If
                Dim red As Byte = CType(ijk, Byte)


                ' Inverting makes strong edges dark on a light background.
                blue = CType(255 - blue, Byte)
                green = CType(255 - green, Byte)
                red = CType(255 - red, Byte)

                ' The names are crossed (red holds the result from byte 0, blue the one from byte
                ' 2), so each result is written back to the byte it was computed from.
                Marshal.WriteByte(Scan0, 4 + stride, red)
                Marshal.WriteByte(Scan0, 5 + stride, green)
                Marshal.WriteByte(Scan0, 6 + stride, blue)
                Marshal.WriteByte(Scan0, 7 + stride, Marshal.ReadByte(Scan0_R, 7 + stride))
                Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
                Scan0_R = CType(Scan0_R.ToInt64 + 4, IntPtr)
            Next
            Scan0 = CType(Scan0.ToInt64 + yValue, IntPtr)
            Scan0_R = CType(Scan0_R.ToInt64 + yValue, IntPtr)
            If (Not isPreview) Then RaiseEvent IncreaseProgressBar()
        Next

        If isPerformEM Then
            Scan0 = bmData.Scan0
            Scan0_R = rmData.Scan0
            Dim R1, G1, B1, A1, R2, G2, B2, A2 As Integer
            Dim i1 As Single
            For i = 0 To b.Height - 1
                For j = 0 To b.Width - 1
                    If SelectInfo.SelectMode = SelectMode.HolePicture Then
                        i1 = 1.0
                        'Коэффициент определяет прозрачность
                    Else
                        i1 = tmpEM(j, i)
                        If SelectInfo.isInverse Then
                            i1 = 1.0F - i1
                        End If
                    End If

                    If i1 < 1.0 Then
                        If i1 > 0.0 Then
                            A1 = Marshal.ReadByte(Scan0_R, 0)
                            R1 = Marshal.ReadByte(Scan0_R, 1)
                            G1 = Marshal.ReadByte(Scan0_R, 2)
                            A2 = Marshal.ReadByte(Scan0, 0)
                            R2 = Marshal.ReadByte(Scan0, 1)
                            G2 = Marshal.ReadByte(Scan0, 2)
                            G2 = CInt(Math.Round(G1 * (1.0F - i1) + G2 * i1))
                            R2 = CInt(Math.Round(R1 * (1.0F - i1) + R2 * i1))
                            A2 = CInt(Math.Round(A1 * (1.0F - i1) + A2 * i1))
                        Else
                            A2 = Marshal.ReadByte(Scan0_R, 0)
                            R2 = Marshal.ReadByte(Scan0_R, 1)
                            G2 = Marshal.ReadByte(Scan0_R, 2)
                        End If
                        Marshal.WriteByte(Scan0, 0, CType(A2, Byte))
                        Marshal.WriteByte(Scan0, 1, CType(R2, Byte))
                        Marshal.WriteByte(Scan0, 2, CType(G2, Byte))
                    End If
                    Scan0 = CType(Scan0.ToInt64 + 4, IntPtr)
                    Scan0_R = CType(Scan0_R.ToInt64 + 4, IntPtr)
                Next
                Scan0 = CType(Scan0.ToInt64 + yValue, IntPtr)
                Scan0_R = CType(Scan0_R.ToInt64 + yValue, IntPtr)
                RaiseEvent IncreaseProgressBar()
            Next

        End If

        b.UnlockBits(bmData)
        bSrc.UnlockBits(rmData)
        tmpEM = New Single(0, 0) {}
        tmpEM = Nothing

    End Sub

    ''' <summary>
    ''' Copies the top and bottom mrg rows (default 100, capped at the height) from bSrc to b, so
    ''' border rows the convolution does not reach hold source pixels. Both bitmaps must share size
    ''' and stride, since one offset serves both: ddy * yStep + 4 * (ddy * Width + ddx) equals ddy *
    ''' Stride + 4 * ddx. When the height is under 2 * mrg, the two ranges overlap and some rows are
    ''' copied twice.
    ''' </summary>
    Private Sub FillPictMargin(ByRef b As Bitmap, _
                                ByVal bSrc As Bitmap, _
                                Optional ByVal _mrgVal As Integer = 100)
        Dim mrg As Integer = _mrgVal
        If mrg > b.Height Then mrg = b.Height
        Dim bmData, rmData As BitmapData
        Dim ddx, ddy, ddx_r, ddy_r As Integer
        Dim Scan0, Scan0_R As IntPtr
        bmData = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        rmData = bSrc.LockBits(New Rectangle(0, 0, bSrc.Width, bSrc.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim yStep As Integer = bmData.Stride - (b.Width * 4)

        For ddy = 0 To mrg - 1
            For ddx = 0 To bSrc.Width - 1
                Scan0 = bmData.Scan0
                Scan0 = CType(Scan0.ToInt64 + ddy * yStep + 4 * (ddy * b.Width + ddx), IntPtr)
                Scan0_R = rmData.Scan0
                Scan0_R = CType(Scan0_R.ToInt64 + ddy * yStep + 4 * (ddy * bSrc.Width + ddx), IntPtr)
                Marshal.WriteByte(Scan0, 0, Marshal.ReadByte(Scan0_R, 0))
                Marshal.WriteByte(Scan0, 1, Marshal.ReadByte(Scan0_R, 1))
                Marshal.WriteByte(Scan0, 2, Marshal.ReadByte(Scan0_R, 2))
                Marshal.WriteByte(Scan0, 3, Marshal.ReadByte(Scan0_R, 3))
            Next
        Next

        For ddy = bSrc.Height - mrg To bSrc.Height - 1
            For ddx = 0 To bSrc.Width - 1
                Scan0 = bmData.Scan0
                Scan0 = CType(Scan0.ToInt64 + ddy * yStep + 4 * (ddy * b.Width + ddx), IntPtr)
                Scan0_R = rmData.Scan0
                Scan0_R = CType(Scan0_R.ToInt64 + ddy * yStep + 4 * (ddy * bSrc.Width + ddx), IntPtr)
                Marshal.WriteByte(Scan0, 0, Marshal.ReadByte(Scan0_R, 0))
                Marshal.WriteByte(Scan0, 1, Marshal.ReadByte(Scan0_R, 1))
                Marshal.WriteByte(Scan0, 2, Marshal.ReadByte(Scan0_R, 2))
                Marshal.WriteByte(Scan0, 3, Marshal.ReadByte(Scan0_R, 3))
            Next
        Next

        b.UnlockBits(bmData)
        bSrc.UnlockBits(rmData)
    End Sub

    ''' <summary>
    ''' Uses the same row ranges as FillPictMargin with a fixed 100 rows, but writes SVal to blue,
    ''' green and red and keeps only the source alpha; Conv3x3 passes its Offset, which is 127 for
    ''' emboss.
    ''' </summary>
    Private Sub FillPictMarginSepia(ByRef b As Bitmap, _
                               ByVal bSrc As Bitmap, _
                               ByVal SVal As Integer)
        Dim TrR As Byte
        Dim mrg As Integer = 100
        If mrg > b.Height Then mrg = b.Height
        Dim bmData, rmData As BitmapData
        Dim ddx, ddy, ddx_r, ddy_r As Integer
        Dim Scan0, Scan0_R As IntPtr
        bmData = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        rmData = bSrc.LockBits(New Rectangle(0, 0, bSrc.Width, bSrc.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim yStep As Integer = bmData.Stride - (b.Width * 4)

        For ddy = 0 To mrg - 1
            For ddx = 0 To bSrc.Width - 1
                Scan0 = bmData.Scan0
                Scan0 = CType(Scan0.ToInt64 + ddy * yStep + 4 * (ddy * b.Width + ddx), IntPtr)
                Scan0_R = rmData.Scan0
                Scan0_R = CType(Scan0_R.ToInt64 + ddy * yStep + 4 * (ddy * bSrc.Width + ddx), IntPtr)
                TrR = Marshal.ReadByte(Scan0_R, 3)
                Marshal.WriteByte(Scan0, 0, CType(SVal, Byte))
                Marshal.WriteByte(Scan0, 1, CType(SVal, Byte))
                Marshal.WriteByte(Scan0, 2, CType(SVal, Byte))
                Marshal.WriteByte(Scan0, 3, TrR)
            Next
        Next

        For ddy = bSrc.Height - mrg To bSrc.Height - 1
            For ddx = 0 To bSrc.Width - 1
                Scan0 = bmData.Scan0
                Scan0 = CType(Scan0.ToInt64 + ddy * yStep + 4 * (ddy * b.Width + ddx), IntPtr)
                Scan0_R = rmData.Scan0
                Scan0_R = CType(Scan0_R.ToInt64 + ddy * yStep + 4 * (ddy * bSrc.Width + ddx), IntPtr)
                TrR = Marshal.ReadByte(Scan0_R, 3)
                Marshal.WriteByte(Scan0, 0, CType(SVal, Byte))
                Marshal.WriteByte(Scan0, 1, CType(SVal, Byte))
                Marshal.WriteByte(Scan0, 2, CType(SVal, Byte))
                Marshal.WriteByte(Scan0, 3, TrR)
            Next
        Next
        b.UnlockBits(bmData)
        bSrc.UnlockBits(rmData)
    End Sub

    ''' <summary>
    ''' Stretches a mask to NewWidth by NewHeight. Each positive cell is placed at its scaled
    ''' position, and the gaps toward its left, upper and upper-left neighbours are filled with the
    ''' mean of the two cells. Zero cells are skipped, so their spots stay 0 unless a neighbour
    ''' fills them. For example, width 100 to 400 gives scale 4: cell 2 lands at column 8, and
    ''' columns 5 to 7 get the mean of cells 1 and 2.
    ''' </summary>
    Private Function EnlargeMatrix(ByVal Matrix(,) As Single, ByVal NewWidth As Integer, ByVal NewHeight As Integer) As Single(,)
        Dim xx, yy, ci, cj As Integer
        Dim midVal As Double
        Dim ImW, ImH As Double
        ImW = NewWidth / Matrix.GetLength(0)
        ImH = NewHeight / Matrix.GetLength(1)

        Dim vM(NewWidth - 1, NewHeight - 1) As Single
        For yy = 0 To Matrix.GetLength(1) - 1
            For xx = 0 To Matrix.GetLength(0) - 1
                If Matrix(xx, yy) > 0 Then
                    ' Skips cells whose scaled position would fall outside the new size.
                    If NewWidth > xx * ImW And NewHeight > yy * ImH Then
                        vM(CInt(xx * ImW), CInt(yy * ImH)) = Matrix(xx, yy)
                        If xx > 0 Then
                            midVal = (Matrix(xx, yy) + Matrix(xx - 1, yy)) / 2
                            For ci = CInt(((xx - 1) * ImW + 1)) To CInt((xx * ImW - 1))
                                vM(ci, CInt(yy * ImH)) = midVal
                            Next
                        End If
                        If yy > 0 Then
                            midVal = (Matrix(xx, yy) + Matrix(xx, yy - 1)) / 2
                            For ci = CInt(((yy - 1) * ImH + 1)) To CInt((yy * ImH - 1))
                                vM(CInt(xx * ImW), ci) = midVal
                            Next
                        End If
                        If xx > 0 And yy > 0 Then
                            midVal = (Matrix(xx, yy) + Matrix(xx - 1, yy - 1)) / 2
                            For ci = CInt(((yy - 1) * ImH + 1)) To CInt((yy * ImH - 1))
                                For cj = CInt(((xx - 1) * ImW + 1)) To CInt((xx * ImW - 1))
                                    vM(cj, ci) = midVal
                                Next
                            Next
                        End If
                    End If
                End If
            Next
        Next

        Return vM
    End Function

    ''' <summary>
    ''' Box-blurs a matrix in place through a temporary copy: each cell becomes the mean of the
    ''' in-bounds cells within BlurDist, which is 49 cells inside and 16 at a corner. With
    ''' isBlurOutside False, only positive cells are averaged and the rest become 0, so the mask
    ''' does not grow past its edge. All averages read unblurred values, since results are written
    ''' back only at the end.
    ''' </summary>
    Private Sub BlurAnyMatrix(ByRef BluredMatrix(,) As Single, Optional ByVal isBlurOutside As Boolean = True)
        Dim MinX As Integer = 0
        Dim MinY As Integer = 0
        Dim MaxX As Integer = BluredMatrix.GetLength(0) - 1
        Dim MaxY As Integer = BluredMatrix.GetLength(1) - 1
        Dim BlurEM(MaxX, MaxY) As Single
        Dim x0, y0, x1, y1, cnt As Integer
        Dim avg As Double
        Dim i, j As Integer
        For i = MinY To MaxY
            For j = MinX To MaxX
                If isBlurOutside Then
                    cnt = 0
                    avg = 0.0
                    For y1 = i - BlurDist To i + BlurDist
                        For x1 = j - BlurDist To j + BlurDist
                            If (y1 >= 0 And x1 >= 0 And y1 < BluredMatrix.GetLength(1) And x1 < BluredMatrix.GetLength(0)) Then
                                avg += BluredMatrix(x1, y1)
                                cnt += 1
                            End If
                        Next
                    Next
                    If cnt > 0 Then
                        BlurEM(j, i) = CSng(avg / cnt)
                    End If
                Else
                    If BluredMatrix(j, i) > 0 Then
                        cnt = 0
                        avg = 0.0
                        For y1 = i - BlurDist To i + BlurDist
                            For x1 = j - BlurDist To j + BlurDist
                                If (y1 >= 0 And x1 >= 0 And y1 < BluredMatrix.GetLength(1) And x1 < BluredMatrix.GetLength(0)) Then
                                    avg += BluredMatrix(x1, y1)
                                    cnt += 1
                                End If
                            Next
                        Next
                        If cnt > 0 Then
                            BlurEM(j, i) = CSng(avg / cnt)
                        End If
                    End If
                End If
            Next
        Next
        For i = MinY To MaxY
            For j = MinX To MaxX
                BluredMatrix(j, i) = BlurEM(j, i)
            Next
        Next
        BlurEM = New Single(0, 0) {}
    End Sub

    ''' <summary>
    ''' Same blur applied to SelectInfo.EffectMatrix, limited to the given rectangle widened by
    ''' BlurDist and clipped to the matrix; cells outside it are left as they are. BlurEM is indexed
    ''' with absolute coordinates, hence its size of MaxX + 1 by MaxY + 1. SelectInfo.EffectMatrix
    ''' must exist.
    ''' </summary>
    Private Sub BlurEffectMatrix(ByVal MinX As Integer, _
                                 ByVal MinY As Integer, _
                                 ByVal MaxX As Integer, _
                                 ByVal MaxY As Integer, _
                                 Optional ByVal isBlurOutside As Boolean = True)
        MinX -= BlurDist
        MinY -= BlurDist
        MaxX += BlurDist
        MaxY += BlurDist
        If MinX < 0 Then MinX = 0
        If MinY < 0 Then MinY = 0
        If MaxX >= SelectInfo.EffectMatrix.GetLength(0) Then MaxX = SelectInfo.EffectMatrix.GetLength(0) - 1
        If MaxY >= SelectInfo.EffectMatrix.GetLength(1) Then MaxY = SelectInfo.EffectMatrix.GetLength(1) - 1

        Dim BlurEM(MaxX, MaxY) As Single
        Dim x0, y0, x1, y1, cnt As Integer
        Dim avg As Double
        Dim i, j As Integer
        For i = MinY To MaxY
            For j = MinX To MaxX
                If isBlurOutside Then
                    cnt = 0
                    avg = 0.0
                    For y1 = i - BlurDist To i + BlurDist
                        For x1 = j - BlurDist To j + BlurDist
                            If (y1 >= 0 And x1 >= 0 And y1 < SelectInfo.EffectMatrix.GetLength(1) And x1 < SelectInfo.EffectMatrix.GetLength(0)) Then
                                avg += SelectInfo.EffectMatrix(x1, y1)
                                cnt += 1
                            End If
                        Next
                    Next
                    If cnt > 0 Then
                        BlurEM(j, i) = CSng(avg / cnt)
                    End If
                Else
                    If SelectInfo.EffectMatrix(j, i) > 0 Then
                        cnt = 0
                        avg = 0.0
                        For y1 = i - BlurDist To i + BlurDist
                            For x1 = j - BlurDist To j + BlurDist
                                If (y1 >= 0 And x1 >= 0 And y1 < SelectInfo.EffectMatrix.GetLength(1) And x1 < SelectInfo.EffectMatrix.GetLength(0)) Then
                                    avg += SelectInfo.EffectMatrix(x1, y1)
                                    cnt += 1
                                End If
                            Next
                        Next
                        If cnt > 0 Then
                            BlurEM(j, i) = CSng(avg / cnt)
                        End If
                    End If
                End If
            Next
        Next
        For i = MinY To MaxY
            For j = MinX To MaxX
                SelectInfo.EffectMatrix(j, i) = BlurEM(j, i)
            Next
        Next
        BlurEM = New Single(0, 0) {}
    End Sub
#End Region

    ''' <summary>
    ''' One-level undo: restores a clone of the pre-effect bitmap, frees the undo pair and tells the
    ''' host to redraw. With no pair (nothing applied yet, or already undone once), the request goes
    ''' to the host as GlobalUndo.
    ''' </summary>
    Public Sub Undo()
        ' Every effect routine sets both undo bitmaps together, and this branch clears both, so
        ' the two are set or unset as a pair.
        If (PrevPictureHR IsNot Nothing And PrevPictureLR IsNot Nothing) Then
            If PictureBitMap IsNot Nothing Then
                PictureBitMap.Dispose()
                PictureBitMap = Nothing
            End If
            PictureBitMap = CType(PrevPictureHR.Clone, Bitmap)
            PrevPictureHR.Dispose()
            PrevPictureHR = Nothing
            PrevPictureLR.Dispose()
            PrevPictureLR = Nothing

            GC.Collect()
            ResetImage()
        Else
            RaiseEvent GlobalUndo()
        End If

    End Sub

End Class
