' Context-menu handlers for the page editor: the Opening handler saves both visible pages into
' pagesSet and enables or checks menu items to suit the element under the cursor, and the click
' handlers then act either on the active page from GetPageActive or on the element returned by
' GetHitControlMenu. Each click handler looks that element up again instead of keeping a reference
' from Opening. Undo and Redo move indexHistory through dataHistory, replace the whole page
' collection and reload both sides. Page and template cut, copy and paste share the dropPage and
' dropTemplate fields as a clipboard. Most editing handlers end with UndoRedo() and then
' Invalidate to repaint.
Option Compare Text
Option Strict Off
Option Explicit On

Imports WelmeLix.PageControl
Imports System.ComponentModel
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography
Imports WelmeLix.PageElements
Imports System.Math
Imports System.Drawing
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports ICSharpCode
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Net.Mail
Imports System.Runtime.Serialization.Formatters.Binary
Imports WelmeLix.Lucky
Imports WelmeLix.FlipPages
Imports WelmeLix.DataAccess
Imports WelmeLix.PDF

Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox


#Region "PopupMenu Template"

    ' menu template
    Private Sub CMTemplate_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMTemplate.Opening

        ' The project folder is checked on every opening of the menu, so later file actions can
        ' rely on it existing.
        If Not Directory.Exists(projectDir) Then My.Computer.FileSystem.CreateDirectory(projectDir)

        'set current page data
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            ' This writes the visible right page's current state back into pagesSet. Page numbers
            ' outside 1..m_pageCount (for example 0) are skipped, so a side with no valid page
            ' never overwrites an entry.
            pagesSet(CurentRightPage) = pgeRight.GetPageData()
        End If

        ' This is the same write-back for the left side, with the same range guard.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If

        'set select component index
        Dim componentPoint As Point = PointToClient(MousePosition)

        'set menu location
        templateContextMenuPosX = componentPoint.X
        ' The cursor is converted to this control's client coordinates before it is stored as the
        ' menu position.
        templateContextMenuPosY = componentPoint.Y
        'get current template
        Dim tempIndex, pageIndex As Integer
        ' hitControl is a late-bound Object under Option Strict Off, so GetID, Index, Filename and
        ' the other members are resolved at run time.
        Dim hitControl As Object = GetHitControlMenu(pageIndex, tempIndex)

        ' When nothing is under the cursor the handler stops here. The menu items then keep the
        ' Enabled and Checked states left from the previous opening.
        If hitControl Is Nothing Then Exit Sub
        ' The element kind decides below which image-only options are offered; text elements are
        ' excluded from most of them.
        Dim tempType As PageElementsType = hitControl.GetID()
        Dim pageSide = GetPageActive()

        'option template
        CMTemplateTemplateOrder.Enabled = hitControl.Index > 0
        ' Index 0 is the background or foreground element (see the check in the Cut handler), so
        ' order, format, proportion and lock are only offered for ordinary elements with Index >
        ' 0.
        CMTemplateTemplateFormat.Enabled = hitControl.Index > 0
        CMTemplateTemplateProportion.Enabled = hitControl.Index > 0
        CMTemplateTemplateLock.Enabled = hitControl.Index > 0

        ' These two items act as a pair. If the lock proportion is neither Side nor Center, both
        ' are left unchecked.
        CMTemplateTemplateProportionLockSide.Checked = hitControl.GetLockProportionType = TemplatesLockProportion.Side
        CMTemplateTemplateProportionLockCenter.Checked = hitControl.GetLockProportionType = TemplatesLockProportion.Center

        If CMTemplateTemplateLock.Enabled Then
            ' GetLockType is treated as a flag set. Each And keeps only that flag's bits, and a
            ' nonzero result converts to True, so a value combining Left and Top checks exactly
            ' those two items.
            CMTemplateTemplateLockAll.Checked = hitControl.GetLockType And TemplatesLock.All
            CMTemplateTemplateLockNone.Checked = hitControl.GetLockType And TemplatesLock.None
            CMTemplateTemplateLockRight.Checked = hitControl.GetLockType And TemplatesLock.Right
            CMTemplateTemplateLockLeft.Checked = hitControl.GetLockType And TemplatesLock.Left
            CMTemplateTemplateLockWidth.Checked = hitControl.GetLockType And TemplatesLock.Width
            CMTemplateTemplateLockTop.Checked = hitControl.GetLockType And TemplatesLock.Top
            CMTemplateTemplateLockBottom.Checked = hitControl.GetLockType And TemplatesLock.Bottom
            CMTemplateTemplateLockHeight.Checked = hitControl.GetLockType And TemplatesLock.Height
        End If

        'Option Shadow
        CMTemplateShadow.Checked = hitControl.GetShadowType <> TemplatesShadow.None
        ' Glow and 3D always show unchecked for text elements, whatever IsGlow or Is3D return.
        CMTemplateGlow.Checked = tempType <> PageElementsType.TextType AndAlso hitControl.IsGlow
        CMTemplate3D.Checked = tempType <> PageElementsType.TextType AndAlso hitControl.Is3D
        CMTemplate3D.Enabled = Not tempType = PageElementsType.TextType
        CMTemplateSuperGloss.Checked = hitControl.IsSuperGloss
        ' The image shadow needs both a non-text element and Index > 0.
        CMTemplateImageShadow.Enabled = tempType <> PageElementsType.TextType AndAlso hitControl.Index > 0

        'Paint
        CMTemplateForeground.Enabled = pageSide.IsForeground
        ' The foreground item is enabled from the active page side's own flag, and its check mark
        ' reflects that side's foreground visibility.
        CMTemplateForeground.Checked = pageSide.GetForegroundVisible
        CMTemplatePaint.Checked = IsPaintToolBarVisible()

        'Option Open
        CMTemplateOpenAddText.Enabled = tempType <> PageElementsType.TextType
        ' The image commands below require a non-empty Filename, meaning the element has a file
        ' assigned. Add Text only needs a non-text element.
        CMTemplateOpenColor.Enabled = tempType <> PageElementsType.TextType AndAlso hitControl.Filename.Length > 0
        CMTemplateOpenCrop.Enabled = tempType <> PageElementsType.TextType AndAlso hitControl.Filename.Length > 0
        CMTemplateOpenEffects.Enabled = tempType <> PageElementsType.TextType AndAlso hitControl.Filename.Length > 0
        ' Frame is narrower than the other image commands: only TemplateType elements with a file
        ' qualify, so foreground elements are excluded.
        CMTemplateOpenFrame.Enabled = tempType = PageElementsType.TemplateType AndAlso hitControl.Filename.Length > 0
        CMTemplateOpenMask.Enabled = tempType <> PageElementsType.TextType AndAlso hitControl.Filename.Length > 0
        CMTemplateOpenRotate.Enabled = tempType <> PageElementsType.TextType AndAlso hitControl.Filename.Length > 0
        ' Split is enabled when the active page has at least one element of the same kind as the
        ' hit element: templates for a template, foreground templates for a foreground.
        CMTemplateOpenSplit.Enabled = (tempType = PageElementsType.TemplateType AndAlso pageSide.GetPageData.TemplateCount > 0) OrElse
            (tempType = PageElementsType.ForegroundType AndAlso pageSide.GetPageData.TemplateForegroundCount > 0)
        CMTemplateOpenContainingFolder.Enabled = tempType <> PageElementsType.TextType AndAlso hitControl.Filename.Length > 0


        'Option Tools
        CMTemplateToolsOpenContainingFolder.Enabled = tempType <> PageElementsType.TextType AndAlso hitControl.Filename.Length > 0
        ' Properties is offered for templates and text, but not for the Index 0 background or
        ' foreground.
        CMTemplateToolsProperties.Enabled = (tempType = PageElementsType.TemplateType OrElse tempType = PageElementsType.TextType) AndAlso hitControl.Index > 0
    End Sub



    'undo actions
    Private Sub CMTemplateUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateUndo.Click
        ' indexHistory points at the current snapshot, so undo needs an earlier one; at 0 there is
        ' nothing to restore.
        If indexHistory <= 0 Then Exit Sub

        indexHistory -= 1
        'set data history 
        Dim tempData As HistoryData = dataHistory(indexHistory)

        ' When the snapshot belongs to another page, the view first switches so that the restored
        ' page is the one on screen.
        If tempData.pageIndex <> CurentRightPage Then
            SetPage(tempData.pageIndex, True)
        End If
        ' The whole page collection is replaced by the snapshot. PageCount is then recomputed as
        ' Count - 1, consistent with the 1-based page range that the checks below use.
        pagesSet.SetHashtable(tempData.pageData)
        PageCount = pagesSet.Count - 1

        ' The page menu is rebuilt after PageCount changes, so it matches the restored number of
        ' pages.
        RefreshPageMenu()

        ' set page right
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            ' Both sides are reloaded from the restored collection. A side whose page number falls
            ' outside the range gets an empty PageProperty, so no stale content stays visible.
            pgeRight.SetPageData(pagesSet(CurentRightPage))
        Else
            pgeRight.SetPageData(New PageProperty)
        End If

        ' set page left
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))
        Else
            pgeLeft.SetPageData(New PageProperty)
        End If

        'set moving flags
        tempActive = Nothing
        ' Any in-progress move or resize state is cleared. Without this, a drag begun before the
        ' undo could continue against elements that no longer exist.
        moveAction = HT.HTMove.HTMove_NONE
        indexMoveX = -1
        indexMoveY = -1

        'set templates in use
        CheckInUse()

        'refresh
        Me.Invalidate()
    End Sub

    'repeat last action
    Private Sub CMTemplateRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTemplateRedo.Click
        ' Redo needs a snapshot after the current one. For example, with five entries and
        ' indexHistory at 4, nothing happens.
        If indexHistory + 1 >= dataHistory.Count Then Exit Sub

        ' From here the steps mirror Undo exactly, only moving forward one snapshot.
        indexHistory += 1
        Dim tempData As HistoryData = dataHistory(indexHistory)

        If tempData.pageIndex <> CurentRightPage Then
            SetPage(tempData.pageIndex, True)
        End If
        pagesSet.SetHashtable(tempData.pageData)
        PageCount = pagesSet.Count - 1

        RefreshPageMenu()

        ' set page right
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
            pgeRight.SetPageData(pagesSet(CurentRightPage))
        Else
            pgeRight.SetPageData(New PageProperty)
        End If

        ' set page left
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))
        Else
            pgeLeft.SetPageData(New PageProperty)
        End If


        'set moving flags
        tempActive = Nothing
        ' The drag state is reset here for the same reason as in Undo.
        moveAction = HT.HTMove.HTMove_NONE
        indexMoveX = -1
        indexMoveY = -1

        'set templates in use
        CheckInUse()

        'refresh
        Me.Invalidate()
    End Sub

    'set previous image
    Private Sub CMTemplatePrevImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplatePrevImage.Click
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As Object = GetHitControlMenu(pageIndex, tempIndex)

        ' This steps back the element's own image history, which is separate from the page-level
        ' dataHistory. As elsewhere, it is followed by UndoRedo and a repaint.
        hitControl.Undo()
        CheckInUse()
        UndoRedo()
        Me.Invalidate()
    End Sub

    'set next image
    Private Sub CMTemplateNextImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateNextImage.Click
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As Object = GetHitControlMenu(pageIndex, tempIndex)

        ' This steps forward through the element's own image history, the counterpart of the
        ' previous-image handler.
        hitControl.Redo()
        CheckInUse()
        UndoRedo()
        Me.Invalidate()
    End Sub

    'select all 
    Private Sub CMTemplateSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateSelectAll.Click
        ' Selection covers both pages of the spread, not only the active side.
        pgeRight.SelectAll()
        pgeLeft.SelectAll()

        'refresh
        Me.Invalidate()
    End Sub


    ' unselect all
    Private Sub CMTemplateUnselectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateUnselectAll.Click
        pgeRight.UnselectAll()
        pgeLeft.UnselectAll()

        'refresh
        Me.Invalidate()
    End Sub

    'add template
    Private Sub CMTemplateAddTemplate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateAddTemplate.Click
        ' Both sides are deselected before the new template is added to the active page, so the
        ' selection no longer includes elements from either side.
        pgeRight.UnselectAll()
        pgeLeft.UnselectAll()

        GetPageActive.AddNewTemplate()
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub


    'add text
    Private Sub CMTemplateAddText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateAddText.Click
        ' Both sides are deselected here too, this time before a new text element is added to the
        ' active page.
        pgeRight.UnselectAll()
        pgeLeft.UnselectAll()

        GetPageActive.AddNewText()
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'add sets
    Private Sub CMTemplateAddSets_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateAddSets.Click
        Dim pageIndex, tempIndex As Integer
        ' When the menu was opened over empty space, hitControl may be Nothing. The late-bound
        ' reads below then throw, the Catch swallows the error, and spaceGrid keeps zero margins.
        Dim hitControl As Object = GetHitControlMenu(pageIndex, tempIndex)

        Dim rowsCount As Integer
        Dim colsCount As Integer
        Dim delta As Integer
        Dim fillTemplate As Integer
        Dim flagReset As Integer
        Dim spaceGrid As Padding

        Dim resetPage As Boolean

        Try
            'get template info
            spaceGrid.Left = hitControl.Left
            spaceGrid.Top = hitControl.Top
            ' The right and bottom margins are measured from the element's far edges. For example,
            ' PageWidth 1000, Left 100 and Width 300 give Right = 600.
            spaceGrid.Right = PageWidth - hitControl.Left - hitControl.Width
            spaceGrid.Bottom = PageHeight - hitControl.Top - hitControl.Height
        Catch ex As Exception
        End Try


        ' The dialog receives the grid variables and the margins. The grid is built only when it
        ' returns False.
        Dim result = GetPageActive().AddSetsDlg(rowsCount, colsCount, delta, fillTemplate, flagReset, spaceGrid, resetPage)

        If result = False Then
            ' When the dialog sets resetPage, existing templates are removed from both sides
            ' before the grid is added.
            If resetPage Then
                pgeRight.DeleteTemplates()
                pgeLeft.DeleteTemplates()
            End If
            ' The grid is added through pgeLeft with the values the dialog returned.
            pgeLeft.AddSets(rowsCount, colsCount, delta, fillTemplate, flagReset, spaceGrid, resetPage)
        End If


        'set undo/redo
        UndoRedo()

        'refresh
        Me.Invalidate()

    End Sub

    'delete techmplates select
    Private Sub CMTemplateDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateDelete.Click
        ' This acts only on the active page's current selection, not on the hit element.
        GetPageActive().DeleteSelectedTemplates()
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

