' Context-menu handlers on the card view that edit the active page's templates. They add items,
' cut, copy and paste whole pages or single templates, and change z-order, alignment, size,
' spacing, proportion, lock mode and rotation, and can cut a template's image. Most handlers
' follow one order: call Application.DoEvents, exit in basic mode, get the target control from
' GetHitControlMenu, apply the change through GetPageActive or that control, call UndoRedo, then
' Invalidate to repaint. Cut, copy and paste share the fields dropPage and dropTemplate, so a
' paste reuses whatever the last cut or copy stored. Option Compare Text makes string comparisons
' in this file case-insensitive.
Option Compare Text

Imports System.Drawing.Drawing2D

Imports WelmeLix.ImageOperations
Imports VBTablet

Partial Public Class Cards
    Inherits System.Windows.Forms.PictureBox

#Region " Menu "

''' <summary>
''' The selection is cleared on pgeLeft, not on the active page, before the new template goes onto
''' the active page.
''' </summary>
Private Sub CMTemplateAddTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateAddTemplate.Click
    pgeLeft.UnselectAll()
    GetPageActive().AddNewTemplate()
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Same sequence as adding a template, but adds a text item to the active page.
''' </summary>
Private Sub CMTemplateAddText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateAddText.Click
    pgeLeft.UnselectAll()
    GetPageActive().AddNewText()
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Builds a grid of cards. The starting margins are taken from the clicked control's bounds, then
''' passed through the sets dialog and on to pgeLeft.AddSets.
''' </summary>
Private Sub CMTemplateAddSets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateAddSets.Click
    Dim r As Integer
    Dim Width As Integer
    Dim Height As Integer
    Dim Cellx As Integer
    Dim Celly As Integer
    Dim Removes As Boolean
    Dim HitWidth As Integer
    Dim HitHeight As Integer
    ' CardProperty is typed Object, so Left, Top, Width and Height below are late-bound. If the
    ' returned object lacks them, the empty Catch leaves the remaining margins at zero.
    Dim CardProperty As Object = GetHitControlMenu(HitWidth, HitHeight)
    Dim Margin As New Padding
    Try
        Margin.Left = CardProperty.Left
        Margin.Top = CardProperty.Top
        ' The right and bottom margins are the gap from the control's far edge to the page edge.
        ' For example, with PageWidth 1000, Left 50 and Width 800, Right = 1000 - 50 - 800 = 150.
        Margin.Right = PageWidth - CardProperty.Left - CardProperty.Width
        Margin.Bottom = PageHeight - CardProperty.Top - CardProperty.Height
    Catch ex As Exception
    End Try
    ' Sets are built only when AddSetsDlg returns False. The same variables go to the dialog and
    ' then to AddSets.
    If GetPageActive.AddSetsDlg(Width, Height, Cellx, Celly, r, Margin, Removes) = False Then                       '選択された枚数分カードを作る
        ' When Removes is set, the existing templates on pgeLeft are deleted before the new sets
        ' are laid out there. Both calls act on pgeLeft whatever page is active.
        If Removes = True Then pgeLeft.DeleteTemplates()
        pgeLeft.AddSets(Width, Height, Cellx, Celly, r, Margin, Removes)
    End If
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Delete, cut and paste call UndoRedo after the change, as the editing handlers below do.
''' </summary>
Private Sub CMTemplateDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateDelete.Click                   '選択されたテンプレートを消去する
    GetPageActive().DeleteSelectedTemplates()
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' dropPage keeps the page data taken just before Clear. A later page paste can therefore restore
''' it onto any page.
''' </summary>
Private Sub CMTemplatePageCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplatePageCut.Click                     'ページをコピーして消去する
    Dim pge As PageControl
    pge = GetPageActive()
    dropPage = pge.GetPageData
    pge.Clear()
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Copy only fills dropPage and changes nothing on the page, so UndoRedo is not called here.
''' </summary>
Private Sub CMTemplatePageCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplatePageCopy.Click                   'ページをコピーする
    Dim pge As PageControl
    pge = GetPageActive()
    dropPage = pge.GetPageData
    Me.Invalidate()
End Sub
''' <summary>
''' Writes the stored page data onto the active page.
''' </summary>
Private Sub CMTemplatePagePaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplatePagePaste.Click                 'ページを貼り付ける
    Dim p As PageProperty
    Dim pge As PageControl
    p = dropPage
    pge = GetPageActive()
    ' The stored data still carries the index of the page it came from. It is retargeted to the
    ' active page so SetPageData places it there.
    p.PageIndex = pge.PageIndex
    pge.SetPageData(p)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Template cut is refused in basic mode. It stores the hit control's template data in dropTemplate
