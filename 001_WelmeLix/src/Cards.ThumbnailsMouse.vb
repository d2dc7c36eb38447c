' Handles thumbnail-list, timer, keyboard and mouse events for the album editing surface, which
' shows one page control, pgeLeft, whose data is mirrored in the pagesSet collection. Thumbnail
' drags either swap two double-page spreads or move one before another, then renumber pages and
' rebuild the thumbnails, while a timer saves pagesSet to autoSaveFName. Mouse editing runs as a
' gesture: MouseDown hit-tests with GetHitControl and stores tempActive, moveAction and the press
' point in indexMoveX/indexMoveY. MouseMove then drag-selects or resizes, moves, rotates or shifts
' the image, and advances the press point so each step applies only the new movement. Modifier
' keys come from keyMainData, which KeyUp clears, and pgeLeft's edits are copied back into
' pagesSet with GetPageData before pagesSet is read.
Option Compare Text

Imports VelneVo.Manager
Imports ImageClasses
Imports HT = VelneVo.PageManager
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Data.OleDb
Imports System.Math
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports VBTablet


Partial Public Class Cards
    Inherits PictureBox


    ''' <summary>
    ''' Each argument is a spread written as two page numbers joined by "-". When isMove is False,
    ''' the two spreads trade page data half for half; when True, spread 2 is removed and reinserted
    ''' next to spread 1, and every page is renumbered.
    ''' </summary>
    Private Sub m_thumbList_ThumbChangePages(ByVal page1 As String, ByVal page2 As String, ByVal isMove As Boolean) Handles m_thumbList.ThumbChangePages
        If Me.Visible = False OrElse FindForm() IsNot FindForm().MdiParent.ActiveMdiChild Then Exit Sub ' wrong tab or window
        If page1.Length = 0 OrElse page2.Length = 0 Then Exit Sub
        If page1 = page2 Then Exit Sub
        If page1.IndexOf("-") = -1 Then Exit Sub ' must be double page
        If page2.IndexOf("-") = -1 Then Exit Sub ' must be double page

        ' Copy pgeLeft's unsaved edits into pagesSet first, so the swap or move works on current
        ' data; the range check skips this when no valid page is shown.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetForeground()
        End If
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData

        ' changes must be the same for both left & right pages
        Dim p1() As String = page1.Split("-"c)
        ' Index 0 and 1 hold the two page numbers; CInt throws on a part that is not numeric.
        Dim p2() As String = page2.Split("-"c)

        If isMove = False Then
            ' kpgD holds page 1's data while page 2's data overwrites it, completing the swap.
            Dim kpgD As PageProperty = pagesSet.GetPageData(CInt(p1(0)))
            pagesSet.SetPageData(CInt(p1(0)), pagesSet.GetPageData(CInt(p2(0))))
            pagesSet.SetPageData(CInt(p2(0)), kpgD)

            kpgD = pagesSet.GetPageData(CInt(p1(1)))
            pagesSet.SetPageData(CInt(p1(1)), pagesSet.GetPageData(CInt(p2(1))))
            pagesSet.SetPageData(CInt(p2(1)), kpgD)

            ' Reload the shown page, since its data may be one of those just swapped.
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))

            Me.Cursor = Cursors.WaitCursor

            ' One thumbnail is rebuilt per spread, from its first number when AlbumDirection is
            ' English and from its second otherwise.
            MakeThumbPage(IIf(AlbumDirection = ProductDir.English, CInt(p1(0)), CInt(p1(1))))
            MakeThumbPage(IIf(AlbumDirection = ProductDir.English, CInt(p2(0)), CInt(p2(1))))

            m_thumbList.LoadThumbBackgrounds(thumbPath, pagesSet, AlbumDirection)
        Else
            ' Builds the new order by walking the old page numbers. English example with p1 "3-4",
            ' p2 "7-8" and 8 pages: 1, 2, then 7 at i=3, then 8, 3, 4 at i=4, then 5, 6, skipping
            ' 7 and 8, giving 1,2,7,8,3,4,5,6.
            Dim kTempPageSet As New ArrayList
            Dim i As Integer
            For i = 1 To m_pageCount
                If i = CInt(p1(0)) Then
                    kTempPageSet.Add(pagesSet(CInt(p2(0))))
                    If AlbumDirection = ProductDir.Hebrew Then
                        kTempPageSet.Add(pagesSet(CInt(p1(1))))
                        kTempPageSet.Add(pagesSet(CInt(p1(0))))
                    End If
                ElseIf i = CInt(p1(1)) Then
                    kTempPageSet.Add(pagesSet(CInt(p2(1))))
                    If AlbumDirection = ProductDir.English Then
                        kTempPageSet.Add(pagesSet(CInt(p1(0))))
                        kTempPageSet.Add(pagesSet(CInt(p1(1))))
                    End If

                ElseIf i <> CInt(p2(0)) AndAlso i <> CInt(p2(1)) Then
                    kTempPageSet.Add(pagesSet(i))
                End If
            Next
            ' Renumber by new position: both the page and its first template get PageIndex i + 1,
            ' and the template is assigned back into TemplateList so the list holds the changed
            ' value.
            For i = 0 To kTempPageSet.Count - 1
                Dim kPageData As PageProperty = CType(kTempPageSet(i), PageProperty)
                Dim tplMainOne As TemplateProperty = kPageData.TemplateList.Item(0)
                tplMainOne.PageIndex = i + 1
                kPageData.TemplateList.Item(0) = tplMainOne
                kPageData.PageIndex = i + 1
                kTempPageSet(i) = kPageData
            Next
            ' pagesSet is rebuilt with keys 1..n; Clear also removed the "Main" entry, so
            ' albumMain is added back.
            pagesSet.Clear()
            For i = 1 To kTempPageSet.Count
                pagesSet.Add(i, kTempPageSet(i - 1))
            Next
            pagesSet.Add("Main", albumMain)
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))
            UpdateThumb()
        End If

        ' Both branches end here, so the cursor is reset even on the move path, which never set
        ' the wait cursor.
        Me.Cursor = Cursors.Arrow
        ' it must call after pageset.add
        InitEffects()
        UndoRedo()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' An empty autoSaveFName turns auto-save off; any exception from Save is swallowed so a failed
    ''' save does not interrupt editing.
    ''' </summary>
    Private Sub TimerAutoSave_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAutoSave.Tick
        If autoSaveFName.Length = 0 Then Exit Sub
        Try
            pagesSet.Save(autoSaveFName, False)
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Returns pgeLeft after syncing its data into pagesSet, so callers that next read pagesSet see
    ''' the current edits.
    ''' </summary>
    Private Function GetPageActive() As PageControl
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If
        Return pgeLeft
    End Function


    ''' <summary>
    ''' The toolbar gets image and text selections together, with the page size, so it can show
    ''' their bounds.
    ''' </summary>
    Private Sub RefreshTemplateBounds()
        Dim tplSelected As New ArrayList
        tplSelected.AddRange(pgeLeft.GetSelected)
        tplSelected.AddRange(pgeLeft.GetTextSelected)
        ttb.RefreshTemplateProperties(Me.PageWidth, Me.PageHeight, tplSelected)
    End Sub

    ''' <summary>
    ''' Only the text selections are passed, and nothing happens while textTB is hidden.
    ''' </summary>
    Public Sub RefreshTextSettings()
        If textTB.Visible = False Then Exit Sub
        Dim tplSelected As New ArrayList
        tplSelected.AddRange(pgeLeft.GetTextSelected)
        If textTB IsNot Nothing Then
            textTB.SetToolbarSettings(tplSelected)
        End If
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Clearing keyMainData on any key release means MouseMove's Shift and Alt tests see no
    ''' modifiers afterwards.
    ''' </summary>
    Private Sub FlipPages_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        keyMainData = Keys.None
    End Sub

    ''' <summary>
    ''' Starts a gesture: the element under the cursor becomes tempActive, its SetCursor gives the
    ''' action MouseMove carries out (0 on the page itself starts a drag-select from the press
    ''' point), and MouseUp ends it. Ctrl keeps the elements already selected.
    ''' </summary>
    Private Sub FlipPages_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Mouse editing is ignored while the paint toolbar is visible.
        If paintTB IsNot Nothing AndAlso paintTB.Visible Then Exit Sub
        Me.Focus()
        Dim ffUC, ffLR As Integer
        Dim ffRC As Rectangle
        ' Returns the element under the cursor, or Nothing; ffRC receives the rectangle later
        ' passed to SetCursor.
        Dim p As Object = GetHitControl(ffLR, ffUC, ffRC, False, False)
        If flagRuler Then pRuler.MouseDown(e)
        tempActive = p
        ' The right button selects the element under it (not the page's back) and opens CMTemplate.
        If e.Button = MouseButtons.Right Then
            If p IsNot Nothing AndAlso p.Index > 0 AndAlso Not p.IsSelected Then
                pgeLeft.UnselectAll()
                p.Selected(True)
                RefreshTemplateBounds()
                Me.Invalidate()
            End If
            CMTemplate.Show(Me, e.Location)
            Exit Sub
        End If
        If e.Button <> MouseButtons.Left OrElse p Is Nothing Then Exit Sub
        ' Clicking an unselected element without Ctrl drops the old selection; clicking an already
        ' selected one keeps a group together for moving.
        If Not p.IsSelected AndAlso (Control.ModifierKeys And Keys.Control) = 0 Then pgeLeft.UnselectAll()
        ' The value returned is compared with the HT.HTMove values in MouseMove to pick resize,
        ' move, rotate or image offset.
        moveAction = p.SetCursor(Me, ffRC, e.Location, keyMainData)
        If moveAction > 0 Then p.Selected(True)
        ' Reference point for the first delta; MouseMove replaces it after each applied step.
        indexMoveX = e.X
        indexMoveY = e.Y
        RefreshTemplateBounds()
        Me.Invalidate()
    End Sub

    Private Sub FlipPages_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If paintTB IsNot Nothing AndAlso paintTB.Visible Then Exit Sub ' avoid scale
        Dim pgTempRightLeft As Object
        Dim ffUC, ffLR As Integer
        Dim ffRC As Rectangle

        'can be null in these cases
        pgTempRightLeft = GetHitControl(ffLR, ffUC, ffRC, False, False)
        Dim strText As String = ""

        ' Status bar shows the hovered non-text element's file, position, size, angle and low-res
        ' flag, in millimetres with one optional decimal (12.34 shows "12.3", 12 shows "12").
        If pgTempRightLeft IsNot Nothing Then
            If pgTempRightLeft.GetID <> PageElementsType.TextType Then
                If pgTempRightLeft.FileName.Length > 0 Then
                    strText = IO.Path.GetFileName(pgTempRightLeft.FileName) & " (" & Path.GetDirectoryName(pgTempRightLeft.FileName) & ")"
                Else
                    strText = ""
                End If
                SB.Items(1).Text = strText

                SB.Items(2).Text = Format(pgTempRightLeft.Left, "0.#") & ", " & Format(pgTempRightLeft.Top, "0.#") & " mm"
                SB.Items(3).Text = Format(pgTempRightLeft.Width, "0.#") & " x " & Format(pgTempRightLeft.Height, "0.#") & " mm"
                SB.Items(4).Text = Format(pgTempRightLeft.GetRotateAngle, "0.#") & "°"
                SB.Items(5).Text = pgTempRightLeft.GetFlagLowres
            End If
            ' status bar

            If flagRuler = True Then
                Dim mp As Point = Me.PointToClient(Control.MousePosition)
                Dim hs As Single = 0
                Dim sx As Single, sy As Single
                ' sx and sy are page units per pixel; dividing element coordinates by them gives
                ' pixel positions for the ruler.
                sx = CSng(m_pageWidth / (Me.Width / Dpi))
                sy = CSng(m_pageHeight / Me.Height)
                ' Index 0 is the page itself, so the ruler gets an empty rectangle.
                If pgTempRightLeft.Index = 0 Then
                    pRuler.MouseMove(e, Me.Cursor, 0, 0, 0, 0)
                Else
                    pRuler.MouseMove(e, Me.Cursor, pgTempRightLeft.Left / sx + hs, pgTempRightLeft.Top / sy, pgTempRightLeft.Width / sx, pgTempRightLeft.Height / sy)
                End If
            End If

        Else
            SB.Items(1).Text = ""
            SB.Items(2).Text = "0, 0 mm"
            SB.Items(3).Text = "0 x 0 mm"
            SB.Items(4).Text = "0°"
            SB.Items(5).Text = ""
        End If

        ' With no action from MouseDown, a left-button drag selects by rectangle. The rectangle is
        ' normalized so either drag direction works. Example with leftP 0.5, press X 100 and
        ' current X 60: sW is -40, the left edge is 60 * 0.5 = 30 and the width is 20.
        If moveAction = HT.HTMove.HTMove_NONE Then
            If indexMoveX >= 0 AndAlso MouseButtons = MouseButtons.Left Then
                Dim pos As Point = Me.PointToClient(MousePosition)

                Dim hs As Single = 0 'smallest ruler value for coord x 
                Dim leftP As Single, topP As Single
                Dim sW As Single = pos.X - indexMoveX
                Dim sH As Single = pos.Y - indexMoveY
                leftP = CSng(m_pageWidth / (Me.Width / Dpi)) 'prapor returned from registry (factor how many pixels in 1 mm)
                topP = CSng(m_pageHeight / Me.Height)
                hs *= leftP

                ' Both sides must exceed 10 page units, so small jitters do not replace the
                ' selection.
                If Abs(sW * leftP) > 10 AndAlso Abs(sH * topP) > 10 Then
                    pgeLeft.SelectAll(New RectangleF(IIf((sW) < 0, (pos.X * leftP), (indexMoveX * leftP)), IIf((sH) < 0, (pos.Y * topP), (indexMoveY * topP)), Abs(sW * leftP), Abs(sH * topP)))
                    RefreshTemplateBounds()
                End If
                Me.Invalidate()
            End If
        End If

        ' Hovering only updates the status bar; editing needs a held button.
        If e.Button = Windows.Forms.MouseButtons.None Then Exit Sub

        tempActive.Selected(True)
        Dim pos1 As Point = Me.PointToClient(MousePosition)
        Dim xSide, ySide As Single, sW1 As Single, sH1 As Single
        xSide = CSng(m_pageWidth / (Me.Width / Dpi))
        ySide = CSng(m_pageHeight / Me.Height)

        ' Movement since the last applied step, converted from pixels to page units.
        sW1 = (pos1.X - indexMoveX) * xSide
        sH1 = (pos1.Y - indexMoveY) * ySide

        Select Case moveAction
            Case HT.HTMove.HTMove_NONE
                Exit Sub
            Case HT.HTMove.HTMove_LT '1
                ' The edge and corner resize cases run only while keyMainData holds Shift;
                ' otherwise the step is dropped and the reference point is left unchanged.
                If (keyMainData And Keys.Shift) = 0 Then Exit Sub 'PROPORTONALITY
                pgeLeft.SetTemplatesSizeOffset(sW1, sH1, -sW1, -sH1, True)

            Case HT.HTMove.HTMove_T '2
                If (keyMainData And Keys.Shift) = 0 Then Exit Sub 'PROPORTONALITY
                pgeLeft.SetTemplatesSizeOffset(0, sH1, sW1, -sH1, False)

            Case HT.HTMove.HTMove_RT '3
                If (keyMainData And Keys.Shift) = 0 Then Exit Sub 'PROPORTONALITY
                pgeLeft.SetTemplatesSizeOffset(0, 0, sW1, sH1, True)

            Case HT.HTMove.HTMove_L '4
                If (keyMainData And Keys.Shift) = 0 Then Exit Sub 'PROPORTONALITY
                pgeLeft.SetTemplatesSizeOffset(sW1, 0, -sW1, sH1, False)

            Case HT.HTMove.HTMove_C '5
            Case HT.HTMove.HTMove_R '6
                If (keyMainData And Keys.Shift) = 0 Then Exit Sub 'PROPORTONALITY
                pgeLeft.SetTemplatesSizeOffset(0, 0, sW1, 0, False)
            Case HT.HTMove.HTMove_LB '7
                If (keyMainData And Keys.Shift) = 0 Then Exit Sub 'PROPORTONALITY
                pgeLeft.SetTemplatesSizeOffset(0, 0, 0, sH1, False)
            Case HT.HTMove.HTMove_B '8
                If (keyMainData And Keys.Shift) = 0 Then Exit Sub 'PROPORTONALITY
                pgeLeft.SetTemplatesSizeOffset(sW1, 0, -sW1, 0, False)
            Case HT.HTMove.HTMove_RB '9
                ' ImageLocateOffsetTest may adjust the X offset before the image is shifted inside
                ' its frame; the Boolean result is not used.
                sW1 = tempActive.ImageLocateOffsetTest(sW1, sH1)
                If tempActive.ImageLocateOffset(sW1, sH1, xSide, ySide) Then
                End If
            Case HT.HTMove.HTMove_LOCATE '10
                ' Snapping converts the proposed box to pixels and lets StickToGuide adjust it. A
                ' change is kept only if it is under 3 pixels, and only for one axis, X first.
                ' Example: ax 101 snapped to 100 makes sW1 equal to 100 * xSide minus Left.
                If flagRuler AndAlso flagSnapRuler Then
                    Dim hs As Single = 0 'smallest ruler value for coord x
                    Dim ax As Integer = (tempActive.Left + sW1) / xSide + hs
                    Dim ay As Integer = (tempActive.Top + sH1) / ySide
                    Dim dx As Integer = tempActive.Width / xSide
                    Dim dy As Integer = tempActive.Height / ySide
                    Dim oldx As Integer = ax, oldy As Integer = ay, olddx As Integer = dx, olddy As Integer = dy
                    pRuler.StickToGuide(ax, ay, dx, dy)
                    If ax <> oldx AndAlso Abs(ax - oldx) < 3 Then
                        sW1 = (ax - hs) * xSide - tempActive.Left
                    ElseIf ay <> oldy AndAlso Abs(ay - oldy) < 3 Then
                        sH1 = ay * ySide - tempActive.Top
                    End If
                End If
                pgeLeft.SetTemplatesLocateOffset(sW1, sH1, ySide, ySide)
            Case HT.HTMove.HTMove_RC '11
                Try
                    Dim hs As Single = 0 'smallest ruler value for coord x 
                    ' Rotation uses the element's center and its top-center point in pixels, with
                    ' Alt passed as a flag; any exception drops this step.
                    Dim ptCrCL As Point = New Point(tempActive.Left / xSide + (tempActive.Width / xSide) \ 2 + hs, tempActive.Top / ySide + (tempActive.Height / ySide) \ 2) 'center of rotation(this center)
                    Dim ptCrCR As Point = New Point(tempActive.Left / xSide + (tempActive.Width / xSide) \ 2 + hs, tempActive.Top / ySide)

                    pgeLeft.RotateTemplateManual(ptCrCL, ptCrCR, pos1, (keyMainData And Keys.Alt) <> 0)

                Catch ex As Exception
                End Try
        End Select

        ' Advancing the reference makes the next move apply only new movement rather than the
        ' total since the press.
        indexMoveX = pos1.X
        indexMoveY = pos1.Y
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Pending messages are processed first, and projectDir is created if missing, before any
    ''' editor opens.
    ''' </summary>
    Private Sub FlipPages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Application.DoEvents()
        If Directory.Exists(projectDir) = False Then My.Computer.FileSystem.CreateDirectory(projectDir)
        Dim ffLR As Integer, ffUC As Integer, ffRC As Rectangle
        Dim pgTempRightLeft As Object = GetHitControl(ffLR, ffUC, ffRC, False, False)
        ' A double-click on a text element opens the text toolbar with that element, but only when
        ' paintTB exists.
        If pgTempRightLeft IsNot Nothing AndAlso paintTB IsNot Nothing Then
            If pgTempRightLeft.GetID = PageElementsType.TextType Then
                Dim tplSelected As New ArrayList
                tplSelected.Add(CType(pgTempRightLeft, TextsControl).GetTemplateData)
                textTB.Visible = True
                textTB.SetToolbarSettings(tplSelected)
                Me.Invalidate()
                Exit Sub
            End If
        End If

        ' Otherwise the editor is chosen by userDblClickEditor and gets the hit element and its
        ' hit codes; Split ignores them.
        Select Case (userDblClickEditor)
            Case EditorSet.AddText
                pgeRightLeftOpenAddText(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Color
                pgeRightLeftOpenColor(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Crop
                pgeRightLeftOpenCrop(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Effects
                pgeRightLeftOpenEffects(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Photoshop
                pgeRightLeftOpenPhotoshop(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Paint
                pgeRightLeftOpenPaint(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Frame
                pgeRightLeftOpenFrame(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Mask
                pgeRightLeftOpenMask(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Rotate
                pgeRightLeftOpenRotate(ffLR, ffUC, pgTempRightLeft)
            Case EditorSet.Split
                CMTemplateOpenSplit_Click(Nothing, Nothing)
        End Select
        Me.Invalidate()
    End Sub

    Private Sub FlipPages_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If paintTB IsNot Nothing AndAlso paintTB.Visible Then Exit Sub ' avoid scale
        ' Each wheel event zooms the selection by a fixed 0.1 either way, whatever the size of
        ' Delta.
        If e.Delta > 0 Then
            pgeLeft.SetTemplatesZoom(0.1)
            Me.Invalidate()
        Else
            pgeLeft.SetTemplatesZoom(-0.1)
            Me.Invalidate()
        End If

        Dim pgTempRightLeft As Object
        Dim ffUC, ffLR As Integer
        Dim ffRC As Rectangle
        'can be null in these cases
        pgTempRightLeft = GetHitControl(ffLR, ffUC, ffRC, False, False)

        ' The zoom can change the hovered element's low-res state, so only that status bar field
        ' is refreshed.
        If pgTempRightLeft IsNot Nothing Then
            If pgTempRightLeft.GetID <> PageElementsType.TextType Then
                SB.Items(5).Text = pgTempRightLeft.GetFlagLowres
            End If
        End If
    End Sub
End Class
