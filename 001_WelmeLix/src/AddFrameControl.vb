' Lets the user preview a frame, a self-coloured frame or an effect over a working copy of a
' picture, and then burn it into that copy. Init clones the caller's bitmap, creates a FrameAdding
' helper and restores the last-used tab. From then on, every Redraw repaints the preview through
' pbPicture_Paint, which delegates drawing to the helper. Apply or Close then draws onto the clone
' and hands it back through InsertImage, or only reports "apply to all" choices through
' UpdateAddFrameAllTemplatesSettings. The tab index (0 = frame list, 1 = self-created frame, 2 =
' effects) selects the branch in almost every handler.
Imports ImageClasses

Public Class AddFrameControl
    Private pnlPicture As Windows.Forms.Panel
    Private WithEvents pbPicture As Windows.Forms.PictureBox
    ''' <summary>
    ''' Working copy owned by this control: a clone of the caller's bitmap, disposed on re-Init,
    ''' ResetImage and Close, and the surface DoApply draws on.
    ''' </summary>
    Private PictureBitMap As Bitmap = Nothing
    ''' <summary>
    ''' Second clone taken at Init and disposed on re-Init and Close.
    ''' </summary>
    Private PrevPicBitMap As Bitmap = Nothing
    ''' <summary>
    ''' Both folder paths are built once, when the control is constructed, and are prefixed to
    ''' list-item text to form image file names.
    ''' </summary>
    Private FramesPath As String = FramesDataManager.GetFramesDir() + "\Frames\"
    Private EffectsPath As String = EffectsDataManager.GetEffectsDir() + "\Effects\"
    ''' <summary>
    ''' Holds the current selection, size, colours, rotation and one-step undo indices; it is
    ''' recreated on every Init, so all such state resets per picture.
    ''' </summary>
    Private WithEvents mFrameAdd As FrameAdding = Nothing
    ''' <summary>
    ''' Guards Apply so it acts at most once per Init; Close relies on this to avoid drawing the
    ''' frame twice.
    ''' </summary>
    Private isApplied As Boolean
    Public Event InsertImage(ByVal _PictureBitMap As Bitmap)
    Public Event UpdateAddFrameAllTemplatesSettings(ByVal selectedFrame As String, ByVal FrameRatio As Double, ByVal RotateAngle As Integer, ByVal ifAllTemplatesOfThePage As Boolean,
                                           ByVal ifAllTemplatesOfTheBothSides As Boolean, ByVal ifAllTemplatesOfTheAlbum As Boolean, ByVal ifAllBackgrounds As Boolean)
    Private TemplatesArray As ArrayList = Nothing
    Private mTemplate As TemplateProperty = Nothing
    ''' <summary>
    ''' True only when Init was given template index 0; the preview then also draws the templates on
    ''' top of the frame or effect.
    ''' </summary>
    Private isDrawTemplates As Boolean
    ''' <summary>
    ''' Scale factor for the frame thickness, computed from the picture and the selected template,
    ''' or 4 when no templates were passed.
    ''' </summary>
    Private tmpltPropCoef As Double
    Event GlobalUndo()
    Enum SelectColorMode
        Frame
        InnerLine
        OuterLine
    End Enum
    ''' <summary>
    ''' Which of the three colours (frame, inner line, outer line) the pick-from-picture, swatch and
    ''' Undo actions currently target.
    ''' </summary>
    Private mSelColMode As SelectColorMode
    Private mPointCursor As System.Windows.Forms.Cursor = Nothing
    ''' <summary>
    ''' Order matters: the bitmap must be cloned and mTemplate chosen before
    ''' CalculateTemplatePropSize reads them, and mFrameAdd must exist before the size combo and
    ''' lists are loaded. The caller's bitmap is cloned, never kept. A template list is used only if
    ''' it is non-null and the index is at least 0; otherwise all template state is cleared.
    ''' </summary>
    Public Sub Init(ByVal _pnlPicture As Panel, ByRef _pbPicture As PictureBox, ByRef _PictureBitMap As Bitmap, Optional ByVal _Templates As ArrayList = Nothing, Optional ByVal _TemplateIndex As Integer = -1, Optional ByVal isSetCheckBox As Boolean = False)
        isApplied = False
        UnSetCheckBox()
        pnlPicture = _pnlPicture
        pbPicture = _pbPicture
        If Not PictureBitMap Is Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        PictureBitMap = _PictureBitMap.Clone()
        If Not PrevPicBitMap Is Nothing Then PrevPicBitMap.Dispose()
        PrevPicBitMap = PictureBitMap.Clone()
        If Not _Templates Is Nothing And _TemplateIndex >= 0 Then
            TemplatesArray = _Templates
            mTemplate = CType(_Templates(_TemplateIndex), TemplateProperty)
            isDrawTemplates = If(_TemplateIndex = 0, True, False)
            ' Index 0 shows only the "all backgrounds" checkbox; any other index shows the three
            ' template-scope checkboxes instead.
            If isSetCheckBox Then SetCheckBox(_TemplateIndex = 0)
        Else
            TemplatesArray = Nothing
            mTemplate = Nothing
        End If
        CalculateTemplatePropSize()
        If Not mFrameAdd Is Nothing Then
            mFrameAdd.Dispose()
            mFrameAdd = Nothing
        End If
        mFrameAdd = New FrameAdding(FramesPath, EffectsPath)
        LoadSizeCombo()
        ' Setting SelectedIndex fires TabControl_SelectedIndexChanged, which loads the tab. When
        ' the stored tab is already selected, no event fires, so LoadTabControl is called
        ' directly; without the Else branch the lists would stay empty.
        Dim LastTab As Integer = GetSetting("CalvezaPro", "Config", "tabFrames.SelectedIndex", 0)
        If tabFrames.SelectedIndex <> LastTab Then
            tabFrames.SelectedIndex = LastTab
        Else
            LoadTabControl()
        End If
    End Sub
    ''' <summary>
    ''' Does nothing before the first Init. If Apply returns False (already applied earlier, an
    ''' "apply to all" box was chosen, or its confirmation was declined), DoApply still draws onto
    ''' the working copy and raises InsertImage before both bitmaps are released.
    ''' </summary>
    Public Sub Close()
        If mFrameAdd Is Nothing Then Exit Sub
        If Not Apply() Then
            DoApply()
        End If
        If Not PictureBitMap Is Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        If Not PrevPicBitMap Is Nothing Then
            PrevPicBitMap.Dispose()
            PrevPicBitMap = Nothing
        End If
        pbPicture = Nothing
        GC.Collect()
    End Sub
    ''' <summary>
    ''' TemplatesArray and mTemplate are always set together by Init, so a non-null array guarantees
    ''' mTemplate is usable here.
    ''' </summary>
    Private Sub CalculateTemplatePropSize()
        If Not TemplatesArray Is Nothing Then
            tmpltPropCoef = DoCalculateTemplatePropSize(PictureBitMap, New SizeF(mTemplate.Width, mTemplate.Height))
        Else
            tmpltPropCoef = 4
        End If
    End Sub
    ''' <summary>
    ''' DoEvents lets pending UI messages run before the checkbox group's visibility changes.
    ''' </summary>
    Private Sub SetCheckBox(ByVal isBckGrnd As Boolean)
        Application.DoEvents()
        grbApplyForAll.Visible = True
        If isBckGrnd Then
            chbBackgrounds.Visible = True
            chbTemplatesOfAlbum.Visible = False
            chbTemplatesOfPage.Visible = False
            chbTemplatesOfBothSides.Visible = False
        Else
            chbBackgrounds.Visible = False
            chbTemplatesOfAlbum.Visible = True
            chbTemplatesOfPage.Visible = True
            chbTemplatesOfBothSides.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Clearing every scope checkbox on each Init keeps an earlier picture's "apply to all" choice
    ''' from carrying over to the next Apply.
    ''' </summary>
    Private Sub UnSetCheckBox()
        Application.DoEvents()
        grbApplyForAll.Visible = False
        chbTemplatesOfPage.Checked = False
        chbTemplatesOfBothSides.Checked = False
        chbTemplatesOfAlbum.Checked = False
        chbBackgrounds.Checked = False
    End Sub
    ''' <summary>
    ''' Invalidate plus Update forces pbPicture_Paint to run immediately, rather than at the next
    ''' idle paint.
    ''' </summary>
    Private Sub Redraw()
        pbPicture.Invalidate()
        pbPicture.Update()
    End Sub
    ''' <summary>
    ''' Returns True only when the frame was drawn here for this picture alone, or when Apply
    ''' already ran since Init. The ElseIf chain means one scope checkbox wins (page, then both
    ''' sides, then album, then backgrounds) and only its question is asked. A "No" unchecks that
    ''' box and draws nothing. The settings event is raised in every first call, with the checkbox
    ''' states as they stand after any "No".
    ''' </summary>
    Public Function Apply() As Boolean
        If isApplied Then Return True
        isApplied = True
        Dim ifApplyForPage As Boolean = False
        ' The effect list is previewed from the LOWRES folder, so the full-size file is chosen for
        ' the final result when an effect item is selected.
        If tabFrames.SelectedIndex = 2 AndAlso lvwEffectList.SelectedItems.Count > 0 Then
            mFrameAdd.selectedFrame = EffectsPath + lvwEffectList.SelectedItems(0).Text + ".png"
        End If
        If chbTemplatesOfPage.Checked Then
            If MsgBox(TRE("Do you want to apply this Frame for all the Templates on this Page?"), MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                chbTemplatesOfPage.Checked = False
            End If
        ElseIf chbTemplatesOfBothSides.Checked Then
            If MsgBox(TRE("Do you want to apply this Frame for all the Templates in the both Sides?"), MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                chbTemplatesOfBothSides.Checked = False
            End If
        ElseIf chbTemplatesOfAlbum.Checked Then
            If MsgBox(TRE("Do you want to apply this Frame for all the Templates in the Album?"), MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                chbTemplatesOfAlbum.Checked = False
            End If
        ElseIf chbBackgrounds.Checked Then
            If MsgBox(TRE("Do you want to apply this Frame for all the Backgrounds in the Album?"), MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                chbBackgrounds.Checked = False
            End If
        Else
            DoApply()
            ifApplyForPage = True
        End If
        RaiseEvent UpdateAddFrameAllTemplatesSettings(mFrameAdd.selectedFrame, mFrameAdd.selectedSize, mFrameAdd.RotateAngle, chbTemplatesOfPage.Checked,
        chbTemplatesOfBothSides.Checked, chbTemplatesOfAlbum.Checked, chbBackgrounds.Checked)
        Return ifApplyForPage
    End Function
    ''' <summary>
    ''' Applies at full resolution what pbPicture_Paint previews, so the offset is rescaled from
    ''' panel to bitmap pixels. For example, size 1 and coefficient 4 give 30 × 1 × 4 = 120. A
    ''' bitmap 2000 wide (wider than tall) on a 500-wide panel gives 120 × 2000 / 500 = 480.
    ''' </summary>
    Private Sub DoApply()
        Dim g As Graphics = Graphics.FromImage(PictureBitMap)
        Dim Offset As Single
        If tabFrames.SelectedIndex = 0 Or tabFrames.SelectedIndex = 1 Then
            Offset = 30.0! * mFrameAdd.selectedSize * tmpltPropCoef
            If PictureBitMap.Width > PictureBitMap.Height Then
                Offset = Offset * (PictureBitMap.Width / pnlPicture.Width)
            Else
                Offset = Offset * (PictureBitMap.Height / pnlPicture.Height)
            End If
            ' The last argument is True on the self-created frame tab and False on the frame-list
            ' tab.
            mFrameAdd.DrawFrame(g, New Size(PictureBitMap.Width, PictureBitMap.Height), Offset, CBool(tabFrames.SelectedIndex = 1))
        ElseIf tabFrames.SelectedIndex = 2 Then
            mFrameAdd.DrawEffect(g, New Size(PictureBitMap.Width, PictureBitMap.Height), mFrameAdd.selectedSize)
        End If
        ' The Graphics is released before InsertImage hands the bitmap out, so listeners receive a
        ' bitmap with no open drawing surface.
        g.Dispose()
        RaiseEvent InsertImage(PictureBitMap)
    End Sub
    ''' <summary>
    ''' Undo is one step deep per tab. It restores the previous list index or colour kept in
    ''' mFrameAdd, and otherwise raises GlobalUndo for the host. Because the previous value is not
    ''' moved back, a second Undo finds current equal to previous and falls through to GlobalUndo.
    ''' </summary>
    Public Sub Undo()
        If tabFrames.SelectedIndex = 0 Then
            If mFrameAdd.CurFrameIndex <> mFrameAdd.PrvFrameIndex Then
                ' The stored index is checked against the current list length before it is used to
                ' index Items.
                If mFrameAdd.PrvFrameIndex < lvwFrameList.Items.Count Then
                    mFrameAdd.CurFrameIndex = mFrameAdd.PrvFrameIndex
                    lvwFrameList.Items(mFrameAdd.CurFrameIndex).Selected = True
                    lvwFrameList.Items(mFrameAdd.CurFrameIndex).EnsureVisible()
                    mFrameAdd.selectedFrame = FramesPath + lvwFrameList.Items(mFrameAdd.CurFrameIndex).Text + ".bmp"
                    Redraw()
                End If
            Else
                RaiseEvent GlobalUndo()
            End If
        ElseIf tabFrames.SelectedIndex = 1 Then
            ' On the self-created tab, only the colour targeted by mSelColMode is restored,
            ' together with its swatch and its two sample bars.
            If mSelColMode = SelectColorMode.Frame Then
                If mFrameAdd.FrameColor <> mFrameAdd.PrevFrameColor Then
                    mFrameAdd.FrameColor = mFrameAdd.PrevFrameColor
                    pbSelectFrameColor.BackColor = mFrameAdd.FrameColor
                    pbFrameColVericl.BackColor = mFrameAdd.FrameColor
                    pbFrameColHorznt.BackColor = mFrameAdd.FrameColor
                    Redraw()
                Else
                    RaiseEvent GlobalUndo()
                End If
            ElseIf mSelColMode = SelectColorMode.OuterLine Then
                If mFrameAdd.OuterColor <> mFrameAdd.PrevOuterColor Then
                    mFrameAdd.OuterColor = mFrameAdd.PrevOuterColor
                    pbSelectOuterLineColor.BackColor = mFrameAdd.OuterColor
                    OuterLineVericl.BackColor = mFrameAdd.OuterColor
                    OuterLineHoriznt.BackColor = mFrameAdd.OuterColor
                    Redraw()
                Else
                    RaiseEvent GlobalUndo()
                End If
            ElseIf mSelColMode = SelectColorMode.InnerLine Then
                If mFrameAdd.InnerColor <> mFrameAdd.PrevInnerColor Then
                    mFrameAdd.InnerColor = mFrameAdd.PrevInnerColor
                    pbSelectInnerLineColor.BackColor = mFrameAdd.InnerColor
                    InnerLineVericl.BackColor = mFrameAdd.InnerColor
                    InnerLineHoriznt.BackColor = mFrameAdd.InnerColor
                    Redraw()
                Else
                    RaiseEvent GlobalUndo()
                End If
            End If
        ElseIf tabFrames.SelectedIndex = 2 Then
            If mFrameAdd.CurEffectIndex <> mFrameAdd.PrvEffectIndex Then
                If mFrameAdd.PrvEffectIndex < lvwEffectList.Items.Count Then
                    mFrameAdd.CurEffectIndex = mFrameAdd.PrvEffectIndex
                    lvwEffectList.Items(mFrameAdd.CurEffectIndex).Selected = True
                    lvwEffectList.Items(mFrameAdd.CurEffectIndex).EnsureVisible()
                    ' The preview name (not the LOWRES one) is rebuilt from the item just
                    ' selected, and the repaint is skipped if that file does not exist.
                    mFrameAdd.selectedFrame = EffectsPath + lvwEffectList.SelectedItems(0).Text + ".png"
                    If Not IO.File.Exists(mFrameAdd.selectedFrame) Then Exit Sub
                    Redraw()
                End If
            Else
                RaiseEvent GlobalUndo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces only the working copy; the second clone and the applied flag are left as they are.
    ''' </summary>
    Public Sub ResetImage(ByRef _PictureBitMap As Bitmap)
        If Not PictureBitMap Is Nothing Then
            PictureBitMap.Dispose()
            PictureBitMap = Nothing
        End If
        PictureBitMap = _PictureBitMap.Clone()
    End Sub
    Public Sub SetActive()
        mFrameAdd.SetActive()
        Redraw()
    End Sub
    Public Sub SetNonactive()
        ' The picture box's current cursor is passed to the helper when it goes inactive.
        mFrameAdd.SetNonactive(pbPicture.Cursor)
        Redraw()
    End Sub
    Private Sub TabControl_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles tabFrames.SelectedIndexChanged
        ' Returns while mFrameAdd is still unset, because the event can fire during designer setup
        ' or before Init creates it. The chosen tab is saved so the next Init reopens it.
        If mFrameAdd Is Nothing Then Exit Sub
        Application.DoEvents()
        LoadTabControl()
        SaveSetting("CalvezaPro", "Config", "tabFrames.SelectedIndex", tabFrames.SelectedIndex)
    End Sub
    Private Sub LoadTabControl()
        If tabFrames.SelectedIndex = 0 Then
            LoadFrames()
        ElseIf tabFrames.SelectedIndex = 1 Then
            LoadSelfCreatedFrames()
        ElseIf tabFrames.SelectedIndex = 2 Then
            LoadEffects()
        End If
        Redraw()
    End Sub
    Private Sub LoadSizeCombo()
        mFrameAdd.LoadSizeCombo(cmbFrameSize)
    End Sub
    Private Sub LoadFrames()
        mFrameAdd.LoadFrames(ImageListFrame, lvwFrameList)
    End Sub
    Private Sub LoadEffects()
        ' Rotation is reset on entering the effects tab, so an angle set for one effect never
        ' carries over.
        mFrameAdd.RotateAngle = 0
        mFrameAdd.LoadEffects(ImageListEffect, lvwEffectList)
    End Sub
    Private Sub LoadSelfCreatedFrames()
        ' The helper is given both line checkboxes, and the frame-colour swatch and sample bars
        ' are then refreshed from its frame colour.
        mFrameAdd.LoadSelfCreateSettings(chbIfOuterLine, chbIfInnerLine)
        pbSelectFrameColor.BackColor = mFrameAdd.FrameColor
        pbFrameColVericl.BackColor = mFrameAdd.FrameColor
        pbFrameColHorznt.BackColor = mFrameAdd.FrameColor
    End Sub
    ''' <summary>
    ''' The chosen size index is stored in the registry. The preview is refreshed by replaying the
    ''' list click, which reads SelectedItems(0), so the replay is skipped when nothing is selected.
    ''' On the effects tab the replay also resets the rotation to 0.
    ''' </summary>
    Private Sub cmbFrameSize_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbFrameSize.SelectedIndexChanged
        mFrameAdd.selectedSize = mFrameAdd.GetSelectedSize(_cmbFrameSize)
        SaveSetting("CalvezaPro", "Config", "LastFrameSize", cmbFrameSize.SelectedIndex)
        If tabFrames.SelectedIndex = 0 Then
            If lvwFrameList.SelectedItems.Count = 0 Then Exit Sub
            lvwFrameList_Click(sender, e)
        ElseIf tabFrames.SelectedIndex = 1 Then
            Redraw()
        ElseIf tabFrames.SelectedIndex = 2 Then
            If lvwEffectList.SelectedItems.Count = 0 Then Exit Sub
            lvwEffectList_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Previews use the full .bmp from the frames folder. The previous index is saved before the
    ''' current one is overwritten, which gives Undo its single step.
    ''' </summary>
    Private Sub lvwFrameList_Click(sender As Object, e As System.EventArgs) Handles lvwFrameList.Click
        mFrameAdd.selectedFrame = FramesPath + lvwFrameList.SelectedItems(0).Text + ".bmp"
        Redraw()
        SaveSetting("CalvezaPro", "Config", "LastFrame", lvwFrameList.SelectedItems(0).Index)
        mFrameAdd.PrvFrameIndex = mFrameAdd.CurFrameIndex
        mFrameAdd.CurFrameIndex = lvwFrameList.SelectedItems(0).Index
    End Sub
    ''' <summary>
    ''' Preview counterpart of DoApply's frame branch, scaled to the picture box instead of the
    ''' bitmap. A 1000-wide box on a 500-wide panel doubles the base offset, and a box the panel's
    ''' size leaves it unchanged.
    ''' </summary>
    Private Sub DrawFrame(ByRef g As Graphics)
        Dim Offset As Single = 30.0! * mFrameAdd.selectedSize * tmpltPropCoef
        If pbPicture.Width > pbPicture.Height Then
            Offset = Offset * (pbPicture.Width / pnlPicture.Width)
        Else
            Offset = Offset * (pbPicture.Height / pnlPicture.Height)
        End If
        mFrameAdd.DrawFrame(g, New Size(pbPicture.Width, pbPicture.Height), Offset, CBool(tabFrames.SelectedIndex = 1))
        If isDrawTemplates Then DrawTemplates(g, New Size(pbPicture.Width, pbPicture.Height), TemplatesArray)
    End Sub
    Private Sub cbSelectFrameColor_Click(sender As Object, e As System.EventArgs) Handles cbSelectFrameColor.Click
        SetFrameColor()
    End Sub
    Private Sub pbSelectFrameColor_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pbSelectFrameColor.MouseDown, pnlFrameColor.MouseDown
        SelectFrameColorMode()
    End Sub
    ''' <summary>
    ''' The target mode is switched first, so the swatch being edited is highlighted. The swatch and
    ''' bars update only if SelectColor returns True, but the preview is redrawn either way.
    ''' </summary>
    Private Sub SetFrameColor()
        SelectFrameColorMode()
        If mFrameAdd.SelectColor(mFrameAdd.FrameCustomColors, mFrameAdd.FrameColor, mFrameAdd.PrevFrameColor) Then
            pbSelectFrameColor.BackColor = mFrameAdd.FrameColor
            pbFrameColVericl.BackColor = mFrameAdd.FrameColor
            pbFrameColHorznt.BackColor = mFrameAdd.FrameColor
        End If
        Redraw()
    End Sub
    ''' <summary>
    ''' The active colour panel is marked SlateGray, and the other two revert to their group box
    ''' colours. Each line checkbox copies its panel's colour so it blends into the highlight.
    ''' </summary>
    Private Sub SelectFrameColorMode()
        pnlFrameColor.BackColor = Color.SlateGray
        mSelColMode = SelectColorMode.Frame
        pnlOuterColor.BackColor = grbOuterColor.BackColor
        pnlInnerColor.BackColor = grbInnerColor.BackColor
        chbIfOuterLine.BackColor = pnlOuterColor.BackColor
        chbIfInnerLine.BackColor = pnlInnerColor.BackColor
    End Sub
    ''' <summary>
    ''' Turning the outer line on makes it the pick target. Turning it off greys its swatch and
    ''' moves the target back to the frame colour, so picking from the picture never edits a hidden
    ''' line.
    ''' </summary>
    Private Sub chbIfOuterLine_CheckedChanged(sender As Object, e As System.EventArgs) Handles chbIfOuterLine.CheckedChanged
        cbSelectOuterLineColor.Enabled = chbIfOuterLine.Checked
        pbSelectOuterLineColor.Enabled = chbIfOuterLine.Checked
        If chbIfOuterLine.Checked Then
            pbSelectOuterLineColor.BackColor = mFrameAdd.OuterColor
            SelectOuterColorMode()
        Else
            pbSelectOuterLineColor.BackColor = Color.Gainsboro
            SelectFrameColorMode()
        End If
        OuterLineVericl.BackColor = mFrameAdd.OuterColor
        OuterLineHoriznt.BackColor = mFrameAdd.OuterColor
        OuterLineVericl.Visible = chbIfOuterLine.Checked
        OuterLineHoriznt.Visible = chbIfOuterLine.Checked
        mFrameAdd.IsOuterLine = chbIfOuterLine.Checked
        Redraw()
    End Sub
    Private Sub cbSelectOuterLineColor_Click(sender As Object, e As System.EventArgs) Handles cbSelectOuterLineColor.Click
        SetOuterColor()
    End Sub
    Private Sub pbSelectOuterLineColor_Click(sender As Object, e As System.EventArgs) Handles pbSelectOuterLineColor.Click, pnlOuterColor.Click
        SelectOuterColorMode()
    End Sub
    Private Sub SetOuterColor()
        SelectOuterColorMode()
        If mFrameAdd.SelectColor(mFrameAdd.OuterCustomColors, mFrameAdd.OuterColor, mFrameAdd.PrevOuterColor) Then
            pbSelectOuterLineColor.BackColor = mFrameAdd.OuterColor
            OuterLineVericl.BackColor = mFrameAdd.OuterColor
            OuterLineHoriznt.BackColor = mFrameAdd.OuterColor
        End If
        Redraw()
    End Sub
    Private Sub SelectOuterColorMode()
        pnlOuterColor.BackColor = Color.SlateGray
        mSelColMode = SelectColorMode.OuterLine
        pnlFrameColor.BackColor = grbFrameColor.BackColor
        pnlInnerColor.BackColor = grbInnerColor.BackColor
        chbIfOuterLine.BackColor = pnlOuterColor.BackColor
        chbIfInnerLine.BackColor = pnlInnerColor.BackColor
    End Sub
    ''' <summary>
    ''' Same pattern as the outer-line handler, applied to the inner line and its swatch, bars and
    ''' flag.
    ''' </summary>
    Private Sub chbIfInnerLine_CheckedChanged(sender As Object, e As System.EventArgs) Handles chbIfInnerLine.CheckedChanged
        cbSelectInnerLineColor.Enabled = chbIfInnerLine.Checked
        pbSelectInnerLineColor.Enabled = chbIfInnerLine.Checked
        If chbIfInnerLine.Checked Then
            pbSelectInnerLineColor.BackColor = mFrameAdd.InnerColor
            SelectInnerColorMode()
        Else
            pbSelectInnerLineColor.BackColor = Color.Gainsboro
            SelectFrameColorMode()
        End If
        InnerLineVericl.BackColor = mFrameAdd.InnerColor
        InnerLineHoriznt.BackColor = mFrameAdd.InnerColor
        InnerLineVericl.Visible = chbIfInnerLine.Checked
        InnerLineHoriznt.Visible = chbIfInnerLine.Checked
        mFrameAdd.IsInnerLine = chbIfInnerLine.Checked
        Redraw()
    End Sub
    Private Sub cbSelectInnerLineColor_Click(sender As Object, e As System.EventArgs) Handles cbSelectInnerLineColor.Click
        SetInnerColor()
    End Sub
    Private Sub pbSelectInnerLineColor_Click(sender As Object, e As System.EventArgs) Handles pbSelectInnerLineColor.Click, pnlInnerColor.Click
        SelectInnerColorMode()
    End Sub
    Private Sub SetInnerColor()
        SelectInnerColorMode()
        If mFrameAdd.SelectColor(mFrameAdd.InnerCustomColors, mFrameAdd.InnerColor, mFrameAdd.PrevInnerColor) Then
            pbSelectInnerLineColor.BackColor = mFrameAdd.InnerColor
            InnerLineVericl.BackColor = mFrameAdd.InnerColor
            InnerLineHoriznt.BackColor = mFrameAdd.InnerColor
        End If
        Redraw()
    End Sub
    Private Sub SelectInnerColorMode()
        pnlInnerColor.BackColor = Color.SlateGray
        mSelColMode = SelectColorMode.InnerLine
        pnlFrameColor.BackColor = grbFrameColor.BackColor
        pnlOuterColor.BackColor = grbOuterColor.BackColor
        chbIfOuterLine.BackColor = pnlOuterColor.BackColor
        chbIfInnerLine.BackColor = pnlInnerColor.BackColor
    End Sub
    Private Sub lvwEffectList_Click(sender As System.Object, e As System.EventArgs) Handles lvwEffectList.Click
        ' List clicks preview the reduced image from the LOWRES subfolder; Apply switches to the
        ' full-size file. Each new effect starts unrotated.
        mFrameAdd.selectedFrame = EffectsPath + "LOWRES\" + lvwEffectList.SelectedItems(0).Text + ".png"
        mFrameAdd.RotateAngle = 0
        Redraw()
        SaveSetting("CalvezaPro", "Config", "LastEffect", lvwEffectList.SelectedItems(0).Index)
        mFrameAdd.PrvEffectIndex = mFrameAdd.CurEffectIndex
        mFrameAdd.CurEffectIndex = lvwEffectList.SelectedItems(0).Index
    End Sub
    ''' <summary>
    ''' Angles accumulate and are not wrapped here: two clicks give 180, and clockwise then
    ''' counter-clockwise gives 360.
    ''' </summary>
    Private Sub cbCW_Click(sender As Object, e As System.EventArgs) Handles cbCW.Click
        mFrameAdd.RotateAngle += 90
        Redraw()
    End Sub
    Private Sub cbCCW_Click(sender As Object, e As System.EventArgs) Handles cbCCW.Click
        ' Adding 270 turns counter-clockwise by the same 90 degrees, expressed as three clockwise
        ' quarter turns.
        mFrameAdd.RotateAngle += 270
        Redraw()
    End Sub
    Private Sub cb180_Click(sender As Object, e As System.EventArgs) Handles cb180.Click
        mFrameAdd.RotateAngle += 180
        Redraw()
    End Sub
    ''' <summary>
    ''' The effect is drawn at the picture box size, with the size setting passed as a third
    ''' argument, and templates are overlaid when enabled.
    ''' </summary>
    Private Sub DrawEffect(ByRef g As Graphics)
        mFrameAdd.DrawEffect(g, New Size(pbPicture.Width, pbPicture.Height), mFrameAdd.selectedSize)
        If isDrawTemplates Then DrawTemplates(g, New Size(pbPicture.Width, pbPicture.Height), TemplatesArray)
    End Sub
    ''' <summary>
    ''' Runs on every repaint and draws the overlay directly onto the box's paint surface, so the
    ''' displayed image itself is never modified. Before Init nothing is added to the paint.
    ''' </summary>
    Private Sub pbPicture_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pbPicture.Paint
        Dim g As Graphics = e.Graphics
        If Not mFrameAdd Is Nothing Then
            If tabFrames.SelectedIndex = 0 Or tabFrames.SelectedIndex = 1 Then
                DrawFrame(g)
            ElseIf tabFrames.SelectedIndex = 2 Then
                DrawEffect(g)
            End If
        End If
    End Sub
    Private Sub pbPicture_MouseEnter(sender As Object, e As System.EventArgs) Handles pbPicture.MouseEnter
        If Not mFrameAdd.isActive Then Exit Sub
        If tabFrames.SelectedIndex = 1 Then
            ' The pointer cursor is read from the embedded POINT.ICO resource once and cached for
            ' later entries.
            If mPointCursor Is Nothing Then mPointCursor = New System.Windows.Forms.Cursor(Me.GetType(), "POINT.ICO")
            pbPicture.Cursor = mPointCursor
        Else
            pbPicture.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Discards the hover preview by putting back the swatch colour that was actually committed for
    ''' the current target.
    ''' </summary>
    Private Sub pbPicture_MouseLeave(sender As Object, e As System.EventArgs) Handles pbPicture.MouseLeave
        If Not mFrameAdd.isActive Then Exit Sub
        If tabFrames.SelectedIndex = 1 Then
            If mSelColMode = SelectColorMode.Frame Then
                pbSelectFrameColor.BackColor = mFrameAdd.FrameColor
            ElseIf mSelColMode = SelectColorMode.OuterLine Then
                pbSelectOuterLineColor.BackColor = mFrameAdd.OuterColor
            ElseIf mSelColMode = SelectColorMode.InnerLine Then
                pbSelectInnerLineColor.BackColor = mFrameAdd.InnerColor
            End If
        End If
    End Sub
    ''' <summary>
    ''' While hovering on the self-created tab, the pixel under the mouse is previewed in the target
    ''' swatch without committing it. The coordinates are checked against the image size because
    ''' they are not checked against it elsewhere.
    ''' </summary>
    Private Sub pbPicture_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseMove
        If Not mFrameAdd.isActive Then Exit Sub
        If tabFrames.SelectedIndex = 1 Then
            Dim myBmp As Bitmap = pbPicture.Image
            If e.X >= 0 And e.X < myBmp.Width And e.Y >= 0 And e.Y < myBmp.Height Then
                If mSelColMode = SelectColorMode.Frame Then
                    pbSelectFrameColor.BackColor = myBmp.GetPixel(e.X, e.Y)
                ElseIf mSelColMode = SelectColorMode.OuterLine Then
                    pbSelectOuterLineColor.BackColor = myBmp.GetPixel(e.X, e.Y)
                ElseIf mSelColMode = SelectColorMode.InnerLine Then
                    pbSelectInnerLineColor.BackColor = myBmp.GetPixel(e.X, e.Y)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Commits the clicked pixel as the targeted colour, keeping the old colour as the previous
    ''' value that Undo restores. Only clicks inside the image bounds take effect.
    ''' </summary>
    Private Sub pbPicture_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pbPicture.MouseDown
        If Not mFrameAdd.isActive Then Exit Sub
        If tabFrames.SelectedIndex = 1 Then
            Dim myBmp As Bitmap = pbPicture.Image
            If e.X >= 0 And e.X < myBmp.Width And e.Y >= 0 And e.Y < myBmp.Height Then
                If mSelColMode = SelectColorMode.Frame Then
                    pbSelectFrameColor.BackColor = myBmp.GetPixel(e.X, e.Y)
                    mFrameAdd.PrevFrameColor = mFrameAdd.FrameColor
                    mFrameAdd.FrameColor = pbSelectFrameColor.BackColor
                    pbFrameColVericl.BackColor = mFrameAdd.FrameColor
                    pbFrameColHorznt.BackColor = mFrameAdd.FrameColor
                ElseIf mSelColMode = SelectColorMode.OuterLine Then
                    pbSelectOuterLineColor.BackColor = myBmp.GetPixel(e.X, e.Y)
                    mFrameAdd.PrevOuterColor = mFrameAdd.OuterColor
                    mFrameAdd.OuterColor = pbSelectOuterLineColor.BackColor
                    OuterLineVericl.BackColor = mFrameAdd.OuterColor
                    OuterLineHoriznt.BackColor = mFrameAdd.OuterColor
                ElseIf mSelColMode = SelectColorMode.InnerLine Then
                    pbSelectInnerLineColor.BackColor = myBmp.GetPixel(e.X, e.Y)
                    mFrameAdd.PrevInnerColor = mFrameAdd.InnerColor
                    mFrameAdd.InnerColor = pbSelectInnerLineColor.BackColor
                    InnerLineVericl.BackColor = mFrameAdd.InnerColor
                    InnerLineHoriznt.BackColor = mFrameAdd.InnerColor
                End If
                Redraw()
            End If
        End If
    End Sub
    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, because it is handed this control once all its child
        ' controls exist.
        TranslateAllComponents(Me, ToolTip1)
    End Sub
End Class