#End Region

#Region "PopupMenu Template Page"

    'cut page
    Private Sub CMTemplatePageCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplatePageCut.Click
        'set current page
        Dim tempPage = GetPageActive()

        'set drop page 
        dropPage = tempPage.GetPageData
        ' Cut stores the page data in dropPage and then clears the page. Copy below stores it the
        ' same way without clearing.
        tempPage.Clear()

        'set undo/redo
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'copy page
    Private Sub CMTemplatePageCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplatePageCopy.Click
        'set current page
        Dim tempPage = GetPageActive()

        'set drop page 
        dropPage = tempPage.GetPageData

        'refresh
        Me.Invalidate()
    End Sub

    'paste page
    Private Sub CMTemplatePagePaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplatePagePaste.Click
        'set page data for paste action
        Dim fromTemplate As PageProperty = dropPage

        'set current page 
        Dim toTemplate = GetPageActive()

        ' The stored page takes the target page's index, so the pasted data is filed under the
        ' page it now belongs to.
        fromTemplate.PageIndex = toTemplate.PageIndex

        'paste page
        toTemplate.SetPageData(fromTemplate)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

#End Region
#Region "PopupMenu Template Template"


    'cut template
    Private Sub CMTemplateTemplateCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateCut.Click
        ' In basic mode every template cut, copy, paste, order and align handler in this section
        ' does nothing.
        If flagBasicMode Then Exit Sub
        Dim pageIndex, tempIndex As Integer
        ' The late-bound result is converted to PageSimpleControl on assignment.
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        'set current page 
        Dim tempPage = GetPageActive()

        'if selected is background or foreground
        If hitControl.Index = 0 Then Exit Sub

        'set drop template
        dropTemplate = CType(hitControl.GetTemplateData, TemplateProperty)

        'delete template
        tempPage.DeleteTemplate(hitControl.Index)
        ' Removing the template by its Index makes it disappear from the page while a copy stays
        ' in dropTemplate for pasting.
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'copy template
    Private Sub CMTemplateTemplateCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateCopy.Click
        ' Copy only fills dropTemplate; the page itself is left unchanged.
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        'set drop template 
        dropTemplate = CType(hitControl.GetTemplateData, TemplateProperty)

        'refresh
        Me.Invalidate()
    End Sub

    'paste template
    Private Sub CMTemplateTemplatePaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplatePaste.Click
        ' A template with zero width or height counts as an empty clipboard, and nothing is
        ' pasted.
        If flagBasicMode Then Exit Sub
        'set paste template
        Dim fromTemplate As TemplateProperty = dropTemplate

        'set template paste
        Dim toTemplate = GetPageActive()

        'if template witdt/height is 0 then exit
        If fromTemplate.Width = 0 OrElse fromTemplate.Height = 0 Then Exit Sub

        'exit if temolates bigget than page size
        If toTemplate.PageType = PageControl.PageSideType.Right Then
            ' On the right page the template must fit within one page width. For example, with
            ' m_pageWidth 800, X 600 and Width 300 give 900, which is refused.
            If fromTemplate.X + fromTemplate.Width > m_pageWidth OrElse
                fromTemplate.Y + fromTemplate.Height > m_pageHeight Then
                MsgBox(TRE("Different Page Size!"), MsgBoxStyle.Critical, "Photo Room designer")
                Exit Sub
            End If

        ElseIf toTemplate.PageType = PageControl.PageSideType.Left Then
            ' On the left page the limit is twice the page width, because the left side's
            ' coordinates span the spread. The same 900 passes against 1600.
            If fromTemplate.X + fromTemplate.Width > m_pageWidth * 2 OrElse
                fromTemplate.Y + fromTemplate.Height > m_pageHeight Then
                MsgBox(TRE("Different Page Size!"), MsgBoxStyle.Critical, "Photo Room designer")
                Exit Sub
            End If
        End If

        'paste template
        fromTemplate.PageIndex = toTemplate.PageIndex
        ' The template is renumbered to the target page before it is added, and the step goes into
        ' the history.
        toTemplate.AddTemplate(fromTemplate)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub


    'bring to front
    Private Sub CMTemplateTemplateOrderBringToFront_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateOrderBringToFront.Click
        ' Pending window messages, such as the closing of the menu, are processed before the
        ' reorder runs.
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' The reorder uses the element's Index. Opening only enables the Order menu when Index >
        ' 0.
        GetPageActive().ZOrder(hitControl.Index, PageControl.pageOrder.BringToFront)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'send tot back
    Private Sub CMTemplateTemplateOrderSendToBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateOrderSendToBack.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Send to back passes the same index with the SendToBack option.
        GetPageActive().ZOrder(hitControl.Index, PageControl.pageOrder.SendToBack)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'bring forward 
    Private Sub CMTemplateTemplateOrderBringForward_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateOrderBringForward.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Bring forward moves the element by one step through the same ZOrder call.
        GetPageActive().ZOrder(hitControl.Index, PageControl.pageOrder.BringForward)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'send backwar
    Private Sub CMTemplateTemplateOrderSendBackward_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateOrderSendBackward.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Send backward moves the element by one step in the other direction.
        GetPageActive().ZOrder(hitControl.Index, PageControl.pageOrder.SendBackward)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub


    'set right align
    Private Sub CMTemplateTemplateFormatAlignRights_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignRights.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Group alignment receives only the alignment kind, not hitControl, so it acts on the
        ' active page's own elements.
        GetPageActive().TemplatesAlign(TemplatesAlignment.Rights)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'set left align
    Private Sub CMTemplateTemplateFormatAlignLefts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignLefts.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' The left edges are aligned the same way, through the active page's TemplatesAlign.
        GetPageActive().TemplatesAlign(TemplatesAlignment.Lefts)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'set top align
    Private Sub CMTemplateTemplateFormatAlignTops_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignTops.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' The top edges are aligned through the same TemplatesAlign call.
        GetPageActive().TemplatesAlign(TemplatesAlignment.Tops)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'set bottom align
    Private Sub CMTemplateTemplateFormatAlignBottoms_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignBottoms.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' The bottom edges are aligned through the same TemplatesAlign call.
        GetPageActive().TemplatesAlign(TemplatesAlignment.Bottoms)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'set right align in page
    Private Sub CMTemplateTemplateFormatAlignInPageRights_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignInPageRights.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Unlike group alignment, in-page alignment places the single hit element, by its Index,
        ' against the page itself.
        GetPageActive().TemplatesPageAlign(hitControl.Index, TemplatesAlignment.Rights)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub
    'set center align in page
    Private Sub CMTemplateTemplateFormatAlignInPageCenters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignInPageCenters.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Centers the hit element horizontally on the page.
        GetPageActive().TemplatesPageAlign(hitControl.Index, TemplatesAlignment.Centers)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'set left align in page
    Private Sub CMTemplateTemplateFormatAlignInPageLefts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignInPageLefts.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Moves the hit element to the page's left side.
        GetPageActive().TemplatesPageAlign(hitControl.Index, TemplatesAlignment.Lefts)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'set top align in page
    Private Sub CMTemplateTemplateFormatAlignInPageTops_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignInPageTops.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Moves the hit element to the page's top.
        GetPageActive().TemplatesPageAlign(hitControl.Index, TemplatesAlignment.Tops)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'set middle align in page
    Private Sub CMTemplateTemplateFormatAlignInPageMiddles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignInPageMiddles.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Centers the hit element vertically on the page.
        GetPageActive().TemplatesPageAlign(hitControl.Index, TemplatesAlignment.Middles)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub

    'set bottom align in page
    Private Sub CMTemplateTemplateFormatAlignInPageBottoms_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTemplateTemplateFormatAlignInPageBottoms.Click
        Application.DoEvents()
        If flagBasicMode Then Exit Sub
        'get current template
        Dim pageIndex, tempIndex As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(pageIndex, tempIndex)

        ' Moves the hit element to the page's bottom and records the step with UndoRedo.
        GetPageActive().TemplatesPageAlign(hitControl.Index, TemplatesAlignment.Bottoms)
        UndoRedo()

        'refresh
        Me.Invalidate()
    End Sub


#End Region


End Class