''' before deleting that template by index.
''' </summary>
Private Sub CMTemplateTemplateCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateCut.Click
    Dim pge As PageControl
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    pge = GetPageActive()
    ' A control whose Index is 0 is never cut. The copy handler below has no such check.
    If ctl.Index = 0 Then Exit Sub
    dropTemplate = ctl.GetTemplateData
    pge.DeleteTemplate(ctl.Index)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Copy stores the hit control's template data in dropTemplate and leaves the page unchanged.
''' </summary>
Private Sub CMTemplateTemplateCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateCopy.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    dropTemplate = ctl.GetTemplateData
    Me.Invalidate()
End Sub
''' <summary>
''' Pastes dropTemplate onto the active page after checking that it fits the page side.
''' </summary>
Private Sub CMTemplateTemplatePaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplatePaste.Click
    Dim t As TemplateProperty
    Dim pge As PageControl
    If (flagBasicMode = True) Then Exit Sub
    t = dropTemplate
    pge = GetPageActive()
    ' A stored template with zero width or height is not pasted.
    If t.Width = 0 OrElse t.Height = 0 Then Exit Sub
    ' The fit limit depends on the page side. A Right page allows up to m_pageWidth, and a Left
    ' page allows up to twice that width. With m_pageWidth 500, a template at X 400 with Width 300
    ' ends at 700. It is rejected on a Right page but accepted on a Left page, whose limit is
    ' 1000. Other page types skip both checks.
    If pge.PageType = PageControl.PageSideType.Right Then
        If CSng(t.X + t.Width) > m_pageWidth OrElse CSng(t.Y + t.Height) > m_pageHeight Then
            MsgBox(TRE("Different Page Size!"), vbCritical, "Photo Room designer")
            Exit Sub
        End If
    ElseIf pge.PageType = PageControl.PageSideType.Left Then
        If CSng(t.X + t.Width) > (m_pageWidth * 2) OrElse CSng(t.Y + t.Height) > m_pageHeight Then
            MsgBox(TRE("Different Page Size!"), vbCritical, "Photo Room designer")
            Exit Sub
        End If
    End If
    ' The template is retargeted to the active page's index before AddTemplate, as the page paste
    ' does.
    t.PageIndex = pge.PageIndex
    Call pge.AddTemplate(t)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' The four z-order handlers pass the hit control's Index, so only that template moves in the
