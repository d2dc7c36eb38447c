' Adds, fills and deletes album pages in the page-flipping designer, and moves between spreads.
' Pages live in pagesSet, a table keyed 1..PageCount plus a "Main" entry holding albumMain, while
' pgeLeft and pgeRight show the open spread. The add and delete routines first write both visible
' pages back into pagesSet and then change the set. After that they refresh the page menu, show a
' spread through SetPage, reinitialize effects, record undo and mark the album unsaved. Which side
' counts as left or right swaps with AlbumDirection, and the right, left and centerfold variants
' refuse to add next to, or delete, a transparent first or last page. The layout helpers copy a
' PageProperty's background, image frames, foreground frames and text onto one side, each with its
' own rule for which file names survive.
Imports WelmeLix.modTranslate
Imports PdfSharp.Pdf
Imports PdfSharp
Imports PdfSharp.Drawing

Partial Public Class FlipPages
    Inherits Windows.Forms.PictureBox

    ''' <summary>
    ''' Replaces the left page's frames with the layout p and fills its image frames from the images
    ''' selected in m_imgList, consuming them in order.
    ''' </summary>
    Private Sub AddLeftUserTemplateWithImages(ByVal p As PageProperty)
        Dim i As Integer
        Dim img As Object
        Dim iFiles As Integer = 0
        Dim iDirectory As Integer = 0
        Dim template As TemplateControl
        Dim FilesAll As List(Of String) = Nothing
        Dim additionFilesAll As List(Of String) = Nothing

        ' GetSelectedFiles fills two lists and is given the album direction; below, FilesAll and
        ' additionFilesAll are consumed through separate cursors, iFiles and iDirectory.
        If Not (m_imgList Is Nothing) Then m_imgList.GetSelectedFiles(FilesAll, additionFilesAll, CType((albumMain.AlbumDirection), Integer))
        If Not FilesAll Is Nothing Then
            ' When both selected lists are empty, they are passed to pgeLeft.GetImages; this
            ' happens before the old frames are deleted, so that call still sees the page's
            ' previous contents.
            If (FilesAll.Count + additionFilesAll.Count) = 0 Then
                pgeLeft.GetImages(FilesAll, additionFilesAll)
            End If
        End If
        ' Holding Alt while applying keeps the existing frames and text, so the new layout's items
        ' are added alongside them.
        If Windows.Forms.Control.ModifierKeys <> Windows.Forms.Keys.Alt Then
            pgeLeft.DeleteTextTemplates()
            pgeLeft.DeleteTemplates()
        End If

        ' TemplateList entries from 1 are image frames; each one is reset to an unlocked, empty
        ' frame whose crop spans the whole page before it receives an image.
        For i = 1 To p.TemplateCount
            img = p.TemplateList(i)
            img.CropX = 0
            img.CropY = 0
            img.CropWidth = PageWidth
            img.CropHeight = PageHeight
            img.LockType = TemplatesLock.None
            img.FileName = ""
            template = pgeLeft.AddTemplate(img)
            If Not FilesAll Is Nothing Then
                ' Vertical frames take from FilesAll first and fall back to additionFilesAll,
                ' while other frames prefer additionFilesAll. Example: FilesAll holds 1 file and
                ' additionFilesAll holds 2, and the frames are vertical, horizontal, vertical.
                ' Frame 1 gets FilesAll(0), frame 2 gets additionFilesAll(0), and frame 3 gets
                ' additionFilesAll(1) because FilesAll is used up. Frames reached after both lists
                ' run out stay empty.
                If template.IsVertical Then
                    If iFiles < FilesAll.Count Then
                        template.SetImage(FilesAll.Item(iFiles))
                        iFiles += 1
                    ElseIf iDirectory < additionFilesAll.Count Then
                        template.SetImage(additionFilesAll.Item(iDirectory))
                        iDirectory += 1
                    End If
                Else
                    If iDirectory < additionFilesAll.Count Then
                        template.SetImage(additionFilesAll.Item(iDirectory))
                        iDirectory += 1
                    ElseIf iFiles < FilesAll.Count Then
                        template.SetImage(FilesAll.Item(iFiles))
                        iFiles += 1
                    End If
                End If

            End If
        Next


        ' Text frames are added with their text cleared and with the current right-to-left flag
        ' stored as 1 or 0.
        For i = 1 To p.TemplateTextCount
            img = p.TemplateTextList(i)
            img.TextString = ""
            img.RTL = IIf(flagRTL, 1, 0)
            pgeLeft.AddText(img)
        Next

        InitEffects()
        DesignerRefresh()
        ' Clears the image-list selection once its files have been placed.
        If Not (m_imgList Is Nothing) Then m_imgList.UnselectAll()

        InitSelectTemplates()
        IsSaved = False
    End Sub

	''' <summary>
	''' Loads layout p onto the right page as a whole: background, image frames, foreground frames
	''' and text, after removing everything that was there.
	''' </summary>
	Private Sub AddRightLayout(ByVal p As PageProperty)
		Dim i As Integer
		Dim img As Object
		pgeRight.DeleteTextTemplates()
		pgeRight.DeleteTemplates()
		pgeRight.DeleteForegroundTemplates()

		' Entry 0 of TemplateList is the background. Its file name is kept only when IndexOf finds
		' the application save directory or myBackgroundPath in it; otherwise the page gets an
		' empty background name.
		img = p.TemplateList(0)
		If IndexOf(img.FileName, CommonUtil.GetSaveAppDir()) = -1 Then
			If IndexOf(img.FileName, myBackgroundPath) = -1 Then
				img.FileName = ""
			End If
		End If
		pgeRight.SetBackgroundImage(img.FileName)
		pgeRight.SetImageView(0, img.ImageView)
        ' Image frames are added without file names, so only the frame geometry and settings of
        ' the layout carry over.
        For i = 1 To p.TemplateCount
            img = p.TemplateList(i)
            img.FileName = ""
            pgeRight.AddTemplate(img)
        Next
		For i = 1 To p.TemplateForegroundCount
			img = p.TemplateForegroundList(i)
			' Every foreground frame except the last one loses its file name; the last one keeps
			' its image.
			If i <> p.TemplateForegroundCount Then img.FileName = ""
			pgeRight.AddForegroundTemplate(img)
		Next
		' Text items are read from index 1, like the other lists.
		For i = 1 To p.TemplateTextCount
			img = p.TemplateTextList(i)
			pgeRight.AddText(img)
		Next
		InitEffects()
		IsSaved = False
	End Sub

	''' <summary>
	''' Same steps as AddRightLayout, applied to pgeLeft: background filtered by path, empty image
	''' frames, only the last foreground frame keeping its file, and text copied unchanged.
	''' </summary>
	Private Sub AddLeftLayout(ByVal p As PageProperty)
		Dim i As Integer
		Dim img As Object
		pgeLeft.DeleteTextTemplates()
		pgeLeft.DeleteTemplates()
		pgeLeft.DeleteForegroundTemplates()

		img = p.TemplateList(0)
		If IndexOf(img.FileName, CommonUtil.GetSaveAppDir()) = -1 Then
			If IndexOf(img.FileName, myBackgroundPath) = -1 Then
				img.FileName = ""
			End If
		End If
		pgeLeft.SetBackgroundImage(img.FileName)
		pgeLeft.SetImageView(0, img.ImageView)
        For i = 1 To p.TemplateCount
            img = p.TemplateList(i)
            img.FileName = ""
            pgeLeft.AddTemplate(img)
        Next
		For i = 1 To p.TemplateForegroundCount
			img = p.TemplateForegroundList(i)
			If i <> p.TemplateForegroundCount Then img.FileName = ""
			pgeLeft.AddForegroundTemplate(img)
		Next
		For i = 1 To p.TemplateTextCount
			img = p.TemplateTextList(i)
			pgeLeft.AddText(img)
		Next
		InitEffects()
		IsSaved = False
	End Sub

    ''' <summary>
    ''' Inserts two blank pages on the right side in reading order: p is CurentRightPage for English
    ''' and CurentLeftPage otherwise.
    ''' </summary>
    Public Sub AddRightPage()
        Dim p As Integer
        If AlbumDirection = ProductDir.English Then p = CurentRightPage Else p = CurentLeftPage
        ' A transparent first page blocks p = 1, and a transparent last page blocks p = PageCount
        ' + 1, the positions whose insert would land beside those pages.
        If CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 1 Then
                MsgBox(TRE("Can't Add New Page Before Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If CType(albumMain.LastTransparent, Boolean) = True Then
            If p = PageCount + 1 Then
                MsgBox(TRE("Can't Add New Page After Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        ' Both visible pages are copied back into pagesSet before AddPages shifts page numbers, so
        ' edits shown on screen are kept. The range checks skip a side whose number is 0 or past
        ' the last page.
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        ' AddPages gets count 2 and position p - 1, whereas AddLeftPage passes p itself, so a
        ' right-side insert lands one position earlier.
        AddPages(2, p - 1)
        RefreshPageMenu()
        ' In the non-English direction the shown page moves two further, matching the two pages
        ' just inserted.
        If AlbumDirection = ProductDir.English Then
            SetPage(CurentRightPage, False)
        Else
            SetPage(CurentRightPage + 2, False)
        End If
        InitEffects()
        UndoRedo()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Inserts two blank pages on the left side in reading order: p is CurentLeftPage for English
    ''' and CurentRightPage otherwise.
    ''' </summary>
    Public Sub AddLeftPage()
        Dim p As Integer
        If AlbumDirection = ProductDir.English Then p = CurentLeftPage Else p = CurentRightPage
        ' The blocked values differ from AddRightPage (PageCount and 0 rather than PageCount + 1
        ' and 1) because the position passed to AddPages is p rather than p - 1.
        If CType(albumMain.LastTransparent, Boolean) = True Then
            If p = PageCount Then
                MsgBox(TRE("Can't Add New Page After Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 0 Then
                MsgBox(TRE("Can't Add New Page Before Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        AddPages(2, p)
        RefreshPageMenu()
        If AlbumDirection = ProductDir.English Then
            SetPage(CurentLeftPage + 2, False)
        Else
            SetPage(CurentRightPage, False)
        End If
        InitEffects()
        UndoRedo()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Inserts two blank pages inside the open spread. The new pages become p and p + 1, and the
    ''' old page p moves to p + 2.
    ''' </summary>
    Public Sub AddCenterfoldPage()
        Dim i As Integer
        Dim p As Integer
        If AlbumDirection = ProductDir.English Then p = CurentLeftPage Else p = CurentRightPage
        ' p must lie strictly inside the album; with 10 pages, only p from 2 to 9 proceeds.
        If p <= 1 OrElse p >= m_pageCount Then Exit Sub

        If CType(albumMain.LastTransparent, Boolean) = True Then
            If p = PageCount Then
                MsgBox(TRE("Can't Add New Page After Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 0 Then
                MsgBox(TRE("Can't Add New Page Before Transparent Page!"), vbInformation, "Photo Room designer")

                Exit Sub
            End If
        End If
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()

        ' The album is copied into an ArrayList so pages can be inserted by list position and then
        ' renumbered.
        Dim pages As New ArrayList
        Dim page As PageProperty
        Dim template As TemplateProperty
        For i = 1 To m_pageCount
            page = pagesSet(i)
            pages.Add(page)
        Next

        ' TemplateProperty is filled field by field without New, so it is a structure and each Add
        ' below stores its own copy. It becomes a full-page, transparent, crop-view background
        ' with no file.
        template.ID = PageElementsType.TemplateType
        template.Index = 0
        template.LockProportionType = TemplatesLockProportion.None
        template.LockType = TemplatesLock.None
        template.ImageView = TemplatesImageView.Crop
        template.RotateAngle = 0
        template.Flip = TemplatesImageFlip.None
        template.BackColor = Color.FromArgb(0, 0, 0, 0)
        template.ShapeType = TemplatesShape.Rectangle
        template.ShadowType = TemplatesShadow.None
        template.ShadowColor = Color.Black
        template.GlowColor = Color.FromArgb(0, 0, 0, 0)
        template.GlowFrame = Color.FromArgb(0, 0, 0, 0)
        template.EffectsType = 0
        template.X = 0
        template.Y = 0
        template.Height = m_pageHeight
        template.Width = m_pageWidth
        template.CropX = 0
        template.CropY = 0
        template.CropHeight = m_pageHeight
        template.CropWidth = m_pageWidth
        template.FileName = ""
        ' Example with p = 4: inserting at list indices 3 and then 4 makes the new pages 4 and 5.
        ' page keeps the other fields of the last page read above, but each pass gives it fresh
        ' tables whose only entry is the background at key 0, with zero image, foreground and text
        ' counts.
        For i = p - 1 To p
            page.TemplateCount = 0
            page.TemplateList = New Hashtable
            page.TemplateForegroundCount = 0
            page.TemplateForegroundList = New Hashtable
            page.TemplateTextCount = 0
            page.TemplateTextList = New Hashtable
            page.TemplateList.Add(0, template)
            pages.Insert(i, page)
        Next

        ' Every page after the insertion point has shifted, so each page and its templates are
        ' renumbered 1..n from list order.
        For i = 0 To pages.Count - 1
            page = pages(i)
            SetPageIndex(page, i + 1)
            pages(i) = page
        Next

        ' pagesSet is rebuilt with integer keys from 1 plus the "Main" key for albumMain, which is
        ' why PageCount is Count - 1.
        pagesSet.Clear()
        For i = 1 To pages.Count
            pagesSet.Add(i, pages(i - 1))
        Next

        pagesSet.Add("Main", albumMain)
        template = Nothing
        PageCount = pagesSet.Count - 1

        RefreshPageMenu()
        If AlbumDirection = ProductDir.English Then
            SetPage(CurentLeftPage, False)
        Else
            SetPage(CurentRightPage, False)
        End If
        InitEffects()
        UndoRedo()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Inserts an even number of blank pages at the end of the album or beside the open spread,
    ''' with the side resolved through AlbumDirection.
    ''' </summary>
    Public Sub AddMultiplePages(ByVal p As PositionEnum, ByVal pages As Integer)
        Dim pg As Integer
        If pages = 0 Then Exit Sub
        Select Case p
            Case PositionEnum.AtEnd
                pg = PageCount
            Case PositionEnum.BeforeLeft
                If AlbumDirection = ProductDir.English Then
                    pg = CurentLeftPage - 2
                Else
                    pg = CurentRightPage + 2
                End If
            Case PositionEnum.BeforeRight
                If AlbumDirection = ProductDir.English Then
                    pg = CurentLeftPage
                Else
                    pg = CurentRightPage - 2
                End If
        End Select
        ' pg is clamped to 0..PageCount. For example, BeforeLeft in English with CurentLeftPage =
        ' 1 gives -1, which becomes 0.
        If pg < 1 Then pg = 0
        If pg > PageCount Then pg = PageCount
        ' Odd counts are rounded up to even and the sign is dropped: 3 gives 4 and 4 stays 4. -3
        ' gives -3 + (-1) = -4 and then 4, since VB Mod keeps the dividend's sign.
        pages = Math.Abs(pages + (pages Mod 2))
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        AddPages(pages, pg)
        RefreshPageMenu()
        SetPage(pg, False)
        InitEffects()
        UndoRedo()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Deletes two pages through DeletePages, starting from CurentRightPage.
    ''' </summary>
    Public Sub DeleteRightPage()
        Dim p As Integer = CurentRightPage
        ' The protected page numbers depend on direction. For direction 0, a transparent first
        ' page blocks p = 1 and a transparent last page blocks PageCount - 1; for Hebrew, they
        ' block 2 and PageCount.
        If AlbumDirection = 0 AndAlso CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 1 Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If AlbumDirection = 0 AndAlso CType(albumMain.LastTransparent, Boolean) = True Then
            If p = (PageCount - 1) Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If AlbumDirection = ProductDir.Hebrew AndAlso CType(albumMain.LastTransparent, Boolean) = True Then
            If p = PageCount Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If AlbumDirection = ProductDir.Hebrew AndAlso CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 2 Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        ' Both visible pages are saved before DeletePages renumbers the set.
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        DeletePages(2, p)
        RefreshPageMenu()
        If AlbumDirection = ProductDir.English Then
            SetPage(CurentRightPage, False)
        Else
            SetPage(CurentRightPage - 2, False)
        End If
        InitEffects()
        UndoRedo()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Mirror of DeleteRightPage using CurentLeftPage. The protected values swap: direction 0
    ''' blocks 2 and PageCount, and Hebrew blocks 1 and PageCount - 1.
    ''' </summary>
    Public Sub DeleteLeftPage()
        Dim p As Integer = CurentLeftPage
        If AlbumDirection = 0 AndAlso CType(albumMain.LastTransparent, Boolean) = True Then
            If p = PageCount Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If AlbumDirection = 0 AndAlso CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 2 Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If

        If AlbumDirection = ProductDir.Hebrew AndAlso CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 1 Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If AlbumDirection = ProductDir.Hebrew AndAlso CType(albumMain.LastTransparent, Boolean) = True Then
            If p = (PageCount - 1) Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        DeletePages(2, p)
        RefreshPageMenu()
        If AlbumDirection = ProductDir.English Then
            SetPage(CurentLeftPage - 2, False)
        Else
            SetPage(CurentLeftPage, False)
        End If
        InitEffects()
        UndoRedo()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Removes pages p and p + 1, where p is CurentRightPage rounded down to even: 5 gives 4, and 6
    ''' stays 6.
    ''' </summary>
    Public Sub DeleteCenterfoldPage()
        Dim p As Integer = CurentRightPage
        If p Mod 2 = 1 Then p = p - 1
        If AlbumDirection = 0 AndAlso CType(albumMain.LastTransparent, Boolean) = True Then
            If p = PageCount Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If AlbumDirection = 0 AndAlso CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 2 Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If AlbumDirection = ProductDir.Hebrew AndAlso CType(albumMain.FirstTransparent, Boolean) = True Then
            If p = 1 Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If AlbumDirection = ProductDir.Hebrew AndAlso CType(albumMain.LastTransparent, Boolean) = True Then
            If p = (PageCount - 1) Then
                MsgBox(TRE("Can't Delete Transparent Page!"), vbInformation, "Photo Room designer")
                Exit Sub
            End If
        End If
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet(CurentRightPage) = pgeRight.GetPageData()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet(CurentLeftPage) = pgeLeft.GetPageData()

        Dim i As Integer
        Dim pages As New ArrayList
        Dim page As PageProperty
        ' These guards run after the visible pages are saved. With two pages or fewer nothing is
        ' removed, and because p < m_pageCount, p + 1 stays within the album.
        If m_pageCount <= 2 Then Exit Sub
        If p <= 1 OrElse p >= m_pageCount Then Exit Sub

        ' The pages are marked with PageIndex -1 and written back so the next loop skips them.
        ' Example: with eight pages and right page 5, p = 4, pages 4 and 5 are dropped, pages 6 to
        ' 8 become 4 to 6, and PageCount ends at 6.
        For i = p To p + 1
            page = pagesSet(i)
            page.PageIndex = -1
            pagesSet(i) = page
        Next

        For i = 1 To m_pageCount
            page = pagesSet(i)
            If page.PageIndex <> -1 Then pages.Add(page)
        Next

        For i = 0 To pages.Count - 1
            page = pages(i)
            SetPageIndex(page, i + 1)
            pages(i) = page
        Next

        pagesSet.Clear()
        For i = 0 To pages.Count - 1
            pagesSet.Add(i + 1, pages(i))
        Next

        pagesSet.Add("Main", albumMain)
        PageCount = pagesSet.Count - 1

        RefreshPageMenu()
        ' Both directions show CurentLeftPage after the removal.
        If AlbumDirection = ProductDir.English Then
            SetPage(CurentLeftPage, False)
        Else
            SetPage(CurentLeftPage, False)
        End If
        InitEffects()
        UndoRedo()
        IsSaved = False
    End Sub

    Public Sub DeleteEmptyPage()
    End Sub

    ''' <summary>
    ''' Steps a whole spread of two pages forward from m_curentPage; PreviousPage steps back by the
    ''' same amount.
    ''' </summary>
    Public Sub NextPage()
        SetPage(m_curentPage + 2, True)
    End Sub

    Public Sub PreviousPage()
        SetPage(m_curentPage - 2, True)
    End Sub
End Class
