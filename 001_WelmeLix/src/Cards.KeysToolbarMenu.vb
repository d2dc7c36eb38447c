' Handles keyboard shortcuts, toolbar events and the template context menu for the `Cards` picture
' box. Most actions work on `pgeLeft` and are followed by `UndoRedo` and then `Invalidate`, so a
' change is made before the history step and the repaint. `dropPage` and `dropTemplate` carry page
' and template data from the cut/copy handlers to the matching paste handlers. The undo and redo
' handlers move `indexHistory` through `dataHistory`, restore `pagesSet` from the chosen entry,
' reload `pgeLeft` and clear any in-progress drag state. With `Option Compare Text`, string
' comparisons in this file ignore case.
Option Compare Text
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class Cards
    Inherits PictureBox

    ''' <summary>
    ''' Keys listed in a case, including cases with no body, are consumed here; any other key is
    ''' passed on to default processing. Control is tested before Shift and Alt, so
    ''' any chord that contains Control is handled only in the first branch.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean

        ' The raw key, modifiers included, is stored before any branch runs. Escape is the only
        ' key here that later resets it to `Keys.None`.
        keyMainData = keyData

        If ((keyData And Keys.Control) <> 0) Then
            ' Only the Control bit is masked out, so other modifiers stay in the value. For
            ' example, Ctrl+Shift+A becomes Shift+A, which does not equal `Keys.A`, so it falls
            ' through to `Case Else` and default processing.
            Select Case keyData And Not Keys.Control
                Case Keys.A
                    pgeLeft.SelectAll()
                    RefreshTemplateBounds()
                    Invalidate()
                Case Keys.G
                    Invalidate()
                Case Keys.P
                    CMTemplateToolsProperties_Click(Nothing, Nothing)
                Case Keys.Z
                    CMTemplateUndo_Click(Nothing, Nothing)
                Case Keys.Y
                    CMTemplateRedo_Click(Nothing, Nothing)
                ' Ctrl+C, Ctrl+V and Ctrl+X have empty bodies but still reach `Return True`, so
                ' default processing never sees them.
                Case Keys.C

                Case Keys.V

                Case Keys.X

                Case Else
                    ' Unlisted chords return whatever the base class reports, instead of being
                    ' marked as handled.
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        ElseIf ((keyData And Keys.Shift) <> 0) Then
            ' Repaints after a listed Shift key, even though its cases do nothing.
            Select Case keyData And Not Keys.Shift ' Фильтр Shift
                Case Keys.A

                Case Keys.Escape

                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            Invalidate()
        ElseIf ((keyData And Keys.Alt) <> 0) Then
            ' As with Control and Shift, a chord that adds another modifier to Alt+arrow no longer
            ' matches its case and is passed on.
            Select Case keyData And Not Keys.Alt ' Фильтр Alt
                Case Keys.Right
                    ' Alt+arrow moves the selection 1 unit per press, while a plain arrow moves it
                    ' 10 units.
                    pgeLeft.SetTemplatesLocateOffset(1, 0, 1, 1)
                    Me.Invalidate()
                Case Keys.Left
                    pgeLeft.SetTemplatesLocateOffset(-1, 0, 1, 1)
                    Me.Invalidate()
                Case Keys.Up
                    pgeLeft.SetTemplatesLocateOffset(0, -1, 1, 1)
                    Me.Invalidate()
                Case Keys.Down
                    pgeLeft.SetTemplatesLocateOffset(0, 1, 1, 1)
                    Me.Invalidate()
                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        Else
            Select Case keyData

                ' The plus and minus keys change the zoom in steps of 0.1 in either direction.
                Case Keys.Oemplus
                    pgeLeft.SetTemplatesZoom(0.1)
                    Me.Invalidate()
                Case Keys.OemMinus
                    pgeLeft.SetTemplatesZoom(-0.1)
                    Me.Invalidate()

                ' A bare Q or A is consumed with no action.
                Case Keys.Q

                Case Keys.A

                Case Keys.Escape

                    ' Escape ends any drag or move in progress. `moveAction` goes back to 0, the
                    ' active template is cleared, and -1 is written to both move indexes. The
                    ' selection is then dropped, and the bounds and effects are rebuilt before the
                    ' repaint.
                    keyMainData = Keys.None

                    moveAction = 0
                    tempActive = Nothing
                    indexMoveX = -1
                    indexMoveY = -1

                    pgeLeft.UnselectAll()

                    RefreshTemplateBounds()
                    InitEffects()
                    Me.Invalidate()

                Case Keys.Delete

                    ' Deleting runs `UndoRedo` only after the templates are gone, so that call
                    ' happens after the removal.
                    pgeLeft.DeleteSelectedTemplates()
                    Me.Invalidate()
                    UndoRedo()


                Case Keys.Right
                    pgeLeft.SetTemplatesLocateOffset(10, 0, 1, 1)
                    Me.Invalidate()
                Case Keys.Left
                    pgeLeft.SetTemplatesLocateOffset(-10, 0, 1, 1)
                    Me.Invalidate()
                Case Keys.Up
                    pgeLeft.SetTemplatesLocateOffset(0, -10, 1, 1)
                    Me.Invalidate()
                Case Keys.Down
                    pgeLeft.SetTemplatesLocateOffset(0, 10, 1, 1)
                    Me.Invalidate()

                ' The F-keys call the context-menu click handlers directly, with `Nothing` as
                ' sender and args. F8 is not listed, so it goes to default processing.
                Case Keys.F3 ' text
                    CMTemplateOpenAddText_Click(Nothing, Nothing)


                Case Keys.F4 ' crop
                    CMTemplateOpenCrop_Click(Nothing, Nothing)

                Case Keys.F5 ' split
                    CMTemplateOpenSplit_Click(Nothing, Nothing)

                Case Keys.F6 ' rotate
                    CMTemplateOpenRotate_Click(Nothing, Nothing)

                Case Keys.F7 ' frame
                    CMTemplateOpenFrame_Click(Nothing, Nothing)

                Case Keys.F9 ' mask
                    CMTemplateOpenMask_Click(Nothing, Nothing)

                Case Keys.F10 ' effects
                    CMTemplateOpenEffects_Click(Nothing, Nothing)

                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        End If

        ' Returning True tells WinForms the key was handled, so it is not passed on further.
        Return True

    End Function


