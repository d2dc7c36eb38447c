''' <summary>
''' Hosts a set of image editor controls on a tab strip and hands the shared picture state
''' (PictureBitMap, pbPicture, pbPictureBckGrnd, mSrcPath, TemplatesArray, mTemplateIndex) to
''' whichever one matches mEditMode. mEditMode and tabEditors.SelectedIndex are kept in step:
''' SelectEditorControl moves the tab to match the mode, and the tab change handler closes the old
''' editor, derives the new mode from the tab and opens the new editor. Each overridden base method
''' (close, apply, activate, undo, zoom, selection) dispatches on mEditMode to the matching control.
''' Editors return new bitmaps through one shared InsertImage handler, which replaces PictureBitMap
''' with a clone, resizes the preview and resets the active editor. Frame settings raised by the
''' frame editor are kept in public fields.
''' </summary>
Public Class Image_ChangeEditForm

#Region "Deklaration"
    ''' <summary>
    ''' Within this class these fields are written only by the UpdateAddFrameAllTemplatesSettings
    ''' handler, so they hold whatever ucImageAddFrame last reported.
    ''' </summary>
    Public ifAllTemplatesOfThePage As Boolean, ifAllTemplatesOfTheBothSides As Boolean, ifAllTemplatesOfTheAlbum As Boolean, ifAllBackgrounds As Boolean, selectedFrame As String, FrameRatio As Double, RotateAngle As Integer

#End Region

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Translation runs after InitializeComponent because the controls and tooltips must exist
        ' before their texts can be replaced.
        TranslateAllComponents(Me, ToolTip1)

        ' RightToLeft is inherited from the parent when left at Inherit; setting No explicitly
        ' keeps the tool strip left-to-right whatever the form uses.
        tsSelectTool.RightToLeft = Windows.Forms.RightToLeft.No

    End Sub
#Region "Base Class Overrides"
    ''' <summary>
    ''' After the base class loads the image, the tab is synced to mEditMode so the matching editor
    ''' gets opened.
    ''' </summary>
    Protected Overrides Sub LoadImage()
        MyBase.LoadImage()

        SelectEditorControl()

    End Sub

    ''' <summary>
    ''' Sizes pbPicture to the bitmap's aspect ratio so that it fits inside pbPictureBckGrnd, then
    ''' shows a thumbnail of exactly that size; the bitmap itself is never scaled.
    ''' </summary>
    Protected Overrides Sub InsertImageInPicBox()
        If PictureBitMap Is Nothing Then Exit Sub

        Dim rel As Single
        Dim relWidth As Single
        Dim relHeight As Single
        Dim rel_templat As Single

        ' In Rotate mode the picture may use at most 70% of the background in each direction;
        ' every other mode may use all of it.
        If mEditMode = Editors.Rotate Then rel_templat = 0.7 Else rel_templat = 1

        ' rel is height over width, e.g. a 3000x2000 bitmap gives 0.6667; "/" is floating
        ' division, so no truncation happens here.
        rel = PictureBitMap.Height / PictureBitMap.Width
        ' When the box is smaller than the bitmap in both directions, the box is first reshaped to
        ' the bitmap ratio, keeping whichever side limits. Example: box 800x400, rel 0.6667, 800
        ' >= 400/0.6667 = 600, so the width becomes 600 and the box is 600x400.
        If (pbPicture.Height < PictureBitMap.Height) And (pbPicture.Width < PictureBitMap.Width) Then
            If pbPicture.Width >= pbPicture.Height / rel Then
                pbPicture.Width = pbPicture.Height / rel
            Else
                pbPicture.Height = pbPicture.Width * rel
            End If
            ' If the reshaped box is then smaller than the background, it is enlarged uniformly to
            ' leave a 20 pixel margin, using the smaller factor so both sides fit. Background
            ' 900x700 with box 600x400: relHeight 680/400 = 1.7, relWidth 880/600 = 1.467, so the
            ' box becomes about 880x587.
            If (pbPicture.Height < pbPictureBckGrnd.Height) And (pbPicture.Width < pbPictureBckGrnd.Width) Then
                relHeight = (pbPictureBckGrnd.Height - 20) / pbPicture.Height
                relWidth = (pbPictureBckGrnd.Width - 20) / pbPicture.Width
                If relHeight < relWidth Then
                    pbPicture.Height *= relHeight
                    pbPicture.Width *= relHeight
                Else
                    pbPicture.Height *= relWidth
                    pbPicture.Width *= relWidth
                End If

            End If
        ElseIf pbPicture.Height >= PictureBitMap.Height Then
            pbPicture.Height = PictureBitMap.Height
            pbPicture.Width = pbPicture.Height / rel
        Else
            pbPicture.Width = PictureBitMap.Width
            pbPicture.Height = pbPicture.Width * rel
        End If
        ' Final clamp against the background scaled by rel_templat, again with the smaller factor
        ' to keep the ratio. Rotate with background 900x700 gives limits 630x490; an 880x587 box
        ' gets relHeight 0.835 and relWidth 0.716, so it becomes about 630x420.
        If (pbPicture.Height > (pbPictureBckGrnd.Height * rel_templat)) Or (pbPicture.Width > (pbPictureBckGrnd.Width * rel_templat)) Then
            relHeight = (pbPictureBckGrnd.Height * rel_templat) / pbPicture.Height
            relWidth = (pbPictureBckGrnd.Width * rel_templat) / pbPicture.Width
            If relHeight < relWidth Then
                pbPicture.Height *= relHeight
                pbPicture.Width *= relHeight
            Else
                pbPicture.Height *= relWidth
                pbPicture.Width *= relWidth
            End If
        End If
        ' The final box size is recorded in InsertImageSize before LocatePicture runs.
        InsertImageSize.Width = pbPicture.Width
        InsertImageSize.Height = pbPicture.Height

        LocatePicture()

        ' The displayed image is a separate thumbnail, not PictureBitMap, so disposing the old one
        ' frees only the preview and leaves PictureBitMap intact.
        If pbPicture.Image IsNot Nothing Then
            pbPicture.Image.Dispose()
            pbPicture.Image = Nothing
            GC.Collect()
            pbPicture.Image = PictureBitMap.GetThumbnailImage(pbPicture.Width, pbPicture.Height, Nothing, IntPtr.Zero)
        Else
            pbPicture.Image = PictureBitMap.GetThumbnailImage(pbPicture.Width, pbPicture.Height, Nothing, IntPtr.Zero)
        End If
        pbPicture.Refresh()

    End Sub
    ''' <summary>
    ''' Disposes both images and pbPicture itself and sets pbPicture to Nothing; any later call that
    ''' uses pbPicture, such as InsertImageInPicBox or an editor Init, would then hit a null
    ''' reference. Exceptions during disposal are swallowed and GC.Collect runs anyway.
    ''' </summary>
    Sub MemoryFree()
        Try
            If pbPicture.Image IsNot Nothing Then
                pbPicture.Image.Dispose()
                pbPicture.Image = Nothing
            End If
            If pbPicture.BackgroundImage IsNot Nothing Then
                pbPicture.BackgroundImage.Dispose()
                pbPicture.BackgroundImage = Nothing
            End If
            pbPicture.Dispose()
            pbPicture = Nothing
        Catch ex As Exception
        End Try
        GC.Collect()
    End Sub




    Private Sub tabEditors_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabEditors.SelectedIndexChanged
        ' Pending window messages are processed before the editor switch starts.
        Application.DoEvents()
        ' The old mode is kept because mEditMode is overwritten below, while the Rotate check
        ' needs both the old and the new mode.
        Dim lcEditMode As Editors = mEditMode
        ' Must run before mEditMode changes, since CloseEditorControl dispatches on the current
        ' mode; True is passed on as isApply to the Text and Color editors.
        CloseEditorControl(True)
        If tabEditors.SelectedIndex = 0 Then
            mEditMode = Editors.Crop
        ElseIf tabEditors.SelectedIndex = 1 Then
            mEditMode = Editors.Rotate
        ElseIf tabEditors.SelectedIndex = 2 Then
            mEditMode = Editors.MasCrop
        ElseIf tabEditors.SelectedIndex = 3 Then
            mEditMode = Editors.AddFrame
        ElseIf tabEditors.SelectedIndex = 4 Then
            mEditMode = Editors.Color
        ElseIf tabEditors.SelectedIndex = 5 Then
            mEditMode = Editors.Effect
        ElseIf tabEditors.SelectedIndex = 6 Then
            mEditMode = Editors.Text
        ElseIf tabEditors.SelectedIndex = 7 Then
            ' Tab 7 is shared by Paint and OpenInPhSh; an existing OpenInPhSh mode is kept, and
            ' any other mode becomes Paint.
            If mEditMode <> Editors.OpenInPhSh Then
                mEditMode = Editors.Paint
            End If
        End If
        ' Rotate is the only mode with the 0.7 size cap, so the preview must be resized when
        ' entering or leaving it.
        If lcEditMode = Editors.Rotate Or mEditMode = Editors.Rotate Then
            InsertImageInPicBox()
        End If
        OpenEditorControl()
    End Sub

    ''' <summary>
    ''' Inverse of the tab change handler: it maps mEditMode to a tab index, with Paint and
    ''' OpenInPhSh both on tab 7.
    ''' </summary>
    Private Sub SelectEditorControl()
        Dim lTabEditor As Integer
        lTabEditor = tabEditors.SelectedIndex
        If mEditMode = Editors.Crop Then
            tabEditors.SelectedIndex = 0
        ElseIf mEditMode = Editors.Rotate Then
            tabEditors.SelectedIndex = 1
        ElseIf mEditMode = Editors.MasCrop Then
            tabEditors.SelectedIndex = 2
        ElseIf mEditMode = Editors.AddFrame Then
            tabEditors.SelectedIndex = 3
        ElseIf mEditMode = Editors.Color Then
            tabEditors.SelectedIndex = 4
        ElseIf mEditMode = Editors.Effect Then
            tabEditors.SelectedIndex = 5
        ElseIf mEditMode = Editors.Text Then
            tabEditors.SelectedIndex = 6
        ElseIf mEditMode = Editors.Paint Or mEditMode = Editors.OpenInPhSh Then
            tabEditors.SelectedIndex = 7
        End If
        ' Setting SelectedIndex to the value it already has raises no SelectedIndexChanged, so in
        ' that case the editor is opened here; otherwise the change handler closes and opens
        ' editors itself.
        If lTabEditor = tabEditors.SelectedIndex Then
            OpenEditorControl()
        End If
    End Sub

    ''' <summary>
    ''' Runs each time an editor becomes current: it marks the result as savable, stores an undo
    ''' snapshot, sets the selection overlay and initialises the editor with the shared picture
    ''' state.
    ''' </summary>
    Private Sub OpenEditorControl()
        isMaySave = True
        ' This snapshot is what DoGlobalUndo later reads back through GetLastBMP.
        mUndo.SaveLastBMP(PictureBitMap)
        ' Only Color and Effect show the selection overlay here; in Paint mode it is switched by
        ' the SelectionVisible and SelectionUnvisible events.
        If mEditMode = Editors.Color Or mEditMode = Editors.Effect Then
            SetAreaSelectVisible()
        Else
            SetAreaSelectUnvisible()
        End If
        If mEditMode = Editors.Crop Then
            ucImageCrop.Init(pbPicture, PictureBitMap, TemplatesArray, mTemplateIndex)
        ElseIf mEditMode = Editors.Rotate Then
            ucImageRotate.Init(pbPicture, pbPictureBckGrnd, PictureBitMap, TemplatesArray, mTemplateIndex)
        ElseIf mEditMode = Editors.MasCrop Then
            ucImageMaskCrop.Init(pbPicture, PictureBitMap, TemplatesArray, mTemplateIndex)
        ElseIf mEditMode = Editors.AddFrame Then
            ucImageAddFrame.Init(pnlPicture, pbPicture, PictureBitMap, TemplatesArray, mTemplateIndex, isSetCheckBox)
        ElseIf mEditMode = Editors.Text Then
            ucImageText.Init(pbPicture, PictureBitMap, TemplatesArray, mTemplateIndex, isEmptyImg)
        ElseIf mEditMode = Editors.Paint Then
            ucImagePaint.Init(pbPicture, PictureBitMap, mSrcPath, False, mWacom, TemplatesArray, mTemplateIndex, mSelectInfo)
        ElseIf mEditMode = Editors.OpenInPhSh Then
            ' Same control as Paint, but with True as the fourth argument and no selection info.
            ucImagePaint.Init(pbPicture, PictureBitMap, mSrcPath, True, mWacom, TemplatesArray, mTemplateIndex, Nothing)
        ElseIf mEditMode = Editors.Color Then
            ucImageColor.Init(pbPicture, PictureBitMap, TemplatesArray, mTemplateIndex, mSelectInfo)
        ElseIf mEditMode = Editors.Effect Then
            ucImageEffect.Init(pbPicture, PictureBitMap, TemplatesArray, mTemplateIndex, mSelectInfo)
        End If
    End Sub

    ''' <summary>
    ''' Only Rotate, MasCrop, Text, Paint/OpenInPhSh and Color receive mSrcPath, and isApply reaches
    ''' only Text and Color; nothing is closed when no bitmap is loaded.
    ''' </summary>
    Protected Overrides Sub CloseEditorControl(ByVal isApply As Boolean)
        If PictureBitMap Is Nothing Then Exit Sub
        If mEditMode = Editors.Crop Then
            ucImageCrop.Close()
        ElseIf mEditMode = Editors.Rotate Then
            ucImageRotate.Close(mSrcPath)
        ElseIf mEditMode = Editors.MasCrop Then
            ucImageMaskCrop.Close(mSrcPath)
        ElseIf mEditMode = Editors.AddFrame Then
            ucImageAddFrame.Close()
        ElseIf mEditMode = Editors.Text Then
            ucImageText.Close(mSrcPath, isApply)
        ElseIf mEditMode = Editors.Paint Or mEditMode = Editors.OpenInPhSh Then
            ucImagePaint.Close(mSrcPath)
        ElseIf mEditMode = Editors.Color Then
            ucImageColor.Close(mSrcPath, isApply)
        ElseIf mEditMode = Editors.Effect Then
            ucImageEffect.Close()
        End If
    End Sub

    Protected Overrides Sub ApplyEditor()
        If PictureBitMap Is Nothing Then Exit Sub
        If mEditMode = Editors.Crop Then
            ucImageCrop.ApplyCrop()
        ElseIf mEditMode = Editors.Rotate Then
            ucImageRotate.RotateApply(PictureBitMap, mSrcPath)
        ElseIf mEditMode = Editors.MasCrop Then
            ucImageMaskCrop.MaskCropApply(mSrcPath)
        ElseIf mEditMode = Editors.AddFrame Then
            ucImageAddFrame.Apply()
        ElseIf mEditMode = Editors.Text Then
            ucImageText.Apply(mSrcPath)
        ElseIf mEditMode = Editors.Paint Or mEditMode = Editors.OpenInPhSh Then
            ' For OpenInPhSh the form adopts the path reported by the paint control before
            ' applying, so mSrcPath follows that control from here on.
            If mEditMode = Editors.OpenInPhSh Then mSrcPath = ucImagePaint.SrcPath
            ucImagePaint.Apply(mSrcPath)
        ElseIf mEditMode = Editors.Color Then
            ucImageColor.Apply(mSrcPath)
        ElseIf mEditMode = Editors.Effect Then
            ucImageEffect.Apply()
        End If
    End Sub

    ''' <summary>
    ''' Color and OpenInPhSh have no branch here, so activating does nothing in those modes; the
    ''' same holds for SetEditorNonactive.
    ''' </summary>
    Protected Overrides Sub SetEditorActive()
        If PictureBitMap Is Nothing Then Exit Sub
        If mEditMode = Editors.Crop Then
            ucImageCrop.SetActive()
        ElseIf mEditMode = Editors.Rotate Then
            ucImageRotate.SetActive()
        ElseIf mEditMode = Editors.MasCrop Then
            ucImageMaskCrop.SetActive()
        ElseIf mEditMode = Editors.AddFrame Then
            ucImageAddFrame.SetActive()
        ElseIf mEditMode = Editors.Text Then
            ucImageText.SetActive()
        ElseIf mEditMode = Editors.Effect Then
            ucImageEffect.SetActive()
        ElseIf mEditMode = Editors.Paint Then
            ucImagePaint.SetActive()
        End If
    End Sub

    Protected Overrides Sub SetEditorNonactive()
        If PictureBitMap Is Nothing Then Exit Sub
        If mEditMode = Editors.Crop Then
            ucImageCrop.SetNonactive()
        ElseIf mEditMode = Editors.Rotate Then
            ucImageRotate.SetNonactive()
        ElseIf mEditMode = Editors.MasCrop Then
            ucImageMaskCrop.SetNonactive()
        ElseIf mEditMode = Editors.AddFrame Then
            ucImageAddFrame.SetNonactive()
        ElseIf mEditMode = Editors.Text Then
            ucImageText.SetNonactive()
        ElseIf mEditMode = Editors.Effect Then
            ucImageEffect.SetNonactive()
        ElseIf mEditMode = Editors.Paint Then
            ucImagePaint.SetNonactive()
        End If
    End Sub

    ''' <summary>
    ''' isForAll lets modes other than Color and Effect through; SetVisible then gets False only in
    ''' Paint mode and True in all others.
    ''' </summary>
    Protected Overrides Sub SetAreaSelectVisible(Optional ByVal isForAll As Boolean = False)
        If mEditMode = Editors.Color Or mEditMode = Editors.Effect Or isForAll Then
            ucSelectionIF.SetVisible(mEditMode <> Editors.Paint)
        End If
    End Sub

    Protected Overrides Sub SetAreaSelectUnvisible(Optional ByVal isForAll As Boolean = False)
        ' Hides the overlay for every mode except Color, Effect and Paint, or for any mode when
        ' forced.
        If (mEditMode <> Editors.Color And mEditMode <> Editors.Effect And mEditMode <> Editors.Paint) Or isForAll Then
            ucSelectionIF.SetUnvisible()
        End If
        ' In Paint the overlay is hidden unless the paint control is in filling mode; then it only
        ' stops showing mouse events. With isForAll in filling mode both the hide above and this
        ' flag apply.
        If mEditMode = Editors.Paint And Not ucImagePaint.IsFillingMode() Then
            ucSelectionIF.SetUnvisible()
        ElseIf mEditMode = Editors.Paint And ucImagePaint.IsFillingMode() Then
            ucSelectionIF.ShowMouseEvents = False
        End If
    End Sub

    Protected Overrides Sub Undo()
        If mEditMode = Editors.Crop Then
            ucImageCrop.Undo()
        ElseIf mEditMode = Editors.Rotate Then
            ucImageRotate.Undo()
        ElseIf mEditMode = Editors.MasCrop Then
            ucImageMaskCrop.Undo()
        ElseIf mEditMode = Editors.Paint Or mEditMode = Editors.OpenInPhSh Then
            ucImagePaint.Undo()
        ElseIf mEditMode = Editors.Color Then
            ucImageColor.Undo()
        ElseIf mEditMode = Editors.Effect Then
            ucImageEffect.Undo()
        ElseIf mEditMode = Editors.Text Then
            ucImageText.Undo()
        ElseIf mEditMode = Editors.AddFrame Then
            ucImageAddFrame.Undo()
        End If
    End Sub
#End Region

#Region "private Methods"
    ''' <summary>
    ''' Hides the progress bar and restores the snapshot stored when the editor was opened; without
    ''' one, SetOriginal is used instead.
    ''' </summary>
    Private Sub DoGlobalUndo()
        Dim lvImg As System.Drawing.Bitmap
        SetProgressBarUnvisible()
        lvImg = mUndo.GetLastBMP()
        If lvImg IsNot Nothing Then
            DoInsertImage(lvImg)
            If lvImg IsNot Nothing Then
                ' DoInsertImage keeps its own clone, so the retrieved snapshot is disposed here.
                lvImg.Dispose()
                lvImg = Nothing
            End If
        Else
            SetOriginal()
        End If
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Replaces PictureBitMap with a clone of the argument, so the caller keeps ownership of what
    ''' it passes; the preview is then resized and the active editor is reset to the new bitmap. A
    ''' null argument is ignored.
    ''' </summary>
    Private Sub DoInsertImage(ByVal _PictureBitMap As Bitmap)
        If _PictureBitMap Is Nothing Then Exit Sub
        ' The current bitmap is disposed before cloning, so the argument must not be the current
        ' PictureBitMap object.
        If PictureBitMap IsNot Nothing Then PictureBitMap.Dispose() : PictureBitMap = Nothing
        PictureBitMap = CType(_PictureBitMap.Clone, Bitmap)
        InsertImageInPicBox()
        Application.DoEvents()
        If mEditMode = Editors.Crop Then
            ucImageCrop.ResetImage(PictureBitMap)
        ElseIf mEditMode = Editors.Rotate Then
            ' Rotate also gets both picture boxes, since InsertImageInPicBox may just have resized
            ' them.
            ucImageRotate.ResetRotateImage(pbPicture, pbPictureBckGrnd, PictureBitMap)
        ElseIf mEditMode = Editors.MasCrop Then
            ucImageMaskCrop.ResetImage(PictureBitMap)
        ElseIf mEditMode = Editors.Color Then
            ucImageColor.ResetImage(PictureBitMap)
        ElseIf mEditMode = Editors.Effect Then
            ucImageEffect.ResetImage(PictureBitMap)
        ElseIf mEditMode = Editors.Text Then
            ucImageText.ResetImage(PictureBitMap)
        ElseIf mEditMode = Editors.Paint Or mEditMode = Editors.OpenInPhSh Then
            ucImagePaint.ResetImage(PictureBitMap)
        ElseIf mEditMode = Editors.AddFrame Then
            ucImageAddFrame.ResetImage(PictureBitMap)

        End If
    End Sub

    ''' <summary>
    ''' After the base zoom, editors whose overlays depend on the preview size are refreshed;
    ''' AddFrame and Text have no branch. Any exception is swallowed, so a failing refresh does not
    ''' stop the zoom.
    ''' </summary>
    Protected Overrides Sub DoZoomControl()

        Try
            MyBase.DoZoomControl()
            If mEditMode = Editors.Crop Then
                ucImageCrop.SetFrame(False)
            ElseIf mEditMode = Editors.Rotate Then
                ucImageRotate.ResetRotateImage(pbPicture, pbPictureBckGrnd, PictureBitMap)
            ElseIf mEditMode = Editors.MasCrop Then
                ucImageMaskCrop.SetMask(False)
            ElseIf mEditMode = Editors.Paint Or mEditMode = Editors.OpenInPhSh Then
                ucImagePaint.UpdateSize()
            ElseIf mEditMode = Editors.Color Then
                ucImageColor.UpdateSize()
            ElseIf mEditMode = Editors.Effect Then
                ucImageEffect.UpdateSize()
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only Color, Effect and Paint/OpenInPhSh receive the current selection; other modes ignore
    ''' it.
    ''' </summary>
    Protected Overrides Sub UpdateEditorSelection()
        If mEditMode = Editors.Color Then
            ucImageColor.UpdateSelection(mSelectInfo)
        ElseIf mEditMode = Editors.Effect Then
            ucImageEffect.UpdateSelection(mSelectInfo)
        ElseIf mEditMode = Editors.Paint Or mEditMode = Editors.OpenInPhSh Then
            ucImagePaint.UpdateSelection(mSelectInfo)
        End If
    End Sub

#End Region


#Region "Events"
#Region "Events from EditorControls"
    ''' <summary>
    ''' One handler serves all eight editors, so every returned bitmap goes through the same clone,
    ''' resize and reset path.
    ''' </summary>
    Private Sub InsertImage(ByVal _PictureBitMap As Bitmap) Handles ucImageCrop.InsertImage, ucImageRotate.InsertImage, ucImageMaskCrop.InsertImage, ucImageAddFrame.InsertImage, ucImageText.InsertImage, ucImagePaint.InsertImage, ucImageColor.InsertImage, ucImageEffect.InsertImage
        DoInsertImage(_PictureBitMap)
    End Sub

    Private Sub GlobalUndo() Handles ucImageCrop.GlobalUndo, ucImageRotate.GlobalUndo, ucImageMaskCrop.GlobalUndo, ucImageAddFrame.GlobalUndo, ucImageText.GlobalUndo, ucImagePaint.GlobalUndo, ucImageColor.GlobalUndo, ucImageEffect.GlobalUndo
        DoGlobalUndo()
    End Sub

    ''' <summary>
    ''' ucImageAddFrame is not subscribed, so it cannot show the progress bar this way.
    ''' </summary>
    Private Sub SetProgressVisible(ByVal MaxVal As Int32) Handles ucImageCrop.SetProgressVisible, ucImageRotate.SetProgressVisible, ucImageMaskCrop.SetProgressVisible, ucImageText.SetProgressVisible, ucImagePaint.SetProgressVisible, ucImageColor.SetProgressVisible, ucImageEffect.SetProgressVisible
        SetProgressBarVisible(MaxVal)
    End Sub

    ''' <summary>
    ''' Only MaskCrop, Paint, Color and Effect advance the progress bar.
    ''' </summary>
    Private Sub IncreaseProgressBar() Handles ucImageMaskCrop.IncreaseProgressBar, ucImagePaint.IncreaseProgressBar, ucImageColor.IncreaseProgressBar, ucImageEffect.IncreaseProgressBar
        MyBase.IncreaseProgressBar()
    End Sub

    Private Sub SetProgressUnvisible() Handles ucImageCrop.SetProgressUnvisible, ucImageRotate.SetProgressUnvisible, ucImageMaskCrop.SetProgressUnvisible, ucImageText.SetProgressUnvisible, ucImagePaint.SetProgressUnvisible, ucImageColor.SetProgressUnvisible, ucImageEffect.SetProgressUnvisible
        SetProgressBarUnvisible()
    End Sub

    Private Sub ucImagePaint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucImagePaint.Load
    End Sub

    ''' <summary>
    ''' Stores the frame settings. If any apply-to-many flag is set, e.g. only the album flag,
    ''' isMaySave becomes False and stays so until OpenEditorControl sets it True again.
    ''' </summary>
    Private Sub ucImageAddFrame_UpdateAddFrameAllTemplatesSettings(_selectedFrame As String, _FrameRatio As Double, _RotateAngle As Integer, _ifAllTemplatesOfThePage As Boolean, _ifAllTemplatesOfTheBothSides As Boolean, _ifAllTemplatesOfTheAlbum As Boolean, _ifAllBackgrounds As Boolean) Handles ucImageAddFrame.UpdateAddFrameAllTemplatesSettings
        selectedFrame = _selectedFrame
        FrameRatio = _FrameRatio
        ifAllTemplatesOfThePage = _ifAllTemplatesOfThePage
        ifAllTemplatesOfTheBothSides = _ifAllTemplatesOfTheBothSides
        ifAllTemplatesOfTheAlbum = _ifAllTemplatesOfTheAlbum
        ifAllBackgrounds = _ifAllBackgrounds
        RotateAngle = _RotateAngle
        If ifAllTemplatesOfThePage Or ifAllTemplatesOfTheBothSides Or ifAllTemplatesOfTheAlbum Or ifAllBackgrounds Then
            isMaySave = False
        End If

    End Sub
    ''' <summary>
    ''' Forces the overlay on even in Paint mode, where SetAreaSelectVisible would otherwise skip
    ''' it.
    ''' </summary>
    Private Sub SetSelectionVisible() Handles ucImagePaint.SelectionVisible, ucImageColor.SelectionVisible
        SetAreaSelectVisible(True)
    End Sub

    ''' <summary>
    ''' Forced hide; in Paint filling mode this also turns off mouse events on the overlay.
    ''' </summary>
    Private Sub SetSelectionUnvisible() Handles ucImagePaint.SelectionUnvisible, ucImageColor.SelectionUnvisible
        SetAreaSelectUnvisible(True)
    End Sub
#End Region

    ''' <summary>
    ''' Each time the form is activated in OpenInPhSh mode, the paint control reloads its image
    ''' unless it reports being already reloaded.
    ''' </summary>
    Private Sub Image_ChangeEditForm_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If mEditMode = Editors.OpenInPhSh AndAlso ucImagePaint.IsReloaded <> True Then
            ucImagePaint.ReloadImage()
        End If
    End Sub


#End Region

End Class
