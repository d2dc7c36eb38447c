' Handles the context-menu commands for the page element under the menu, passes text-toolbar
' changes to both visible pages, and throttles refreshes of the template lists with a timer. Each
' menu handler asks GetHitControlMenu for the element that was hit. Handlers that work on images
' return early for text elements, then hand the element to a pgeRightLeft* helper and repaint with
' Invalidate. Refresh requests store the requested vertical and horizontal counts in
' _vertSelectImage and _horizSelectImage and restart _refreshTimer, so InitRefreshTimer must have
' run before any request arrives. Option Compare Text makes "=" on strings case-insensitive, so a
' LastTransparent value of "true" also matches "True".
Option Compare Text

Imports System.ComponentModel
Imports WelmeLix.CommonUtil

Partial Public Class FlipPages
    Inherits PictureBox

    Private Sub CMTemplateOpenFrame_Click(sender As Object, e As EventArgs) Handles CMTemplateOpenFrame.Click
        ' Pending window messages are processed first, so the context menu can close and the
        ' surface can repaint before the action starts.
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        ' hitControl is typed Object, so GetID, FileName and PageIndex are resolved at run time;
        ' the values left in hitPage and lpHit are passed on to the helper.
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        ' Text elements have no image to frame, mask, recolor or edit, so this command does
        ' nothing for them.
        If hitControl.GetID() = PageElementsType.TextType Then Return
        pgeRightLeftOpenFrame(hitPage, lpHit, hitControl)
        Invalidate()
    End Sub

    Private Sub CMTemplateOpenMask_Click(sender As Object, e As EventArgs) Handles CMTemplateOpenMask.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        pgeRightLeftOpenMask(hitPage, lpHit, hitControl)
        Invalidate()
    End Sub

    Private Sub CMTemplateOpenColor_Click(sender As Object, e As EventArgs) Handles CMTemplateOpenColor.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        pgeRightLeftOpenColor(hitPage, lpHit, hitControl)
        Invalidate()
    End Sub

    Private Sub CMTemplateOpenEffects_Click(sender As Object, e As EventArgs) Handles CMTemplateOpenEffects.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        pgeRightLeftOpenEffects(hitPage, lpHit, hitControl)
        Invalidate()
    End Sub

    Private Sub CMTemplateOpenPhotoshop_Click(sender As Object, e As EventArgs) Handles CMTemplateOpenPhotoshop.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        pgeRightLeftOpenPhotoshop(hitPage, lpHit, hitControl)
        Invalidate()
    End Sub

    Private Sub CMTemplateOpenPaint_Click(sender As Object, e As EventArgs) Handles CMTemplateOpenPaint.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        pgeRightLeftOpenPaint(hitPage, lpHit, hitControl)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Shows the hit image's file in Explorer, or its folder if the file is gone.
    ''' </summary>
    Private Sub CMTemplateOpenContainingFolder_Click(sender As Object, e As EventArgs) Handles CMTemplateOpenContainingFolder.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        Dim filName As String = hitControl.FileName
        ' Files inside the application's own save directory are skipped silently, with no message.
        If IndexOf(filName, GetSaveAppDir()) >= 0 Then Exit Sub
        ' Removes the last "LOWRES\" segment so the full-resolution file is shown, e.g.
        ' "C:\Pics\LOWRES\a.jpg" becomes "C:\Pics\a.jpg".
        If filName.Contains("LOWRES\") Then filName = filName.Remove(LastIndexOf(filName, "LOWRES\"), "LOWRES\".Length)
        If System.IO.File.Exists(filName) Then
            ' Explorer's "/select," switch opens the folder with the file highlighted.
            Process.Start("Explorer", "/select," & filName.Replace("\", IO.Path.DirectorySeparatorChar))
        Else
            MsgBox(TRE("The program can't find the file:") & " " & filName, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Photo Room designer")
            ' Falls back to the folder, keeping the trailing backslash: "C:\Pics\a.jpg" becomes
            ' "C:\Pics\". A name without a backslash gives LastIndexOf = -1 and an empty string.
            filName = filName.Substring(0, filName.LastIndexOf("\") + 1)
            Process.Start("Explorer", filName.Replace("\", IO.Path.DirectorySeparatorChar))
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as CMTemplateOpenContainingFolder_Click, reached from the Tools submenu.
    ''' </summary>
    Private Sub CMTemplateToolsOpenContainingFolder_Click(sender As Object, e As EventArgs) Handles CMTemplateToolsOpenContainingFolder.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        Dim filName As String = hitControl.FileName
        If IndexOf(filName, GetSaveAppDir()) >= 0 Then Exit Sub
        If filName.Contains("LOWRES\") Then filName = filName.Remove(LastIndexOf(filName, "LOWRES\"), "LOWRES\".Length)
        If System.IO.File.Exists(filName) Then
            Process.Start("Explorer", "/select," & filName.Replace("\", IO.Path.DirectorySeparatorChar))
        Else
            MsgBox(TRE("The program can't find the file:") & " " & filName, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Photo Room designer")
            filName = filName.Substring(0, filName.LastIndexOf("\") + 1)
            Process.Start("Explorer", filName.Replace("\", IO.Path.DirectorySeparatorChar))
        End If
    End Sub

    ''' <summary>
    ''' Has no text-element check, so the page is saved even when a text element was hit. The page
    ''' comes from the element's PageIndex, not from hitPage.
    ''' </summary>
    Private Sub CMTemplateToolsSaveInMyTemplates_Click(sender As Object, e As EventArgs) Handles CMTemplateToolsSaveInMyTemplates.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        pgeRightLeftSaveMyTemplates(hitControl.PageIndex)
    End Sub

    Private Sub CMTemplateToolsSaveInMyBackgrounds_Click(sender As Object, e As EventArgs) Handles CMTemplateToolsSaveInMyBackgrounds.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        pgeRightLeftSaveMyBackgrounds(hitControl.PageIndex)
    End Sub

    ''' <summary>
    ''' Like the templates command, this saves the page whatever kind of element was hit.
    ''' </summary>
    Private Sub CMTemplateToolsSaveInMyLayouts_Click(sender As Object, e As EventArgs) Handles CMTemplateToolsSaveInMyLayouts.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        pgeRightLeftSaveMyLayouts(hitControl.PageIndex)
    End Sub

    Private Sub CMTemplateToolsSaveInMyForegrounds_Click(sender As Object, e As EventArgs) Handles CMTemplateToolsSaveInMyForegrounds.Click
        Application.DoEvents()
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As Object = GetHitControlMenu(hitPage, lpHit)
        If hitControl.GetID() = PageElementsType.TextType Then Return
        pgeRightLeftSaveMyForegrounds(hitControl.PageIndex)
    End Sub

    Private Sub CMTemplateToolsProperties_Click(sender As Object, e As EventArgs) Handles CMTemplateToolsProperties.Click
        Application.DoEvents()
        ' The properties dialog is given the current page size in the control's units.
        templTB.ShowTemplateProperties(PageWidth, PageHeight)
    End Sub

    Private Sub CMTemplateClearPage_Click(sender As Object, e As EventArgs) Handles CMTemplateClearPage.Click
        Dim hitPage As Integer, lpHit As Integer
        Dim hitControl As PageSimpleControl = GetHitControlMenu(hitPage, lpHit)
        ' A double page spans both visible sides, so both page controls are cleared directly.
        If pagesSet.IsDoublePage(hitPage, PageWidth) Then
            pgeLeft.Clear()
            pgeRight.Clear()
        Else
            ' A single page is cleared in the stored page set, and both visible sides are then
            ' reloaded from it. An index outside 1..m_pageCount, such as 0 for a missing side,
            ' binds Nothing.
            pagesSet.ClearPage(hitPage)
            If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then
                pgeRight.SetPageData(pagesSet(CurentRightPage))
            Else
                pgeRight.SetPageData(Nothing)
            End If
            If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
                pgeLeft.SetPageData(pagesSet(CurentLeftPage))
            Else
                pgeLeft.SetPageData(Nothing)
            End If
        End If
        ' Runs after the content has changed and before the repaint.
        UndoRedo()
        Invalidate()
    End Sub

    Private Sub textTB_ChangedSetting(_TextDataSet As TextProperty) Handles textTB.ChangedSetting
        ' The same text settings go to both sides, so whichever side holds the selected text gets
        ' them.
        pgeRight.SetTextSettings(_TextDataSet)
        pgeLeft.SetTextSettings(_TextDataSet)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Only the Basic album option refreshes templates here, and only after the transparent-page
    ''' guards pass.
    ''' </summary>
    Private Sub RefreshTemplates(vertSelectImage As Integer, horizSelectImage As Integer)
        If MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic Then
            ' With a transparent first page, current pages 1 and 3 get no refresh;
            ' FirstTransparent is converted to Boolean at run time.
            If (m_curentPage = 1 OrElse m_curentPage = 3) AndAlso albumMain.FirstTransparent Then Exit Sub
            ' With a transparent last page and PageCount = 20, current pages 21 and 19 are
            ' skipped.
            If ((m_curentPage - 1 = PageCount OrElse m_curentPage + 1 = PageCount) AndAlso albumMain.LastTransparent) Then Exit Sub
            m_imgList.Cursor = Cursors.WaitCursor
            _vertSelectImage = vertSelectImage
            _horizSelectImage = horizSelectImage
            RestartRefreshTimer()
        End If
    End Sub

    Private Sub DesignerRefresh()
        ' Right and left sides get their own background and frame colors; frame size and shadow
        ' type are shared by both.
        DesignerRefresh(SlipInDesigner.GetBackgroundColor(PageControl.PageSideType.Right),
                        SlipInDesigner.GetFrameColor(PageControl.PageSideType.Right),
                        SlipInDesigner.GetBackgroundColor(PageControl.PageSideType.Left),
                        SlipInDesigner.GetFrameColor(PageControl.PageSideType.Left),
                        SlipInDesigner.GetFrameSize(),
                        SlipInDesigner.GetShadowType())
    End Sub

    Private Sub DesignerRefresh(rightBackgroundColor As Color,
                                rightFrameColor As Color,
                                leftBackgroundColor As Color,
                                leftFrameColor As Color,
                                frameSize As Single,
                                shadowType As TemplatesShadow)
        ' FirstTransparent is a string, and converting a blank string to Boolean throws
        ' InvalidCastException. AndAlso only converts it after it is known to be non-blank.
        Dim bTransparentS As Boolean = (Not String.IsNullOrWhiteSpace(MainDataManager.AlbumMainProperty.FirstTransparent)) AndAlso MainDataManager.AlbumMainProperty.FirstTransparent
        Dim bTransparentL As Boolean = (Not String.IsNullOrWhiteSpace(MainDataManager.AlbumMainProperty.LastTransparent)) AndAlso MainDataManager.AlbumMainProperty.LastTransparent

        ' Page 2 (transparent first) and page PageCount - 1 (transparent last) keep their current
        ' look and get no designer background, frame or shadow.
        If Not (bTransparentS AndAlso pgeRight.PageIndex = 2) AndAlso
           Not (bTransparentL AndAlso pgeRight.PageIndex = PageCount - 1) Then
            pgeRight.SetBackgroundDesigner(rightBackgroundColor)
            pgeRight.SetFrameDesigner(rightFrameColor, frameSize)
            pgeRight.SetShadowDesigner(shadowType)
        End If
        If Not (bTransparentS AndAlso pgeLeft.PageIndex = 2) AndAlso
           Not (bTransparentL AndAlso pgeLeft.PageIndex = PageCount - 1) Then
            pgeLeft.SetBackgroundDesigner(leftBackgroundColor)
            pgeLeft.SetFrameDesigner(leftFrameColor, frameSize)
            pgeLeft.SetShadowDesigner(shadowType)
        End If
    End Sub

    Private Sub btnRightAddPage_Click(sender As Object, e As EventArgs) Handles btnRightAddPage.Click
        ' The add happens after moving to the next spread. A transparent last page gets a
        ' centerfold instead of a single right page.
        NextPage()
        If albumMain.LastTransparent = "True" Then
            AddCenterfoldPage()
        Else
            AddRightPage()
        End If
    End Sub

    Private Sub btnLeftAddPage_Click(sender As Object, e As EventArgs) Handles btnLeftAddPage.Click
        ' Same order as the right-side button, but adds a left page when the last page is not
        ' transparent.
        NextPage()
        If albumMain.LastTransparent = "True" Then
            AddCenterfoldPage()
        Else
            AddLeftPage()
        End If
    End Sub

    Public Sub InitSelectTemplates()
        ' Returns quietly while either template list is still Nothing.
        If m_templatesList Is Nothing OrElse m_templatesListDbl Is Nothing Then Return
        ' Uses the same transparent first and last page rules as RefreshTemplates. Those pages
        ' refresh both lists with 0, 0 and every other page with -1, -1.
        If ((m_curentPage = 1 OrElse m_curentPage = 3) AndAlso albumMain.FirstTransparent) OrElse
           (((m_curentPage - 1 = PageCount) OrElse (m_curentPage + 1 = PageCount)) AndAlso albumMain.LastTransparent) Then
            m_templatesList.RefreshTemplates(0, 0)
            m_templatesListDbl.RefreshTemplates(0, 0)
        Else
            m_templatesList.RefreshTemplates(-1, -1)
            m_templatesListDbl.RefreshTemplates(-1, -1)
        End If
    End Sub

    ''' <summary>
    ''' Same as RefreshTemplates without the album-option and transparent-page guards, so every
    ''' request from m_imgList schedules a refresh.
    ''' </summary>
    Private Sub m_imgList_RefreshTemplates(vertSelectImage As Integer, horizSelectImage As Integer) Handles m_imgList.RefreshTemplates
        m_imgList.Cursor = Cursors.WaitCursor
        _vertSelectImage = vertSelectImage
        _horizSelectImage = horizSelectImage
        RestartRefreshTimer()
    End Sub

    Private Sub InitRefreshTimer()
        ' This is a Windows Forms timer, because it raises Tick, so RefreshTemplatesView runs on
        ' the UI thread. The 1 s value is only the initial one, because RestartRefreshTimer sets
        ' its own interval.
        _refreshTimer = New Timer With {
            .Interval = TimeSpan.FromSeconds(1.0R).TotalMilliseconds
        }
        AddHandler _refreshTimer.Tick, AddressOf RefreshTemplatesView
    End Sub

    Private Sub RestartRefreshTimer()
        ' Stop followed by Start restarts the countdown. Several requests within the interval then
        ' merge into one tick that uses the last stored counts.
        _refreshTimer.Stop()
        ' Waits 2000 ms while a refresh is marked as running, otherwise 500 ms.
        _refreshTimer.Interval = If(_isRefreshing,
                                    TimeSpan.FromSeconds(2.0R).TotalMilliseconds,
                                    TimeSpan.FromSeconds(0.5R).TotalMilliseconds)
        _refreshTimer.Start()
    End Sub

    ''' <summary>
    ''' Refreshes all eight template and foreground lists in two passes. On the first pass the
    ''' interval differs from DOUBLE_REFRESH_TIMER_INTERVAL_SEC, so is1_5 is False, every list
    ''' refreshes, and the timer is re-armed with that interval. On the follow-up pass is1_5 is
    ''' True, so only lists whose IsUpdatedVertAndHorizCount reports False refresh again, and the
    ''' timer is then left stopped.
    ''' </summary>
    Private Sub RefreshTemplatesAllTemplates()
        ' RestartRefreshTimer reads this flag while it is set and picks its longer 2 s delay.
        _isRefreshing = True
        Dim is1_5 As Boolean = _refreshTimer.Interval = TimeSpan.FromSeconds(DOUBLE_REFRESH_TIMER_INTERVAL_SEC).TotalMilliseconds
        If Not is1_5 OrElse Not m_templatesList.IsUpdatedVertAndHorizCount(_vertSelectImage, _horizSelectImage) Then
            m_templatesList.RefreshTemplates(_vertSelectImage, _horizSelectImage)
        End If
        If Not is1_5 OrElse Not m_templatesListDbl.IsUpdatedVertAndHorizCount(_vertSelectImage, _horizSelectImage) Then
            m_templatesListDbl.RefreshTemplates(_vertSelectImage, _horizSelectImage)
        End If

        If Not is1_5 OrElse Not m_myTemplatesList.IsUpdatedVertAndHorizCount(_vertSelectImage, _horizSelectImage) Then
            m_myTemplatesList.RefreshTemplates(_vertSelectImage, _horizSelectImage)
        End If
        If Not is1_5 OrElse Not m_myTemplatesListDbl.IsUpdatedVertAndHorizCount(_vertSelectImage, _horizSelectImage) Then
            m_myTemplatesListDbl.RefreshTemplates(_vertSelectImage, _horizSelectImage)
        End If

        If Not is1_5 OrElse Not m_foregroundsList.IsUpdatedVertAndHorizCount(_vertSelectImage, _horizSelectImage) Then
            m_foregroundsList.RefreshTemplates(_vertSelectImage, _horizSelectImage)
        End If
        If Not is1_5 OrElse Not m_foregroundsListDbl.IsUpdatedVertAndHorizCount(_vertSelectImage, _horizSelectImage) Then
            m_foregroundsListDbl.RefreshTemplates(_vertSelectImage, _horizSelectImage)
        End If

        If Not is1_5 OrElse Not m_myForegroundsList.IsUpdatedVertAndHorizCount(_vertSelectImage, _horizSelectImage) Then
            m_myForegroundsList.RefreshTemplates(_vertSelectImage, _horizSelectImage)
        End If
        If Not is1_5 OrElse Not m_myForegroundsListDbl.IsUpdatedVertAndHorizCount(_vertSelectImage, _horizSelectImage) Then
            m_myForegroundsListDbl.RefreshTemplates(_vertSelectImage, _horizSelectImage)
        End If
        ' Stopping here stops the Tick from repeating. Only the first pass starts the timer again.
        _refreshTimer.Stop()
        m_imgList.Cursor = Cursors.Default
        If Not is1_5 Then
            _refreshTimer.Interval = TimeSpan.FromSeconds(DOUBLE_REFRESH_TIMER_INTERVAL_SEC).TotalMilliseconds
            _refreshTimer.Start()
        End If
        _isRefreshing = False
    End Sub

    Private Sub m_imgList_RefreshPage() Handles m_imgList.RefreshPage
        ' Reloads the current right page; the second argument is False.
        SetPage(CurentRightPage, False)
    End Sub

    Private Sub ReloadSelection()
        If m_imgList Is Nothing Then Exit Sub
        Dim iVertSelectImage As Integer, iHorizSelectImage As Integer
        ' A double template or foreground on the left covers the whole spread, so its selection is
        ' used whatever the mouse position.
        If pgeLeft.IsDoubleTemplates() OrElse pgeLeft.IsDoubleForeground() Then
            Dim template As ArrayList = pgeLeft.GetSelectedProportion(iVertSelectImage, iHorizSelectImage)
            ' The counts left by GetSelectedProportion only schedule a list refresh. The returned
            ' templates are selected at once, before the timer-driven refresh runs.
            m_imgList_RefreshTemplates(iVertSelectImage, iHorizSelectImage)
            m_imgList.SelectImages(template)
        Else
            ' Otherwise the side under the mouse is used. With Width = 800, a client X of 500
            ' picks the right page and 300 picks the left.
            If PointToClient(MousePosition).X > (Width / 2) Then
                Dim template As ArrayList = pgeRight.GetSelectedProportion(iVertSelectImage, iHorizSelectImage)
                m_imgList_RefreshTemplates(iVertSelectImage, iHorizSelectImage)
                m_imgList.SelectImages(template)
            Else
                Dim template As ArrayList = pgeLeft.GetSelectedProportion(iVertSelectImage, iHorizSelectImage)
                m_imgList_RefreshTemplates(iVertSelectImage, iHorizSelectImage)
                m_imgList.SelectImages(template)
            End If
        End If
    End Sub

End Class