#Region "TOOLBAR TEMPLATES PANEL"

    Private Sub ttb_TemplatePageCut() Handles ttb.TemplatePageCut


        ' Cut stores the active page's data in `dropPage` before clearing the page. Clearing first
        ' would leave nothing to paste.
        Dim data As PageControl = GetPageActive()
        dropPage = data.GetPageData()
        data.Clear()
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplatePageCopy() Handles ttb.TemplatePageCopy

        Dim data As PageControl = GetPageActive()
        ' Copy fills `dropPage` the same way as cut, but leaves the page untouched.
        dropPage = data.GetPageData()
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplatePagePaste() Handles ttb.TemplatePagePaste
        Dim data As PageProperty = dropPage

        Dim page As PageControl = GetPageActive()
        ' The stored data is given the destination page's index before `SetPageData`, so a page
        ' copied from one position is applied at the active page's position.
        data.PageIndex = page.PageIndex
        page.SetPageData(data)
        UndoRedo()
        Invalidate()
    End Sub

    Private Sub ttb_TemplatePageAlign(e As TemplatesAlignment) Handles ttb.TemplatePageAlign
        ' Pending window messages are processed before the basic-mode check and the alignment.
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        pgeLeft.TemplatesPageAlign(0, e)
        UndoRedo()
        Invalidate()

    End Sub

    Private Sub ttb_TemplateCenterfoldAlign(e As TemplatesAlignment) Handles ttb.TemplateCenterfoldAlign
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        pgeLeft.TemplatesCenterfoldAlign(0, e)
        UndoRedo()

        Invalidate()
    End Sub

    Private Sub ttb_TemplateForeground() Handles ttb.TemplateForeground
        Application.DoEvents()
        pgeLeft.SetForegroundVisible()
        UndoRedo()
        Invalidate()
    End Sub

    Private Sub ttb_TemplateTemplateCut() Handles ttb.TemplateTemplateCut
        Dim n As PageSimpleControl
        Dim d As TemplateProperty
        Dim P As PageControl
        Dim x, y As Integer

        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        ' The element under the context-menu position is resolved first. Cut returns early for an
        ' element whose `Index` is 0, so that element is never deleted here.
        n = GetHitControlMenu(x, y)
        P = GetPageActive()
        If n.Index = 0 Then Exit Sub

        d = n.GetTemplateData()
        ' The template data is saved in `dropTemplate` before `DeleteTemplate` removes it.
        dropTemplate = d
        P.DeleteTemplate(n.Index)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateTemplateCopy() Handles ttb.TemplateTemplateCopy
        Dim n As PageSimpleControl
        Dim d As TemplateProperty
        Dim x, y As Integer

        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        n = GetHitControlMenu(x, y)
        d = n.GetTemplateData()
        dropTemplate = d
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateTemplatePaste() Handles ttb.TemplateTemplatePaste
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        Dim data As TemplateProperty = dropTemplate
        Dim page As PageControl = GetPageActive()

        ' A zero width or height means there is nothing usable to paste, so the handler returns
        ' quietly.
        If data.Width = 0 OrElse data.Height = 0 Then
            Exit Sub
        End If

        ' A right page accepts templates within one page width, and a left page within two widths.
        ' For example, with `m_pageWidth` at 500, a template at X 400 with width 200 ends at 600.
        ' That is rejected on a right page but accepted on a left page, whose limit is 1000.
        If (page.PageType = PageControl.PageSideType.Right) Then
            If CSng(data.X + data.Width) > m_pageWidth OrElse
                CSng(data.Y + data.Height) > m_pageHeight Then
                MsgBox(TRE("Different Page Size!"), vbCritical, "Photo Room designer")
                Exit Sub
            End If
        ElseIf (page.PageType = PageControl.PageSideType.Left) Then
            If CSng(data.X + data.Width) > (m_pageWidth * 2) OrElse
                CSng(data.Y + data.Height) > m_pageHeight Then
                MsgBox(TRE("Different Page Size!"), vbCritical, "Photo Room designer")
                Exit Sub
            End If
        End If

        ' The template is assigned to the active page before it is added.
        data.PageIndex = page.PageIndex
        page.AddTemplate(data)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateTemplateRotate(angle As Single) Handles ttb.TemplateTemplateRotate
        ' Any exception from the rotation or from `UndoRedo` is swallowed, and the control still
        ' repaints afterwards.
        Try
            Application.DoEvents()
            If flagBasicMode Then Exit Sub

            pgeLeft.RotateTemplate(angle)
            UndoRedo()
        Catch ex As Exception
        End Try

        Invalidate()
    End Sub
    Private Sub ttb_TemplateOrder(e As PageControl.pageOrder) Handles ttb.TemplateOrder
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        pgeLeft.SelectedZOrder(e)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateAlign(e As TemplatesAlignment) Handles ttb.TemplateAlign
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        pgeLeft.TemplatesAlign(e)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateMakeSameSize(e As TemplatesMakeSameSize) Handles ttb.TemplateMakeSameSize
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        pgeLeft.TemplatesMakeSameSize(0, e)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateImageFlip(e As TemplatesImageFlip) Handles ttb.TemplateImageFlip
        Application.DoEvents()
        If flagBasicMode Then Exit Sub

        pgeLeft.FlipImage(e)
        UndoRedo()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Unlike most handlers here, crop, shadow, glow, 3D, gloss, frame, view, shape and effects
    ''' have no `flagBasicMode` check, so they also run in basic mode.
    ''' </summary>
    Private Sub ttb_TemplateCrop() Handles ttb.TemplateCrop
        Application.DoEvents()
        pgeLeft.SelectedCrop()
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateShadow(s As TemplatesShadow) Handles ttb.TemplateShadow
        Application.DoEvents()
        pgeLeft.SetShadowType(-1, s)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateShadowColor(c As Color) Handles ttb.TemplateShadowColor
        Application.DoEvents()
        pgeLeft.SetShadowColor(c)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateGlowColor(c As Color) Handles ttb.TemplateGlowColor
        Application.DoEvents()
        pgeLeft.SetGlowColor(-1, c)

        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_Template3D(flag As Boolean) Handles ttb.Template3D
        Application.DoEvents()
        pgeLeft.Set3D(-1, flag)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateSuperGlose(flag As Boolean) Handles ttb.TemplateSuperGlose
        Application.DoEvents()
        pgeLeft.SetSuperGloss(-1, flag)
        UndoRedo()
        Invalidate()
    End Sub

    Private Sub ttb_TemplateFrame(c As Color, s As Integer) Handles ttb.TemplateFrame
        Application.DoEvents()
        pgeLeft.SetFrame(c, s)

        UndoRedo()
        Invalidate()

    End Sub
    ''' <summary>
    ''' The toolbar undo and redo reuse the menu click handlers, which only act when history is
    ''' available at `indexHistory`.
    ''' </summary>
    Private Sub ttb_TemplateUndo() Handles ttb.TemplateUndo
        Application.DoEvents()
        CMTemplateUndo_Click(Nothing, Nothing)
        Invalidate()
    End Sub
    Private Sub ttb_TemplateRedo() Handles ttb.TemplateRedo
        Application.DoEvents()
        CMTemplateRedo_Click(Nothing, Nothing)
        Invalidate()
    End Sub

    Private Sub ttb_TemplateView(s As TemplatesImageView) Handles ttb.TemplateView
        Application.DoEvents()
        pgeLeft.SetImageView(-1, s)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateShape(s As TemplatesShape) Handles ttb.TemplateShape
        Application.DoEvents()
        pgeLeft.SetShapeType(s)
        UndoRedo()
        Invalidate()
    End Sub
    Private Sub ttb_TemplateEffects(e As TemplateEffectsType) Handles ttb.TemplateEffects
        Application.DoEvents()
        pgeLeft.SetEffectType(e)
        UndoRedo()
        Invalidate()

    End Sub

    ''' <summary>
    ''' All bounds and deltas are passed on as the raw strings received from the toolbar, with no
    ''' parsing here.
    ''' </summary>
    Private Sub ttb_TemplatesChangeBounds(X As String, Y As String, W As String, H As String, rotateAngle As String, dX As String, dY As String, dW As String, dH As String, dAngle As String) Handles ttb.TemplatesChangeBounds
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        pgeLeft.TemplatesChangeBounds(X, Y, W, H, rotateAngle, dX, dY, dW, dH, dAngle)

        UndoRedo()
        Invalidate()
    End Sub


