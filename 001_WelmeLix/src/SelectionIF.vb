''' <summary>
''' A selection panel for a picture box that lets the user choose how an area of the picture is
''' selected: whole picture, rectangular frame, shaped frame, mask pattern, lasso, delete, object or
''' colour. Three helpers each own some of these modes: mFrame serves Frame and Shape, mMask serves
''' Mask, and mAreaSelect serves the mouse-drawn modes. The paint and mouse handlers pass work only
''' to the first visible helper, checked in the order frame, mask, area selection. Every change ends
''' in NewSelectionDone, which fills the shared AreaSelectInfo and raises SelectionChanged. Init
''' must run before the toolbar or mouse handlers can do anything useful.
''' </summary>
Public Class SelectionIF
    ''' <summary>
    ''' Feather distance handed to the frame bitmap and to area selection; starts at 3 and is
    ''' replaced by the feather track bar value in UpdateBlurDist.
    ''' </summary>
    Dim BlurDist As Integer = 3

    ''' <summary>
    ''' Raised with the same AreaSelectInfo instance every time, so listeners see one object whose
    ''' contents change rather than a new object.
    ''' </summary>
    Event SelectionChanged(ByVal _SelectInfo As AreaSelectInfo)

    ''' <summary>
    ''' Once this is set, Init treats the control as initialised and only makes it visible again on
    ''' later calls.
    ''' </summary>
    Dim mSelectInfo As AreaSelectInfo = Nothing

    ''' <summary>
    ''' Stays False while Init builds the helpers, so FillEffectMatrix does nothing until all of
    ''' them exist.
    ''' </summary>
    Private isFinishInit As Boolean

    Private WithEvents mFrame As GraphicFrame = Nothing
    ''' <summary>
    ''' Width-to-height ratio of the picture box, captured in Init; a 800x600 box gives 1.333.
    ''' SetFrame and SetShapeFrame use it to size frames, and frame dragging receives it. UpdateSize
    ''' does not recompute it.
    ''' </summary>
    Dim FrameProp As Single

    ''' <summary>
    ''' Folder of mask pattern files; every GraphicMask call that lists or loads masks receives it.
    ''' </summary>
    Private masksPath As String = MasksDataManager.GetMasksDir() & "\Masks\"
    Private WithEvents mMask As GraphicMask = Nothing

    Private WithEvents mAreaSelect As AreaSelection = Nothing

    ''' <summary>
    ''' Both flags must be True before the mouse handlers pass events to a helper; Init sets both.
    ''' </summary>
    Public sVisible As Boolean
    Public ShowMouseEvents As Boolean
    Private WithEvents pbPicture As PictureBox

    ''' <summary>
    ''' This control's own copy of the bitmap given to Init; a new Init disposes it before cloning
    ''' again.
    ''' </summary>
    Private PictureBitMap As Bitmap = Nothing
    ' Save PictureBitMap for undo
    Private SavePictureBMP As Bitmap = Nothing

    ''' <summary>
    ''' On the first call this clones the bitmap, creates the info object and the three helpers,
    ''' loads the mask patterns, starts in whole-picture mode and restores the saved feather value.
    ''' Any later call only shows the current mode again.
    ''' </summary>
    Public Sub Init(ByRef _pbPicture As PictureBox, ByRef _PictureBitMap As Bitmap)
        If mSelectInfo IsNot Nothing Then
            ' Do Not Init a second time
            Call SetVisible()
            Exit Sub
        End If

        isFinishInit = False
        pbPicture = _pbPicture

        If PictureBitMap IsNot Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        ' Bitmap.Clone gives this control a bitmap it owns and may dispose on its own.
        PictureBitMap = CType(_PictureBitMap.Clone(), Bitmap)

        If mSelectInfo IsNot Nothing Then
            mSelectInfo.Dispose()
            mSelectInfo = Nothing
        End If
        mSelectInfo = New AreaSelectInfo

        If mMask IsNot Nothing Then
            mMask.Dispose()
            mMask = Nothing
        End If
        mMask = New GraphicMask

        ' Load the Mask Shape Patterns
        Call LoadMasks()

        If mFrame IsNot Nothing Then
            mFrame.Dispose()
            mFrame = Nothing
        End If
        mFrame = New GraphicFrame()
        ' Set the format to 2 : length for 1
        FrameProp = CType(pbPicture.Width / pbPicture.Height, Single)
        If mAreaSelect IsNot Nothing Then
            mAreaSelect.Dispose()
            mAreaSelect = Nothing
        End If
        mAreaSelect = New AreaSelection()

        ' Whole-picture mode raises a first SelectionChanged. isFinishInit is still False, so the
        ' matrix comes only from InitMatrixForHolePic and FillEffectMatrix is skipped.
        Call SetWholePicture()
        ' Load Feather length
        Call LoadSelectSettings()
        sVisible = True
        ShowMouseEvents = True
        ' Set last, so matrix filling starts only when mask, frame and area selection all exist.
        isFinishInit = True
    End Sub

    ''' <summary>
    ''' Lets the info object build a full-size matrix that selects the whole picture; it does
    ''' nothing before Init.
    ''' </summary>
    Private Sub InitMatrixForHolePic()
        If pbPicture Is Nothing Then Exit Sub
        If mSelectInfo Is Nothing Then Exit Sub
        ' Don't forget to init the Effectmatrix
        mSelectInfo.InitEffectMatrix(pbPicture.Width, pbPicture.Height)
    End Sub

    Private Sub SavePicBoxImage()
    End Sub

    ''' <summary>
    ''' Call after the picture box changes size. Frame and Shape are rebuilt at the new size and
    ''' keep their current visibility. Mask is fitted again. The mouse-drawn modes rescale their
    ''' existing matrix. Because SetFrame, SetShapeFrame and SetMask also call NewSelectionDone,
    ''' listeners can get SelectionChanged twice.
    ''' </summary>
    Public Sub UpdateSize()
        ' Save the pic size for a resize
        Call SavePicBoxImage()
        If mSelectInfo Is Nothing Then Exit Sub
        ' Resize the selection masks ...
        If mSelectInfo.SelectMode = SelectMode.Frame Then
            Call SetFrame(mFrame.Visible)
        ElseIf mSelectInfo.SelectMode = SelectMode.Shape Then
            Call SetShapeFrame(mFrame.Visible)
        ElseIf mSelectInfo.SelectMode = SelectMode.Mask Then
            Call SetMask()
        ElseIf mSelectInfo.SelectMode <> SelectMode.HolePicture Then
            ' Actually free or color or object selection
            If mAreaSelect IsNot Nothing Then
                If mAreaSelect.Visible Then
                    mAreaSelect.Resize(mSelectInfo.EffectMatrix, pbPicture.Width, pbPicture.Height)
                End If
            End If
        End If
        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' Shows only the helper that belongs to the current mode. Pass False to show the selection
    ''' while keeping mouse editing off.
    ''' </summary>
    Public Sub SetVisible(Optional ByVal isShowMouseEvents As Boolean = True)
        sVisible = True
        ShowMouseEvents = isShowMouseEvents
        If mSelectInfo IsNot Nothing Then
            ' Frame and Shape both draw through mFrame.
            If mSelectInfo.SelectMode = SelectMode.Frame Or mSelectInfo.SelectMode = SelectMode.Shape Then
                If mFrame IsNot Nothing Then mFrame.SetVisible()
            ElseIf mSelectInfo.SelectMode = SelectMode.Mask Then
                If mMask IsNot Nothing Then mMask.SetVisible()
            ElseIf mSelectInfo.SelectMode <> SelectMode.HolePicture Then
                ' Actually free or color or object selection
                If mAreaSelect IsNot Nothing Then mAreaSelect.SetVisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the current helper and turns off mouse handling; the selection data in mSelectInfo is
    ''' kept.
    ''' </summary>
    Public Sub SetUnvisible()
        sVisible = False
        ShowMouseEvents = False
        If mSelectInfo IsNot Nothing Then
            If mSelectInfo.SelectMode = SelectMode.Frame Or mSelectInfo.SelectMode = SelectMode.Shape Then
                If mFrame IsNot Nothing Then mFrame.SetUnvisible()
            ElseIf mSelectInfo.SelectMode = SelectMode.Mask Then
                If mMask IsNot Nothing Then mMask.SetUnvisible()
            ElseIf mSelectInfo.SelectMode <> SelectMode.HolePicture Then
                ' Actually free or color or object selection
                If mAreaSelect IsNot Nothing Then mAreaSelect.SetUnvisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the pixel matrix that object and colour selection read on mouse down. It is rebuilt
    ''' only when one of those modes is chosen, so later image changes are not seen until then.
    ''' </summary>
    Private Sub CreateBitMapMatrix()
        If pbPicture.Image Is Nothing Then Exit Sub
        If mSelectInfo Is Nothing Then Exit Sub
        mSelectInfo.CreateBitMapMatrix(CType(pbPicture.Image, Bitmap))
    End Sub

    ''' <summary>
    ''' Whole picture, mask, frame and shape rebuild EffectMatrix from their helper on each call.
    ''' The mouse-drawn modes keep the existing matrix, because AreaSelection writes into it on
    ''' mouse up; only the helper reference is attached.
    ''' </summary>
    Private Sub FillEffectMatrix()
        If isFinishInit = False Then Exit Sub
        If pbPicture Is Nothing Then Exit Sub

        If mSelectInfo.SelectMode = SelectMode.HolePicture Or
            mSelectInfo.SelectMode = SelectMode.Mask Or
            mSelectInfo.SelectMode = SelectMode.Frame Or
            mSelectInfo.SelectMode = SelectMode.Shape Then

            ' ReDim takes upper bounds, so a 400x300 box gives 401x301 elements; any previous
            ' content is discarded.
            ReDim mSelectInfo.EffectMatrix(pbPicture.Width, pbPicture.Height)
            If mSelectInfo.SelectMode = SelectMode.HolePicture Then
                ' Initialise a whole cyan picture Matrix
                mSelectInfo.InitEffectMatrix(pbPicture.Width, pbPicture.Height)
            ElseIf mSelectInfo.SelectMode = SelectMode.Mask Then
                mMask.FillEffectMatrix(mSelectInfo.EffectMatrix)
                ' Storing the helper on the info object lets SelectionChanged listeners reach the
                ' mask itself as well as its matrix.
                mSelectInfo.Mask = mMask
            ElseIf mSelectInfo.SelectMode = SelectMode.Frame Or
                    mSelectInfo.SelectMode = SelectMode.Shape Then
                mFrame.FillEffectMatrix(mSelectInfo.EffectMatrix)
                mSelectInfo.Frame = mFrame
            End If

        Else
            mSelectInfo.AreaSelect = mAreaSelect
        End If
    End Sub

    ''' <summary>
    ''' The single place where the selection is published: the matrix is filled first, so listeners
    ''' never get a stale matrix for the current mode.
    ''' </summary>
    Private Sub NewSelectionDone()
        ' Returns the Frame Matrix, ... to the main program
        Call FillEffectMatrix()
        RaiseEvent SelectionChanged(mSelectInfo)
    End Sub

    ''' <summary>
    ''' Makes the toolbar act like radio buttons. sender is used late-bound, so it must be an object
    ''' with a Checked property.
    ''' </summary>
    Private Sub SetAllUnchecked(ByVal sender As Object)
        tsbHolePicture.Checked = False
        tsbFrame.Checked = False
        tsbMask.Checked = False
        tsbShapeFrame.Checked = False
        tsbLasso.Checked = False
        tsbDeleteSelection.Checked = False
        tsbObject.Checked = False
        tsbColorSelect.Checked = False
        sender.Checked = True
    End Sub

    ''' <summary>
    ''' The button state is updated even when Init has not run yet; the mode changes only after
    ''' Init.
    ''' </summary>
    Private Sub tsbHolePicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles tsbHolePicture.Click
        Call SetAllUnchecked(sender)
        If pbPicture Is Nothing Then Exit Sub

        mSelectInfo.SelectMode = SelectMode.HolePicture
        Call SetWholePicture()
    End Sub

    ''' <summary>
    ''' Hides all mode-specific controls and helpers. The mask helper is hidden through
    ''' grbMaskList_VisibleChanged when its list group changes from shown to hidden.
    ''' </summary>
    Private Sub SetWholePicture()
        grbMaskList.Visible = False
        grbShapeList.Visible = False
        chbInverse.Enabled = False
        pnlObjectSelect.Visible = False
        If mFrame IsNot Nothing Then mFrame.SetUnvisible()
        If mAreaSelect IsNot Nothing Then mAreaSelect.SetUnvisible()

        Call SetFeatherUnvisible()
        Call InitMatrixForHolePic()
        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' Restores the feather value saved in the registry, defaulting to "0". A stored value outside
    ''' the track bar range is ignored, and then BlurDist stays at 3. A non-numeric stored value
    ''' makes CInt throw.
    ''' </summary>
    Private Sub LoadSelectSettings()
        Dim LastFeatherlen As Integer
        LastFeatherlen = CInt(GetSetting("CalvezaPro", "Config", "FeatherVal", "0"))
        If LastFeatherlen >= trbFeather.Minimum And LastFeatherlen <= trbFeather.Maximum Then
            trbFeather.Value = LastFeatherlen
            If mFrame IsNot Nothing Then
                Call UpdateBlurDist()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the feather controls before SetFrame, which places an 80% rectangle, builds its
    ''' feathered bitmap and publishes the selection.
    ''' </summary>
    Private Sub tsbFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFrame.Click
        Call SetAllUnchecked(sender)
        If pbPicture Is Nothing Then Exit Sub

        mSelectInfo.SelectMode = SelectMode.Frame
        grbMaskList.Visible = False
        grbShapeList.Visible = False
        pnlObjectSelect.Visible = False
        If mAreaSelect IsNot Nothing Then mAreaSelect.SetUnvisible()

        Call SetFeatherVisible()
        Call SetFrame()
        chbInverse.Enabled = True
    End Sub

    ''' <summary>
    ''' The list group is shown before it is filled from the current mask type. SetMask then fits
    ''' the mask to nearly the whole box and publishes it.
    ''' </summary>
    Private Sub tsbMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMask.Click
        Call SetAllUnchecked(sender)
        If pbPicture Is Nothing Then Exit Sub

        mSelectInfo.SelectMode = SelectMode.Mask
        If mFrame IsNot Nothing Then mFrame.SetUnvisible()
        If mAreaSelect IsNot Nothing Then mAreaSelect.SetUnvisible()
        grbShapeList.Visible = False
        pnlObjectSelect.Visible = False
        Call SetFeatherUnvisible()
        grbMaskList.Visible = True
        Call SetMaskList()
        Call SetMask()
        chbInverse.Enabled = True
    End Sub

    ''' <summary>
    ''' mFrame is not hidden here because Shape reuses it. SetShapeList selects the remembered shape
    ''' and draws it through SetShapeFrame.
    ''' </summary>
    Private Sub tsbShapeFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbShapeFrame.Click
        Call SetAllUnchecked(sender)
        If pbPicture Is Nothing Then Exit Sub

        mSelectInfo.SelectMode = SelectMode.Shape
        grbMaskList.Visible = False
        pnlObjectSelect.Visible = False
        If mAreaSelect IsNot Nothing Then mAreaSelect.SetUnvisible()
        Call SetFeatherVisible()
        grbShapeList.Visible = True
        Call SetShapeList()
        chbInverse.Enabled = True
    End Sub

    ''' <summary>
    ''' The colour-sensitivity controls are hidden because lasso selection does not use them.
    ''' </summary>
    Private Sub tsbLasso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLasso.Click
        Call SetAllUnchecked(sender)
        If pbPicture Is Nothing Then Exit Sub

        mSelectInfo.SelectMode = SelectMode.Lasso
        grbMaskList.Visible = False
        grbShapeList.Visible = False
        pnlObjectSelect.Visible = True
        grbSelMode.Visible = False
        trbColorRange.Visible = False
        lblSensColor.Visible = False

        If mFrame IsNot Nothing Then
            If mFrame.Visible Then
                ' Remove the previous selection
                mFrame.SetUnvisible()
                ' Clears the area matrix so that a frame selection shown before is not carried
                ' into the new mode. This relies on mAreaSelect existing, which Init ensures
                ' whenever mFrame exists.
                mAreaSelect.RemoveSelection(mSelectInfo.EffectMatrix)
            End If
        End If

        Call SetFeatherVisible()
        chbInverse.Enabled = True

        If mAreaSelect IsNot Nothing Then mAreaSelect.SetVisible()
        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' Delete mode draws with AreaSelection to take areas away from the selection; feathering is
    ''' not offered in this mode.
    ''' </summary>
    Private Sub tsbDeleteSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDeleteSelection.Click
        Call SetAllUnchecked(sender)
        If pbPicture Is Nothing Then Exit Sub

        mSelectInfo.SelectMode = SelectMode.Delete
        grbMaskList.Visible = False
        grbShapeList.Visible = False
        pnlObjectSelect.Visible = False

        If mFrame IsNot Nothing Then
            If mFrame.Visible Then
                ' Remove the previous selection
                mFrame.SetUnvisible()
                mAreaSelect.RemoveSelection(mSelectInfo.EffectMatrix)
            End If
        End If

        Call SetFeatherUnvisible()
        If mAreaSelect IsNot Nothing Then mAreaSelect.SetVisible()
        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' Builds the pixel matrix before the first click, because MouseDown passes BitMapMatrix to
    ''' AreaSelection in this mode.
    ''' </summary>
    Private Sub tsbObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbObject.Click
        Call SetAllUnchecked(sender)
        If pbPicture Is Nothing Then Exit Sub

        mSelectInfo.SelectMode = SelectMode.ObjectSel
        grbMaskList.Visible = False
        grbShapeList.Visible = False
        pnlObjectSelect.Visible = True
        grbSelMode.Visible = True
        trbColorRange.Visible = True
        lblSensColor.Visible = True

        If mFrame IsNot Nothing Then
            If mFrame.Visible Then
                ' Remove the previous selection
                mFrame.SetUnvisible()
                mAreaSelect.RemoveSelection(mSelectInfo.EffectMatrix)
            End If
        End If

        Call SetFeatherVisible()
        chbInverse.Enabled = True

        If mAreaSelect IsNot Nothing Then mAreaSelect.SetVisible()
        Call CreateBitMapMatrix()
        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' Shows the same controls as object selection; the two differ only in the AreaSelection mode
    ''' passed on mouse down.
    ''' </summary>
    Private Sub tsbColorSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbColorSelect.Click
        Call SetAllUnchecked(sender)
        If pbPicture Is Nothing Then Exit Sub

        mSelectInfo.SelectMode = SelectMode.ColorSel
        grbMaskList.Visible = False
        grbShapeList.Visible = False
        pnlObjectSelect.Visible = True
        grbSelMode.Visible = True
        trbColorRange.Visible = True
        lblSensColor.Visible = True

        If mFrame IsNot Nothing Then
            If mFrame.Visible Then
                ' Remove the previous selection
                mFrame.SetUnvisible()
                mAreaSelect.RemoveSelection(mSelectInfo.EffectMatrix)
            End If
        End If

        Call SetFeatherVisible()
        chbInverse.Enabled = True

        If mAreaSelect IsNot Nothing Then mAreaSelect.SetVisible()
        Call CreateBitMapMatrix()
        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' Hides the mask helper whenever its list is hidden, so mode switches that only hide the group
    ''' also stop mask drawing and mouse handling.
    ''' </summary>
    Private Sub grbMaskList_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grbMaskList.VisibleChanged
        If pbPicture Is Nothing Then Exit Sub
        If grbMaskList.Visible = False Then
            If mMask IsNot Nothing Then mMask.SetUnvisible()
        End If
    End Sub

    ''' <summary>
    ''' Acts only in the mouse-drawn modes while their helper is visible: it clears the drawn
    ''' selection and publishes the empty result.
    ''' </summary>
    Private Sub btnRemoveSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveSelection.Click
        If pbPicture Is Nothing Then Exit Sub

        If mAreaSelect IsNot Nothing Then
            If mAreaSelect.Visible Then
                mAreaSelect.RemoveSelection(mSelectInfo.EffectMatrix)
                Call NewSelectionDone()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the flag is stored; inversion is not applied here. The flag travels to listeners in
    ''' mSelectInfo.
    ''' </summary>
    Private Sub chbInverse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbInverse.CheckedChanged
        If pbPicture Is Nothing Then Exit Sub
        mSelectInfo.isInverse = chbInverse.Checked
        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' DoEvents lets pending layout messages run between steps, so the widths read here are
    ''' current. Example: area width 300, feather Left 10, inverse width 100 gives Left 190, which
    ''' leaves a 10 px right margin to match the feather group's left margin.
    ''' </summary>
    Private Sub SetFeatherVisible()
        Application.DoEvents()
        grbFeather.Visible = True
        Application.DoEvents()
        grbInverse.Left = grbSelectArea.Width - (grbFeather.Left + grbInverse.Width)
        Application.DoEvents()
        grbFeather.Visible = True
        Application.DoEvents()
    End Sub

    Private Sub SetFeatherUnvisible()
        Application.DoEvents()
        grbFeather.Visible = False
        Application.DoEvents()
        ' Centres the inverse group: (300 - 100) / 2 = 100. The Double result is converted to
        ' Integer implicitly.
        grbInverse.Left = (grbSelectArea.Width - grbInverse.Width) / 2
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The value is applied only when the slider is released, not on every tick, because rebuilding
    ''' the feathered frame can be slow. It is then saved for the next Init.
    ''' </summary>
    Private Sub trbFeather_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trbFeather.MouseUp
        If pbPicture Is Nothing Then Exit Sub
        ' Feather update
        Call UpdateBlurDist()
        SaveSetting("CalvezaPro", "Config", "FeatherVal", CStr(BlurDist))
    End Sub

    ''' <summary>
    ''' Only Frame mode rebuilds its feathered bitmap here. Shape gets the new distance on its next
    ''' SetShapeFrame, and the mouse-drawn modes get it on their next mouse event. The early exit
    ''' resets the cursor first.
    ''' </summary>
    Private Sub UpdateBlurDist()
        If pbPicture Is Nothing Then Exit Sub
        Cursor = Cursors.WaitCursor
        BlurDist = CInt(trbFeather.Value)
        If tsbFrame.Checked = True Then
            If mSelectInfo Is Nothing Then Cursor = Cursors.Default : Exit Sub
            mFrame.CreateFrameBMP(pbPicture.Width, pbPicture.Height, BlurDist)
            Call NewSelectionDone()
        Else
            Call NewSelectionDone()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the mask type combo, image list and list view from masksPath; Init calls it before any
    ''' mask is shown.
    ''' </summary>
    Private Sub LoadMasks()
        mMask.LoadMasks(cmbMaskType, ImageListMask, lvwMaskList, masksPath)
    End Sub

    Private Sub cmbMaskType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMaskType.SelectedIndexChanged
        Call SetMaskList()
    End Sub

    ''' <summary>
    ''' Fills the mask list again for the category chosen in the combo.
    ''' </summary>
    Private Sub SetMaskList()
        If mMask Is Nothing Then Exit Sub
        mMask.MaskType_SelectedIndexChanged(cmbMaskType, ImageListMask, lvwMaskList, masksPath)
    End Sub

    ''' <summary>
    ''' The mask helper handles the choice; if it raises Changed, m_Changed publishes the new
    ''' selection.
    ''' </summary>
    Private Sub lvwMaskList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwMaskList.Click
        mMask.lvwMaskList_Click(lvwMaskList, masksPath)
    End Sub

    ''' <summary>
    ''' Fits the mask inside a 1 px border; for example, a 400x300 box gives a 398x298 mask at
    ''' offset (1,1).
    ''' </summary>
    Public Sub SetMask()
        Dim MaskWidth As Integer
        Dim MaskHeight As Integer
        Dim offx As Integer
        Dim offy As Integer
        MaskWidth = pbPicture.Width - 2
        MaskHeight = pbPicture.Height - 2
        offy = (pbPicture.Height - MaskHeight) / 2
        offx = (pbPicture.Width - MaskWidth) / 2

        mMask.SetMask(pbPicture, offx, offy, MaskWidth, MaskHeight, 0, False, True, True)
        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' Width is 80% of the box and height follows FrameProp. If that height does not fit, height
    ''' becomes 80% instead and width follows. With FrameProp 0.5 in a 400x300 box, 320 wide needs
    ''' 640 high, so the frame becomes 120x240 at offset (140,30).
    ''' </summary>
    Private Sub SetFrame(Optional ByVal _SetVisible As Boolean = True)
        Dim MaskWidth As Integer
        Dim MaskHeight As Integer
        Dim offx As Integer
        Dim offy As Integer

        ' Set format to 1 when selecting a frame
        ' NEW Frame Size 80%
        MaskWidth = CInt(pbPicture.Width * 0.8)
        MaskHeight = CInt(MaskWidth / FrameProp)
        If Not MaskHeight < pbPicture.Height Then
            MaskHeight = CInt(pbPicture.Height * 0.8)
            MaskWidth = CInt(MaskHeight * FrameProp)
        End If
        ' The offsets centre the frame; an odd gap such as 81 / 2 = 40.5 is rounded on the
        ' implicit Integer conversion.
        offy = (pbPicture.Height - MaskHeight) / 2
        offx = (pbPicture.Width - MaskWidth) / 2

        mFrame.SetShape(GraphicFrame.FrameShape.Rectangle)
        mFrame.SetFrame(pbPicture, offx, offy, MaskWidth, MaskHeight, 0, False, _SetVisible)
        ' The feathered bitmap covers the whole box, so it must be rebuilt after every resize or
        ' change of BlurDist.
        mFrame.CreateFrameBMP(pbPicture.Width, pbPicture.Height, BlurDist)

        Call NewSelectionDone()
    End Sub

    ''' <summary>
    ''' Uses the same sizing as SetFrame. The selected list index is cast to FrameShape, so the list
    ''' order has to match that enum. With nothing selected it returns without publishing.
    ''' </summary>
    Private Sub SetShapeFrame(Optional ByVal _SetVisible As Boolean = True)
        Dim ShapeId As Integer
        If lvwShapeList.Items.Count > 0 AndAlso lvwShapeList.SelectedItems.Count > 0 Then
            ShapeId = lvwShapeList.SelectedItems(0).Index
        Else
            Exit Sub
        End If
        Dim MaskWidth As Integer
        Dim MaskHeight As Integer
        Dim offx As Integer ' GUI playout : A common X offset on white board
        Dim offy As Integer ' ...same for Y

        ' Set format to 1 when selecting a frame
        ' NEW Frame Size 80%
        MaskWidth = CInt(pbPicture.Width * 0.8)
        MaskHeight = CInt(MaskWidth / FrameProp)
        If Not MaskHeight < pbPicture.Height Then
            MaskHeight = CInt(pbPicture.Height * 0.8)
            MaskWidth = CInt(MaskHeight * FrameProp)
        End If
        offy = (pbPicture.Height - MaskHeight) / 2
        offx = (pbPicture.Width - MaskWidth) / 2

        mFrame.SetShape(CType(ShapeId, GraphicFrame.FrameShape))
        mFrame.SetFrame(pbPicture, offx, offy, MaskWidth, MaskHeight, 0, False, _SetVisible)
        ' When changing the Shape the time of feathering and redraw
        ' may become high
        mFrame.UpdShapeMaskBMP(BlurDist)
        Call NewSelectionDone()
    End Sub


    ''' <summary>
    ''' Restores the last shape index from the registry and falls back to 0 when the saved index is
    ''' beyond the list. It then draws that shape.
    ''' </summary>
    Private Sub SetShapeList()
        Dim LastShape As Integer
        mFrame.SetShapeList(ImageListShape, lvwShapeList)
        LastShape = CInt(GetSetting("CalvezaPro", "Config", "LastShape", "0"))
        If lvwShapeList.Items.Count > 0 Then
            If LastShape >= lvwShapeList.Items.Count Then LastShape = 0
            lvwShapeList.Items(LastShape).Selected = True
            lvwShapeList.Items(LastShape).EnsureVisible()
        End If
        Call SetShapeFrame(True)
    End Sub

    ''' <summary>
    ''' Saves the clicked index for the next SetShapeList; this assumes an item is selected when the
    ''' click arrives.
    ''' </summary>
    Private Sub lvwShapeList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwShapeList.Click
        Call SetShapeFrame(True)
        SaveSetting("CalvezaPro", "Config", "LastShape", CStr(lvwShapeList.SelectedItems(0).Index))
    End Sub

    ''' <summary>
    ''' Draws only the first visible helper, in the order frame, mask, area selection, to match the
    ''' order the mouse handlers use.
    ''' </summary>
    Private Sub pbPicture_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbPicture.Paint
        With e.Graphics
            If mFrame IsNot Nothing Then
                If mFrame.Visible Then
                    mFrame.Draw(e.Graphics, sender)
                    Exit Sub
                End If
            End If
            If mAreaSelect IsNot Nothing Then
                If mAreaSelect.Visible Then
                    mAreaSelect.Draw(e.Graphics, sender)
                    Exit Sub
                End If
            End If
            If mMask IsNot Nothing Then
                If mMask.Visible Then
                    mMask.Draw(e.Graphics, sender)
                    Exit Sub
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Invalidate queues a repaint and Update processes it at once, so outlines follow the mouse
    ''' while dragging.
    ''' </summary>
    Private Sub m_Redraw() Handles mFrame.Redraw, mMask.Redraw, mAreaSelect.Redraw
        If pbPicture Is Nothing Then Exit Sub
        pbPicture.Invalidate() ' pbPicture.Paint command     Frame / Mask
        pbPicture.Update()     ' AreaSelection
    End Sub

    ''' <summary>
    ''' Frame resizes and mask changes come back here to publish the new selection.
    ''' </summary>
    Private Sub m_Changed() Handles mFrame.Resized, mMask.Changed
        If pbPicture Is Nothing Then Exit Sub
        Call NewSelectionDone()
    End Sub

    ' Picture with mouse evenst detection
    Private Sub pbPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseDown
        ' The helpers are used without null checks; the two flags are first set True in Init,
        ' after all helpers exist.
        If sVisible = False Then Exit Sub
        If ShowMouseEvents = False Then Exit Sub
        ' Mouse Event Frame
        If mFrame.Visible Then
            mFrame.MouseDown(pbPicture, e, FrameProp, pbPicture.Cursor, False)
            Exit Sub
        End If
        If mMask.Visible Then
            mMask.MouseDown(pbPicture, e, pbPicture.Cursor, True)
            Exit Sub
        End If
        If mAreaSelect.Visible = True Then
            If tsbLasso.Checked Then
                mAreaSelect.MouseDown(sender, e, AreaSelection.SelectMode.Lasso)
            ElseIf tsbDeleteSelection.Checked Then
                mAreaSelect.MouseDown(sender, e, AreaSelection.SelectMode.Delete)
            ElseIf tsbObject.Checked Then
                ' CInt(True) is -1 in VB, so Math.Abs gives 1 when rbSelectObject is checked and 0
                ' otherwise. trbColorRange supplies the sensitivity.
                mAreaSelect.MouseDown(sender, e, AreaSelection.SelectMode.ObjSelect,
                    mSelectInfo.EffectMatrix, mSelectInfo.BitMapMatrix, BlurDist, Math.Abs(CInt(rbSelectObject.Checked)), trbColorRange.Value)
            ElseIf tsbColorSelect.Checked Then
                mAreaSelect.MouseDown(sender, e, AreaSelection.SelectMode.ClrSelect,
                   mSelectInfo.EffectMatrix, mSelectInfo.BitMapMatrix, BlurDist, Math.Abs(CInt(rbSelectObject.Checked)), trbColorRange.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each helper sets the cursor for its own hover state; with no helper visible, the default
    ''' cursor is restored.
    ''' </summary>
    Private Sub pbPicture_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseMove
        If sVisible = False Then Exit Sub
        If ShowMouseEvents = False Then Exit Sub
        ' Mouse Event Frame
        If mFrame.Visible Then
            mFrame.MouseMove(e, pbPicture.Cursor)
            Exit Sub
        End If
        If mMask.Visible Then
            mMask.MouseMove(e, pbPicture.Cursor)
            Exit Sub
        End If
        If mAreaSelect.Visible = True Then
            If tsbLasso.Checked Then
                mAreaSelect.MouseMove(sender, e, pbPicture.Cursor, AreaSelection.SelectMode.Lasso)
            ElseIf tsbDeleteSelection.Checked Then
                mAreaSelect.MouseMove(sender, e, pbPicture.Cursor, AreaSelection.SelectMode.Delete)
            ElseIf tsbObject.Checked Then
                mAreaSelect.MouseMove(sender, e, pbPicture.Cursor, AreaSelection.SelectMode.ObjSelect)
            ElseIf tsbColorSelect.Checked Then
                mAreaSelect.MouseMove(sender, e, pbPicture.Cursor, AreaSelection.SelectMode.ClrSelect)
            End If
        Else
            pbPicture.Cursor = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' Only area selection writes its result into EffectMatrix here, using BlurDist, and then
    ''' publishes it. The frame and mask report through their Resized and Changed events.
    ''' </summary>
    Private Sub pbPicture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseUp
        If sVisible = False Then Exit Sub
        If ShowMouseEvents = False Then Exit Sub
        If mFrame.Visible Then
            mFrame.MouseUp()
            Exit Sub
        End If
        If mMask.Visible Then
            mMask.MouseUp()
            Exit Sub
        End If
        If mAreaSelect.Visible = True Then
            mAreaSelect.MouseUp(sender, e, pbPicture.Cursor, mSelectInfo.EffectMatrix, BlurDist)
            Call NewSelectionDone()
        End If
    End Sub

    ''' <summary>
    ''' TranslateAllComponents runs after InitializeComponent, so all designer-created child
    ''' controls already exist when it sees them.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TranslateAllComponents(Me, Nothing)
    End Sub

End Class