''' stacking order. DoEvents first processes any pending window messages before the change is
''' applied.
''' </summary>
Private Sub CMTemplateTemplateOrderBringToFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateOrderBringToFront.Click    '前面に移動
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    ' The pageOrder value picks the move: to front, to back, one step forward or one step
    ' backward.
    GetPageActive.ZOrder(ctl.Index, PageControl.pageOrder.BringToFront)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateOrderSendToBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateOrderSendToBack.Click      '後ろに移動
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.ZOrder(ctl.Index, PageControl.pageOrder.SendToBack)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateOrderBringForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateOrderBringForward.Click  '一つ手前に移動
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.ZOrder(ctl.Index, PageControl.pageOrder.BringForward)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateOrderSendBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateOrderSendBackward.Click '一つ後ろに移動
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.ZOrder(ctl.Index, PageControl.pageOrder.SendBackward)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' This handler and the three after it align templates on the active page without passing the hit
''' control's index. The in-page and centerfold variants further down do pass it.
''' </summary>
Private Sub CMTemplateTemplateFormatAlignRights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignRights.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesAlign(TemplatesAlignment.Rights)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignLefts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignLefts.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesAlign(TemplatesAlignment.Lefts)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignTops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignTops.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesAlign(TemplatesAlignment.Tops)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignBottoms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignBottoms.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesAlign(TemplatesAlignment.Bottoms)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' In-page alignment passes ctl.Index together with the alignment kind. Rights, Centers, Lefts,
''' Tops, Middles, Bottoms and Midst each have their own handler below.
''' </summary>
Private Sub CMTemplateTemplateFormatAlignInPageRights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInPageRights.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesPageAlign(ctl.Index, TemplatesAlignment.Rights)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInPageCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInPageCenters.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesPageAlign(ctl.Index, TemplatesAlignment.Centers)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInPageLefts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInPageLefts.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesPageAlign(ctl.Index, TemplatesAlignment.Lefts)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInPageTops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInPageTops.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesPageAlign(ctl.Index, TemplatesAlignment.Tops)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInPageMiddles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInPageMiddles.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesPageAlign(ctl.Index, TemplatesAlignment.Middles)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInPageBottoms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInPageBottoms.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesPageAlign(ctl.Index, TemplatesAlignment.Bottoms)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInPageMidst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInPageMidst.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesPageAlign(ctl.Index, TemplatesAlignment.Midst)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Centerfold alignment uses the same pattern as in-page alignment but calls
''' TemplatesCenterfoldAlign, again with the hit control's index.
''' </summary>
Private Sub CMTemplateTemplateFormatAlignInCenterfoldRights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldRights.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesCenterfoldAlign(ctl.Index, TemplatesAlignment.Rights)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInCenterfoldCenters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldCenters.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesCenterfoldAlign(ctl.Index, TemplatesAlignment.Centers)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInCenterfoldLefts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldLefts.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesCenterfoldAlign(ctl.Index, TemplatesAlignment.Lefts)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInCenterfoldTops_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldTops.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesCenterfoldAlign(ctl.Index, TemplatesAlignment.Tops)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInCenterfoldMiddles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldMiddles.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesCenterfoldAlign(ctl.Index, TemplatesAlignment.Middles)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInCenterfoldBottoms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldBottoms.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesCenterfoldAlign(ctl.Index, TemplatesAlignment.Bottoms)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatAlignInCenterfoldMidst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatAlignInCenterfoldMidst.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesCenterfoldAlign(ctl.Index, TemplatesAlignment.Midst)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Make-same-size passes the hit control's index with the dimension to match. The Width, Height,
''' Both and Fill options each have a handler.
''' </summary>
Private Sub CMTemplateTemplateFormatMakeSameSizeWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatMakeSameSizeWidth.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesMakeSameSize(ctl.Index, TemplatesMakeSameSize.Width)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatMakeSameSizeHeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatMakeSameSizeHeight.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesMakeSameSize(ctl.Index, TemplatesMakeSameSize.Height)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatMakeSameSizeBoth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatMakeSameSizeBoth.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesMakeSameSize(ctl.Index, TemplatesMakeSameSize.Both)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatMakeSameSizeFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatMakeSameSizeFill.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesMakeSameSize(ctl.Index, TemplatesMakeSameSize.Fill)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Horizontal and vertical spacing act on the page as a whole and take no control index. Equal,
''' Increase, Decrease and Remove each map to one TemplatesSpacing value.
''' </summary>
Private Sub CMTemplateTemplateFormatHorizontalSpacingMakeEqual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatHorizontalSpacingMakeEqual.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesHorizontalSpacing(TemplatesSpacing.Equal)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatHorizontalSpacingIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatHorizontalSpacingIncrease.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesHorizontalSpacing(TemplatesSpacing.Increase)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatHorizontalSpacingDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatHorizontalSpacingDecrease.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesHorizontalSpacing(TemplatesSpacing.Decrease)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatHorizontalSpacingRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatHorizontalSpacingRemove.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesHorizontalSpacing(TemplatesSpacing.Remove)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatVerticalSpacingMakeEqual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatVerticalSpacingMakeEqual.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesVerticalSpacing(TemplatesSpacing.Equal)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatVerticalSpacingIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatVerticalSpacingIncrease.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesVerticalSpacing(TemplatesSpacing.Increase)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatVerticalSpacingDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatVerticalSpacingDecrease.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesVerticalSpacing(TemplatesSpacing.Decrease)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateFormatVerticalSpacingRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateFormatVerticalSpacingRemove.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplatesVerticalSpacing(TemplatesSpacing.Remove)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Toggles the side proportion lock. The item's Checked state is read as it stands when Click
''' fires. If it is checked, the lock type is reset to None, otherwise it is set to Side.
''' </summary>
Private Sub CMTemplateTemplateProportionLockSide_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateProportionLockSide.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    If CMTemplateTemplateProportionLockSide.Checked Then
        GetPageActive.SetLockProportionType(TemplatesLockProportion.None)
    Else
        GetPageActive.SetLockProportionType(TemplatesLockProportion.Side)
    End If
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Same toggle for the center proportion lock. Both lock items call the one SetLockProportionType,
''' so setting one replaces the other.
''' </summary>
Private Sub CMTemplateTemplateProportionLockCenter_Click(sender As Object, e As EventArgs) Handles CMTemplateTemplateProportionLockCenter.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    If CMTemplateTemplateProportionLockCenter.Checked Then
        GetPageActive.SetLockProportionType(TemplatesLockProportion.None)
    Else
        GetPageActive.SetLockProportionType(TemplatesLockProportion.Center)
    End If
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' The fixed ratio handlers pass width first and height second. Here the ratio is 2 to 3, and the
''' swapped 3x2 handler passes 3 then 2.
''' </summary>
Private Sub CMTemplateTemplateProportion2x3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateProportion2x3.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplateProportion(2.0F, 3.0F)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateProportion3x2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateProportion3x2.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplateProportion(3.0F, 2.0F)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateProportion3x4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateProportion3x4.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplateProportion(3.0F, 4.0F)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateProportion4x3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateProportion4x3.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.TemplateProportion(4.0F, 3.0F)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Custom ratio typed into the menu text box. It acts only on Enter and expects the form
''' width/height.
''' </summary>
Private Sub CMTemplateTemplateProportionCustom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CMTemplateTemplateProportionCustom.KeyDown
    If e.KeyCode = Keys.Enter Then
    Else
        Exit Sub
    End If
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    If CMTemplateTemplateProportionCustom.TextLength = 0 Then Exit Sub
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    ctl = GetHitControlMenu(Width, Height)
    Dim s As String
    s = CMTemplateTemplateProportionCustom.Text
    ' Text without a slash is ignored.
    If s.IndexOf("/") = -1 Then Exit Sub
    Dim w, h As Single
    ' Val reads the leading number of each part and stops at the first non-numeric character. For
    ' example, "16/9" gives w 16 and h 9, and "4x/3" gives w 4. Anything after a second slash is
    ' ignored.
    w = Val(s.Split("/"c)(0))
    h = Val(s.Split("/"c)(1))
    ' For a Single, Nothing is 0. Any part that parses to zero, such as an empty part in "/9" or
    ' non-numeric text, stops the change.
    If w = Nothing OrElse h = Nothing Then Exit Sub
    GetPageActive.TemplateProportion(w, h)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' The lock handlers call SetLockType and repaint, but unlike the other editing handlers they do
''' not call UndoRedo.
''' </summary>
Private Sub CMTemplateTemplateLockAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateLockAll.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    ' One TemplatesLock value is applied per handler: All, None, Right, Width, Top, Bottom or
    ' Height.
    GetPageActive.SetLockType(TemplatesLock.All)
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateLockNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateLockNone.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.SetLockType(TemplatesLock.None)
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateLockRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateLockRight.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.SetLockType(TemplatesLock.Right)
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateLockWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateLockWidth.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.SetLockType(TemplatesLock.Width)
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateLockTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateLockTop.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.SetLockType(TemplatesLock.Top)
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateLockBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateLockBottom.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.SetLockType(TemplatesLock.Bottom)
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateLockHeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateLockHeight.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    GetPageActive.SetLockType(TemplatesLock.Height)
    Me.Invalidate()
End Sub
''' <summary>
''' The rotations act on the hit control itself rather than on the page. They pass 90, -90 or 180
''' degrees.
''' </summary>
Private Sub CMTemplateTemplateRotateCW90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateRotateCW90.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    ctl.RotateTemplate(90)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateRotateCCW90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateRotateCCW90.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    ctl.RotateTemplate(-90)
    Call UndoRedo()
    Me.Invalidate()
End Sub
Private Sub CMTemplateTemplateRotate180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateTemplateRotate180.Click
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    ctl = GetHitControlMenu(Width, Height)
    ctl.RotateTemplate(180)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Arbitrary rotation typed into the menu text box. It acts only on Enter and when the box is not
''' empty.
''' </summary>
Private Sub CMTemplateTemplateRotateArbitrary_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CMTemplateTemplateRotateArbitrary.KeyDown
    If e.KeyCode = Keys.Enter Then
    Else
        Exit Sub
    End If
    Application.DoEvents()
    If (flagBasicMode = True) Then Exit Sub
    If CMTemplateTemplateRotateArbitrary.TextLength = 0 Then Exit Sub
    Dim Width As Integer
    Dim Height As Integer
    Dim ctl As PageSimpleControl

    ctl = GetHitControlMenu(Width, Height)
    Dim Angle As Single
    ' Val takes the leading number, so "45deg" rotates by 45. Non-numeric text yields 0, which is
    ' still passed to RotateTemplate and followed by UndoRedo.
    Angle = Val(CMTemplateTemplateRotateArbitrary.Text)

    ctl.RotateTemplate(Angle)
    Call UndoRedo()
    Me.Invalidate()
End Sub
''' <summary>
''' Image cut has no basic-mode check. ctl is late-bound, so GetID, FileName and SetImage are
''' resolved at run time.
''' </summary>
Private Sub CMTemplateImageCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMTemplateImageCut.Click
    Dim ctl As Object
    Dim Width As Integer
    Dim Height As Integer
    Application.DoEvents()
    ctl = GetHitControlMenu(Width, Height)
    ' Only template or foreground elements are affected. The file name string goes to the
    ' clipboard, and then SetImage is called with an empty string. UndoRedo and Invalidate still
    ' run when the type does not match.
    If ctl.GetID = PageElementsType.TemplateType OrElse ctl.GetID = PageElementsType.ForegroundType Then
        Clipboard.SetDataObject(ctl.FileName)
        ctl.SetImage("")
    End If
    Call UndoRedo()
    Me.Invalidate()
End Sub
#End Region

End Class