#End Region


#Region "TEMPLATE CONTEXT MENU"

    Private Sub CMTemplate_Opening(sender As Object, e As CancelEventArgs) Handles CMTemplate.Opening

        ' The project directory is created if it is missing, before any menu item that may rely on
        ' it is shown.
        If Not Directory.Exists(projectDir) Then My.Computer.FileSystem.CreateDirectory(projectDir)


        ' The editor's current content is written back into `pagesSet` for the shown left page, so
        ' the stored set matches what is on screen while the menu is open.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If


        ' The click position is kept in client coordinates so later menu actions can find the
        ' element under it.
        Dim p As Point = PointToClient(MousePosition)
        templateContextMenuPosX = p.X
        templateContextMenuPosY = p.Y
        Dim n As Object
        Dim x, y As Integer
        n = GetHitControlMenu(x, y)

        ' When no element is hit, the menu opens with the item states left from its previous
        ' opening.
        If n Is Nothing Then
            Exit Sub
        End If

        Dim ID As PageElementsType = n.GetID
        Dim P1 As PageControl = GetPageActive()


        ' An element with `Index` 0 disables the order, format, proportion and lock submenus.
        CMTemplateTemplateOrder.Enabled = (n.Index > 0)
        CMTemplateTemplateFormat.Enabled = (n.Index > 0)
        CMTemplateTemplateProportion.Enabled = (n.Index > 0)
        CMTemplateTemplateLock.Enabled = (n.Index > 0)
        CMTemplateTemplateProportionLockSide.Checked = (n.GetLockProportionType = TemplatesLockProportion.Side)
        CMTemplateTemplateProportionLockCenter.Checked = (n.GetLockProportionType = TemplatesLockProportion.Center)
        If CMTemplateTemplateLock.Enabled Then
            ' Each lock item is checked when the `And` with its flag gives a nonzero result, which
            ' converts to True.
            CMTemplateTemplateLockAll.Checked = (n.GetLockType And TemplatesLock.All)
            CMTemplateTemplateLockNone.Checked = (n.GetLockType And TemplatesLock.None)
            CMTemplateTemplateLockRight.Checked = (n.GetLockType And TemplatesLock.Right)
            CMTemplateTemplateLockLeft.Checked = (n.GetLockType And TemplatesLock.Left)
            CMTemplateTemplateLockWidth.Checked = (n.GetLockType And TemplatesLock.Width)
            CMTemplateTemplateLockTop.Checked = (n.GetLockType And TemplatesLock.Top)
            CMTemplateTemplateLockBottom.Checked = (n.GetLockType And TemplatesLock.Bottom)
            CMTemplateTemplateLockHeight.Checked = (n.GetLockType And TemplatesLock.Height)
        End If
        CMTemplateShadow.Checked = n.GetShadowType <> TemplatesShadow.None
        CMTemplateGlow.Checked = ID <> PageElementsType.TextType AndAlso n.IsGlow
        CMTemplate3D.Checked = ID <> PageElementsType.TextType AndAlso n.Is3D
        CMTemplate3D.Enabled = Not ID = PageElementsType.TextType
        CMTemplateSuperGloss.Checked = n.IsSuperGloss
        CMTemplateImageShadow.Enabled = ID <> PageElementsType.TextType AndAlso n.Index > 0

        CMTemplateForeground.Enabled = P1.IsForeground
        CMTemplateForeground.Checked = P1.GetForegroundVisible

        CMTemplatePaint.Checked = IsPaintToolBarVisible()


        ' Text elements disable the image tools. The file-based tools also need a non-empty
        ' `Filename`.
        CMTemplateOpenAddText.Enabled = ID <> PageElementsType.TextType
        CMTemplateOpenColor.Enabled = ID <> PageElementsType.TextType AndAlso n.Filename.Length > 0
        CMTemplateOpenCrop.Enabled = ID <> PageElementsType.TextType AndAlso n.Filename.Length > 0
        CMTemplateOpenEffects.Enabled = ID <> PageElementsType.TextType AndAlso n.Filename.Length > 0
        CMTemplateOpenFrame.Enabled = ID = 0 AndAlso n.Filename.Length > 0
        CMTemplateOpenMask.Enabled = ID <> PageElementsType.TextType AndAlso n.Filename.Length > 0
        CMTemplateOpenRotate.Enabled = ID <> PageElementsType.TextType AndAlso n.Filename.Length > 0
        ' Split is enabled for ID 0 when the page has templates, or for foreground elements when
        ' it has foreground templates.
        CMTemplateOpenSplit.Enabled = (ID = 0 AndAlso P1.GetPageData.TemplateCount > 0) OrElse
            (ID = PageElementsType.ForegroundType AndAlso P1.GetPageData.TemplateForegroundCount > 0)

        CMTemplateOpenContainingFolder.Enabled = ID <> PageElementsType.TextType AndAlso n.Filename.Length > 0
        CMTemplateToolsOpenContainingFolder.Enabled = ID <> PageElementsType.TextType AndAlso n.Filename.Length > 0

        CMTemplateToolsProperties.Enabled = (ID = 0 OrElse ID = PageElementsType.TextType) AndAlso n.Index > 0


    End Sub

    Private Sub CMTemplateUndo_Click(sender As Object, e As EventArgs) Handles CMTemplateUndo.Click
        ' Undo first lowers `indexHistory` and then reads that entry. For example, an index of 3
        ' restores entry 2, and an index of 0 does nothing.
        If indexHistory > 0 Then

            indexHistory -= 1
            Dim obj As HistoryData
            obj = (dataHistory(indexHistory))

            ' If the history entry belongs to another page, the view switches to that page before
            ' its data is restored.
            If obj.pageIndex <> CurentRightPage Then
                SetPage(obj.pageIndex, True)
            End If

            pagesSet.SetHashtable(obj.pageData)
            ' `PageCount` is one less than the set size, matching the checks below that treat
            ' valid page numbers as starting at 1.
            PageCount = pagesSet.Count - 1


            If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            Else
            End If


            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
                Me.pgeLeft.SetPageData(pagesSet.Item(CurentLeftPage))
            Else
                ' An out-of-range left page leaves the editor with no page data.
                Me.pgeLeft.SetPageData(Nothing)
            End If

            ' Drag state is cleared in the same way as Escape, so no move continues against the
            ' restored data.
            tempActive = Nothing
            moveAction = 0
            indexMoveX = -1
            indexMoveY = -1

            CheckInUse()
            Me.Invalidate()
        End If

    End Sub

    Private Sub CMTemplateRedo_Click(sender As Object, e As EventArgs) Handles CMTemplateRedo.Click

        ' Redo only moves forward while a later entry exists. For example, with 5 entries, index 3
        ' goes to 4, and index 4 does nothing.
        If indexHistory + 1 < dataHistory.Count Then

            indexHistory += 1
            Dim obj As HistoryData
            obj = (dataHistory(indexHistory))

            If obj.pageIndex <> CurentRightPage Then
                SetPage(obj.pageIndex, True)
            End If

            pagesSet.SetHashtable(obj.pageData)
            PageCount = pagesSet.Count - 1

            If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            Else
            End If


            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
                Me.pgeLeft.SetPageData(pagesSet(CurentLeftPage))
            Else
                Me.pgeLeft.SetPageData(Nothing)
            End If

            tempActive = Nothing
            moveAction = 0
            indexMoveX = -1
            indexMoveY = -1

            CheckInUse()
            Me.Invalidate()

        End If


    End Sub

    Private Sub CMTemplatePrevImage_Click(sender As Object, e As EventArgs) Handles CMTemplatePrevImage.Click
        Dim x, y As Integer
        Dim n As Object
        n = GetHitControlMenu(x, y)

        ' `Undo` is called late-bound on the hit element's own image history, not on the page
        ' history. `UndoRedo` then follows it.
        n.Undo()

        CheckInUse()
        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateNextImage_Click(sender As Object, e As EventArgs) Handles CMTemplateNextImage.Click
        Dim x, y As Integer
        Dim n As Object
        n = GetHitControlMenu(x, y)

        ' This mirrors the previous-image handler, stepping forward in the element's own image
        ' history.
        n.Redo()
        CheckInUse()
        UndoRedo()
        Invalidate()
    End Sub

    Private Sub CMTemplateSelectAll_Click(sender As Object, e As EventArgs) Handles CMTemplateSelectAll.Click
        ' Unlike Ctrl+A, selecting all from the menu does not call `RefreshTemplateBounds` before
        ' the repaint.
        pgeLeft.SelectAll()

        Invalidate()
    End Sub

    Private Sub CMTemplateUnselectAll_Click(sender As Object, e As EventArgs) Handles CMTemplateUnselectAll.Click
        pgeLeft.UnselectAll()

        Invalidate()
    End Sub


#End Region

End Class
