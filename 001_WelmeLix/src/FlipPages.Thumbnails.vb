' Builds thumbnail images of page spreads and handles the thumbnail list's events for a
' page-flipping album control. MakeThumbPage gathers the templates of two facing pages into one
' layered list and passes it to ImageFunctions.DoublePagePaste to draw. The swap and move handler
' reorders pagesSet, reloads the two page editors and rebuilds thumbnails. Before pages are
' reordered or an editor is chosen, the edits in pgeLeft and pgeRight are written back into
' pagesSet, so the stored data matches the screen. Other handlers autosave pagesSet, pass
' selections to the toolbars and clear the held key.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports Ionic.Zip
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Collections.Generic
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports WelmeLix.Settings
Imports ICSharpCode.SharpZipLib.Core

Partial Public Class FlipPages
    Inherits PictureBox

    'Merging Pages for Thumb List
    '-----------------------------
    Private Sub MakeThumbPage(ByVal nPage As Integer)
        ' al holds the layers in the order they are passed on: both backgrounds, then templates,
        ' foreground templates, text templates and finally paint overlays.
        Dim al As New ArrayList

        Application.DoEvents()

        Dim i As Integer
        Dim j As Integer
        Dim nL As Integer
        Dim nCount As Integer
        Dim t As Object
        ' Slot 0 of each page is its background. An out-of-range page adds Nothing, so the first
        ' two entries always stand for the left and right backgrounds.
        For i = 0 To 1
            nL = LeftPage(nPage + i)
            If nL >= 1 AndAlso nL <= PageCount Then
                t = pagesSet.GetTemplateData(nL, 0)
                ' A missing image file is blanked rather than passed on.
                If System.IO.File.Exists(t.FileName) = False Then t.FileName = ""
                ' A fully transparent background with no image becomes gray.
                If t.BackColor.Equals(Color.FromArgb(0, 0, 0, 0)) AndAlso t.FileName.Length = 0 Then t.BackColor = Color.Gray
                ' The second page's layers move right by one page width so both pages share a
                ' canvas twice as wide; with PageWidth 500, X 40 becomes 540.
                If i = 1 Then
                    With t
                        .X += PageWidth
                    End With
                End If
                al.Add(t)
            Else
                al.Add(Nothing)
            End If
        Next
        'Exclude background (0)
        For i = 0 To 1
            nL = LeftPage(nPage + i)
            nCount = pagesSet.GetTemplateCount(nL)
            For j = 1 To nCount
                t = pagesSet.GetTemplateData(nL, j)
                If i = 1 Then
                    With t
                        .X += PageWidth
                    End With
                End If
                If System.IO.File.Exists(t.FileName) = False Then t.FileName = ""
                al.Add(t)
            Next
        Next
        'ForeGround Template
        For i = 0 To 1
            nL = LeftPage(nPage + i)
            nCount = pagesSet.GetTemplateForegroundCount(nL)
            For j = 1 To nCount
                t = pagesSet.GetTemplateForegroundData(nL, j)
                If i = 1 Then
                    With t
                        .X += PageWidth
                    End With
                End If
                If System.IO.File.Exists(t.FileName) = False Then t.FileName = ""
                al.Add(t)
            Next
        Next
        'TextTemplate
        For i = 0 To 1
            nL = LeftPage(nPage + i)
            nCount = pagesSet.GetTemplateTextCount(nL)
            For j = 1 To nCount
                t = pagesSet.GetTemplateTextData(nL, j)
                If i = 1 Then
                    With t
                        .X += PageWidth
                    End With
                End If
                al.Add(t)
            Next
        Next

        'Vytvorenie pasma
        For i = 0 To 1
            ' Because + binds tighter than &, nPage + i is summed first: nPage 4 and i 1 give
            ' Paint5.pfx.
            If System.IO.File.Exists(projectDir & "Paint" & nPage + i & ".pfx") = True Then
                'Pridat 
                t = New TemplateProperty()
                t.ImageView = TemplatesImageView.Crop
                t.RotateAngle = 0
                t.Flip = TemplatesImageFlip.None
                t.BackColor = color.FromArgb(0, 0, 0, 0)
                t.ShapeType = TemplatesShape.Rectangle
                t.ShadowType = TemplatesShadow.None
                t.ShadowColor = Color.Black
                t.GlowColor = color.FromArgb(0, 0, 0, 0)
                t.GlowFrame = color.FromArgb(0, 0, 0, 0)
                t.FrameColor = color.FromArgb(0, 0, 0, 0)
                t.FrameSize = 0
                t.LockType = TemplatesLock.None
                t.X = 0
                t.Y = 0
                ' The paint overlay spans the whole spread, two page widths by one page height,
                ' and its crop equals its own size.
                t.Width = PageWidth * 2
                t.Height = PageHeight
                t.CropX = 0
                t.CropY = 0
                t.CropWidth = t.Width
                t.CropHeight = t.Height

                t.FileName = projectDir & "Paint" & nPage + i & ".pfx"
                al.Add(t)
            End If
        Next

        'If 2 pages creates a strip // first and last page
        If nPage > 1 AndAlso nPage < PageCount Then
            Dim newList As New ArrayList
            Dim newInnerFileName As String
            newInnerFileName = thumbPath & Format(LeftPage(nPage), "000") & "-" & Format(Me(nPage + 1), "000") & ".jpg"

            newList.Add("")
            newList.Add("")
            newList.Add(newInnerFileName)

            ImageFunctions.DoublePagePaste(newList, al, 1.0F, 0, False, Color.Gray, Color.Gray, RotateFlipType.RotateNoneFlipNone, "", "", "", False, 0)
            'Else If page is "1" it singles out opposite page
        Else
            Dim lPage As String
            Dim rPage As String
            lPage = thumbPath & Format(LeftPage(nPage), "000") & ".jpg"
            rPage = thumbPath & Format(Me(nPage + 1), "000") & ".jpg"

            ImageFunctions.DoublePagePaste(lPage, rPage, al, 1.0F, 0, False, Color.Gray, Color.Gray, 0, "", "", "", False, 0)
        End If

        al.Clear()
        al = Nothing
        ' Restores the arrow after the wait cursor that the swap handler sets before calling here.
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub m_thumbList_ThumbMouseDown(ByVal page As Integer) Handles m_thumbList.ThumbMouseDown
        ' Clicks are ignored unless this control's form is the active MDI child.
        If FindForm() IsNot FindForm().MdiParent.ActiveMdiChild Then Exit Sub
        SetPage(page, True)
    End Sub

    Private Sub m_thumbList_ThumbChangePages(ByVal page1 As String, ByVal page2 As String, ByVal isMove As Boolean) Handles m_thumbList.ThumbChangePages
        If Me.Visible = False OrElse FindForm() IsNot FindForm().MdiParent.ActiveMdiChild Then Exit Sub

        ' page1 and page2 are spreads written as two page numbers joined by a dash, such as 3-4.
        ' Empty, equal or dashless values are ignored, and Option Compare Text makes the equality
        ' test case-insensitive.
        If page1.Length = 0 OrElse page2.Length = 0 OrElse page1 = page2 Then Exit Sub
        If page1.IndexOf("-") = -1 Then Exit Sub
        If page2.IndexOf("-") = -1 Then Exit Sub
        ' The editors' current edits are committed to pagesSet before any page data is swapped or
        ' copied. Otherwise edits still on screen would be lost or end up on the wrong page.
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pgeRight.SetForeground()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()

        Dim pp1 As String() = page1.Split("-"c)
        Dim pp2 As String() = page2.Split("-"c)

        Dim Page As PageProperty

        If isMove = False Then
            'Change with page
            Page = pagesSet.GetPageData(CInt(pp1(0)))
            pagesSet.SetPageData(CInt(pp1(0)), pagesSet.GetPageData(CInt(pp2(0))))
            pagesSet.SetPageData(CInt(pp2(0)), Page)

            Page = pagesSet.GetPageData(CInt(pp1(1)))
            pagesSet.SetPageData(CInt(pp1(1)), pagesSet.GetPageData(CInt(pp2(1))))
            pagesSet.SetPageData(CInt(pp2(1)), Page)

            pgeRight.SetPageData(pagesSet(CurentRightPage))
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))

            Me.Cursor = Cursors.WaitCursor
            ' Each spread's thumbnail is rebuilt from the half that starts it for the album's
            ' reading direction.
            MakeThumbPage(IIf(AlbumDirection = ProductDir.English, pp1(0), pp1(1)))
            MakeThumbPage(IIf(AlbumDirection = ProductDir.English, pp2(0), pp2(1)))
            m_thumbList.LoadThumbBackgrounds(thumbPath, pagesSet, AlbumDirection)
        Else
            'Move

            Dim al As New ArrayList
            Dim i As Integer

            ' The dragged spread is placed before the target spread, and its old positions are
            ' skipped. For an English album with six pages, page1 3-4 and page2 5-6, the new order
            ' is 1, 2, 5, 6, 3, 4.
            For i = 1 To m_pageCount
                If i = CInt(pp1(0)) Then
                    al.Add(pagesSet(CInt(pp2(0))))
                    If AlbumDirection = ProductDir.Hebrew Then
                        al.Add(pagesSet(CInt(pp1(1))))
                        al.Add(pagesSet(CInt(pp1(0))))
                    End If
                ElseIf i = CInt(pp1(1)) Then
                    al.Add(pagesSet(CInt(pp2(1))))
                    If AlbumDirection = ProductDir.English Then
                        al.Add(pagesSet(CInt(pp1(0))))
                        al.Add(pagesSet(CInt(pp1(1))))
                    End If
                ElseIf i <> CInt(pp2(0)) AndAlso i <> CInt(pp2(1)) Then
                    al.Add(pagesSet(i))
                End If
            Next

            Dim j As Integer
            Dim k As Integer = al.Count - 1
            Dim PageTempl As TemplateProperty
            ' Pages are renumbered from 1 in their new order. Both the page and its background
            ' template 0 carry the index, so the template is read, changed and written back into
            ' the list.
            For j = 0 To k
                Page = al(j)
                PageTempl = Page.TemplateList(0)
                PageTempl.PageIndex = j + 1
                Page.TemplateList(0) = PageTempl
                Page.PageIndex = j + 1
                al(j) = Page
            Next

            ' Clearing also removes the Main entry, so it is added back after the pages, which are
            ' keyed 1 to n.
            pagesSet.Clear()

            k = al.Count
            For i = 1 To k
                pagesSet.Add(i, al(i - 1))
            Next

            pagesSet.Add("Main", albumMain)

            pgeRight.SetPageData(pagesSet(CurentRightPage))
            pgeLeft.SetPageData(pagesSet(CurentLeftPage))

            UpdateThumb()

        End If

        Me.Cursor = Cursors.Arrow
        InitEffects()
        UndoRedo()
        ' Either change marks the album as unsaved.
        IsSaved = False
        Me.Refresh()
    End Sub

    Private Sub TimerAutoSave_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAutoSave.Tick
        If autoSaveFName.Length = 0 Then Exit Sub
        Try
            ' Any error during an autosave is discarded, so it never reaches the user.
            pagesSet.Save(autoSaveFName, False)
        Catch
        End Try
    End Sub

    Private Function GetPageActive() As PageControl
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        ' The page is chosen from where the context menu opened. With Width 800, an X of 450 picks
        ' the right page and 400 picks the left. Both editors are committed first, so pagesSet is
        ' current whichever one is returned.
        If templateContextMenuPosX > Me.Width / 2 Then
            Return pgeRight
        Else
            Return pgeLeft
        End If
    End Function

    Private Sub RefreshTemplateBounds()
        ' Selected templates and selected text from both pages go to the template toolbar as one
        ' list, together with the page size.
        Dim al As ArrayList = New ArrayList(pgeRight.GetSelected())
        al.AddRange(pgeLeft.GetSelected())
        al.AddRange(pgeRight.GetTextSelected())
        al.AddRange(pgeLeft.GetTextSelected())

        templTB.RefreshTemplateProperties(PageWidth, PageHeight, al)
    End Sub

    Public Sub RefreshTextSettings()
        If textTB.Visible = False Then Exit Sub

        ' Only selected text items are collected, from both pages, so the text toolbar reflects
        ' the current selection.
        Dim al As ArrayList = New ArrayList(pgeRight.GetTextSelected())
        al.AddRange(pgeLeft.GetTextSelected())
        If textTB Is Nothing = False Then textTB.SetToolbarSettings(al)
        Me.Invalidate()
    End Sub

    Private Sub FlipPages_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' Releasing any key clears the stored held key.
        keyMainData = Keys.None
    End Sub
End Class
