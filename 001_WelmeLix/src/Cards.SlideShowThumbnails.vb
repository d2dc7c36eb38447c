' Renders the album's spreads for three outputs: the thumbnails in the thumb list, a PDF proof and
' a self-running slide show. Each output first writes the page open in the editor back into
' pagesSet and calls InitEffects. It then walks the pages two at a time, building one list of
' background, photo, foreground, text and paint items per spread, with right-page items shifted by
' PageWidth, and hands the list to DoublePagePaste, which writes a left and a right image file.
' MakeThumbPage holds that build for thumbnails and the PDF, while ExportSlideShowAlbum repeats it
' inline before packing the slides into an archive. A ProgressDialog's IsExit flag stops each loop
' between spreads.
Option Compare Text
Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

Partial Class Cards
    Inherits PictureBox

    'Thumbnails

    'Supporting albums

    ''' <summary>
    ''' Renders every spread to a temporary slide image, writes the slide list and settings into
    ''' an archive, and appends it to the slide show player as the self-running file savePath.
    ''' </summary>
    Sub ExportSlideShowAlbum(ByVal savePath As String, ByVal albumHeader As String, albumFooter As String, ByVal albumHeaderAlignment As String, albumFooterAlignment As String, ByVal albumAudio As String, ByVal albumBackColor As Integer, ByVal albumRepeat As Boolean, ByVal quality As Enums.PreviewQuality)

        Dim dlgProgress As ProgressDialog = New ProgressDialog(Me.FindForm)
        Dim arrPage = New ArrayList
        Dim strLanguage As String
        Dim mpJ As Integer
        Dim i As Integer, j As Integer, k As Integer
        Dim pagedata As Object
        Dim photoCount As Integer
        Dim strFileList As String
        Dim objZip As cArchive

        'Save current values
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            ' SetForeground runs on the open page before its data is read back, the same order
            ' CreatePdfAlbum uses.
            pgeLeft.SetForeground()
        End If

        ' The open page is copied back into pagesSet so its unsaved edits reach the slides; with
        ' no valid open page (0 or past m_pageCount) nothing is copied.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If

        Call InitEffects()
        ' The progress range is PageCount even though the loop runs once per spread and reports
        ' the spread's first index i.
        dlgProgress.InitProgress(PageCount, TRE("Processing Slide No.") & ": ")
        ' One pass per spread (pages i and i + 1), as the PDF path does, so each page is drawn in either direction.
        For i = 0 To PageCount Step 2
            ' Cancel is checked only at the top of a pass, so a spread already started is always
            ' finished, and slides written before the cancel stay in the temp folder.
            If dlgProgress.IsExit = True Then Exit For

            ' One list is reused for every spread, so it must be emptied before the spread's items
            ' are added.
            arrPage.Clear()

            ' Lets the progress dialog repaint and register a cancel click between spreads.
            System.Windows.Forms.Application.DoEvents()

            'Add background (replicate background)
            For j = 0 To 1
                ' Get page data from page set
                mpJ = LeftPage(i + j)
                ' A page outside 1..PageCount still adds a Nothing entry, so the list always opens
                ' with exactly two background slots, left then right.
                If mpJ >= 1 AndAlso mpJ <= PageCount Then
                    pagedata = pagesSet.GetTemplateData(mpJ, 0)

                    ' A missing image file is blanked, so a path that does not exist is never
                    ' passed on to DoublePagePaste.
                    If System.IO.File.Exists(pagedata.FileName) = False Then
                        pagedata.FileName = ""
                    End If

                    ' A fully transparent background with no image becomes gray, e.g. ARGB
                    ' (0,0,0,0) with FileName "" is replaced by Color.Gray.
                    If pagedata.BackColor.Equals(Color.FromArgb(0, 0, 0, 0)) AndAlso pagedata.FileName.Length = 0 Then
                        pagedata.BackColor = Color.Gray
                    End If

                    ' Both pages share one double-width canvas, so right-page items move one page
                    ' over; with PageWidth 500 an X of 40 becomes 540.
                    If j = 1 Then
                        ' Calculate new location for stamp in double album
                        pagedata.X += PageWidth
                    End If

                    arrPage.Add(pagedata)
                Else
                    arrPage.Add(Nothing)
                End If
            Next

            'Add photo
            For j = 0 To 1
                ' Get page data from page set
                mpJ = LeftPage(i + j)
                ' A page with no photos gives a count of 0, and For k = 1 To 0 then adds nothing.
                photoCount = pagesSet.GetTemplateCount(mpJ)
                For k = 1 To photoCount
                    pagedata = pagesSet.GetTemplateData(mpJ, k)

                    If j = 1 Then
                        'calculate new location for photo in double album
                        pagedata.X += PageWidth
                    End If

                    If System.IO.File.Exists(pagedata.FileName) = False Then
                        pagedata.FileName = ""
                    End If
                    arrPage.Add(pagedata)
                Next
            Next

            'Add foreground (personalization)
            For j = 0 To 1
                ' Get page data from page set
                mpJ = LeftPage(i + j)
                ' Foreground items are added after all photos of both pages, so the list keeps the
                ' order background, photos, foreground, text, paint.
                photoCount = pagesSet.GetTemplateForegroundCount(mpJ)
                For k = 1 To photoCount
                    pagedata = pagesSet.GetTemplateForegroundData(mpJ, k)

                    If j = 1 Then
                        'calculate new location for photo in double album
                        pagedata.X += PageWidth
                    End If

                    If System.IO.File.Exists(pagedata.FileName) = False Then
                        pagedata.FileName = ""
                    End If
                    arrPage.Add(pagedata)
                Next
            Next
            'Add text

            For j = 0 To 1
                ' Get page data from page set
                mpJ = LeftPage(i + j)
                ' Text items keep their FileName as is; only image-bearing items are checked for
                ' missing files.
                photoCount = pagesSet.GetTemplateTextCount(mpJ)
                For k = 1 To photoCount
                    pagedata = pagesSet.GetTemplateTextData(mpJ, k)

                    If j = 1 Then
                        'calculate new location for photo in double album
                        pagedata.X += PageWidth
                    End If
                    arrPage.Add(pagedata)
                Next
            Next

            'Add harmony pic
            For j = 0 To 1
                ' The paint overlay file is keyed on the spread position i + j, not on LeftPage;
                ' for i = 2 it looks for Paint2.pfx and Paint3.pfx in projectDir.
                If System.IO.File.Exists(projectDir & "Paint" & (i + j) & ".pfx") Then
                    ' The overlay is built from neutral defaults (no rotation, flip, shadow, glow
                    ' or frame) and sized to exactly one page.
                    pagedata = New TemplateProperty()
                    pagedata.ImageView = TemplatesImageView.Crop
                    pagedata.RotateAngle = 0
                    pagedata.Flip = TemplatesImageFlip.None
                    pagedata.BackColor = Color.FromArgb(0, 0, 0, 0)
                    pagedata.ShapeType = TemplatesShape.Rectangle
                    pagedata.ShadowType = TemplatesShadow.None
                    pagedata.ShadowColor = Color.Black
                    pagedata.GlowColor = Color.FromArgb(0, 0, 0, 0)
                    pagedata.GlowFrame = Color.FromArgb(0, 0, 0, 0)
                    pagedata.FrameColor = Color.FromArgb(0, 0, 0, 0)
                    pagedata.FrameSize = 0
                    pagedata.LockType = TemplatesLock.None

                    pagedata.X = 0
                    pagedata.Y = 0
                    pagedata.Width = PageWidth
                    pagedata.Height = PageHeight
                    pagedata.CropX = 0
                    pagedata.CropY = 0
                    ' The crop rectangle is set to the item's full width and height.
                    pagedata.CropWidth = pagedata.Width
                    pagedata.CropHeight = pagedata.Height
                    If j = 1 Then
                        pagedata.X += PageWidth
                    End If
                    pagedata.FileName = projectDir & "Paint" & (i + j) & ".pfx"
                    arrPage.Add(pagedata)
                End If
            Next
            dlgProgress.DoProgress()

            dlgProgress.DoProgress()
            dlgProgress.UpdateProgress(i)
            ' Quality picks the render scale: High 3.0, Low 1.0, anything else 1.7. The two halves
            ' are written to the temp folder as Slide<n> files with no extension.
            DoublePagePaste(CommonUtil.GetTempDir() & "\Slide" & LeftPage(i), CommonUtil.GetTempDir() & "\Slide" & Me(i + 1), arrPage, If(quality = Enums.PreviewQuality.High, 3.0F, If(quality = Enums.PreviewQuality.Low, 1.0F, 1.7F)), 0, False, Color.Gray, Color.Gray, 0, "", "", "", False, 0)
        Next

        If dlgProgress.IsExit = False Then

            ' The three-letter code becomes the extension of the temporary archive, e.g. temp.ENG;
            ' a language not listed leaves strLanguage unset, and the name then ends in "temp.".
            Select Case ProgramLanguage
                Case Language.English
                    strLanguage = "ENG"
                Case Language.Flemish
                    strLanguage = "FLM"
                Case Language.French
                    strLanguage = "FRN"
                Case Language.German
                    strLanguage = "GER"
                Case Language.Hebrew
                    strLanguage = "HEB"
                Case Language.China
                    strLanguage = "CHN"
                Case Language.Turkish
                    strLanguage = "TUR"
                Case Language.Spanish
                    strLanguage = "SPN"
                Case Language.Portuguese
                    strLanguage = "PRT"
                Case Language.Greek
                    strLanguage = "GRK"
                Case Language.Russian
                    strLanguage = "RUS"
                Case Language.Italian
                    strLanguage = "ITA"
            End Select

            'Add all files to single string
            strFileList = ""
            ' The slide files are joined into one string with Chr(1) after each entry; with
            ' PageCount 3 it holds Slide1, Slide2 and Slide3 from the temp folder.
            For i = 1 To PageCount
                strFileList &= CommonUtil.GetTempDir() & "\Slide" & i & Chr(1)
            Next
            ' The audio entry is added only when an audio file was chosen, and its path is built
            ' from Path.GetTempPath rather than CommonUtil.GetTempDir.
            If albumAudio.Length > 0 Then
                strFileList &= Path.GetTempPath & "\Audio0" & Chr(1)
            End If

            ' The archive is created from the file list, and its album settings are filled in
            ' before WriteProperties writes them to the same temp.<code> path.
            objZip = New cArchive(CommonUtil.GetTempDir() & "\temp." & strLanguage, strFileList)
            objZip.m_albumLanguage = ProgramLanguage
            objZip.m_albumDirection = AlbumDirection
            objZip.m_albumHeight = m_pageHeight
            objZip.m_albumWeight = m_pageWidth
            objZip.m_albumHeader = albumHeader
            objZip.m_albumFooter = albumFooter
            objZip.m_albumHeaderAlignment = albumHeaderAlignment
            objZip.m_albumFooterAlignment = albumFooterAlignment
            ' The back color integer is stored as its decimal string.
            objZip.m_albumBackColor = CStr(albumBackColor)
            objZip.m_albumRepeat = albumRepeat
            objZip.m_albumAudioFileName = ""
            ' Only the extension of the chosen audio is kept, so "song.mp3" is stored as
            ' "Audio.mp3".
            If albumAudio.Length > 0 Then objZip.m_albumAudioFileName = "Audio" & Path.GetExtension(albumAudio)

            objZip.WriteProperties(CommonUtil.GetTempDir() & "\temp." & strLanguage)

            objZip = Nothing

            ' The player with the archive appended is written as savePath, the file the proof wizard names.
            Directory.CreateDirectory(Path.GetDirectoryName(savePath))
            ' The slide show player file and the archive are combined into savePath by
            ' AddToSelfExtract.
            AddToSelfExtract(CommonUtil.GetSlideShowDatPath(), CommonUtil.GetTempDir() & "\temp." & strLanguage, savePath)

        End If
        ' Cleanup also runs after a cancel, so the dialog is always disposed.
        arrPage.Clear()
        arrPage = Nothing
        dlgProgress.Dispose()
        dlgProgress = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Regenerates every thumbnail for the current page order, then has the thumb list reload them
    ''' from thumbPath.
    ''' </summary>
    Overloads Sub UpdateThumb()
        'Updates thumbnails with current page order
        Dim Index As Integer

        Call InitEffects()

        Dim dlgProgress As ProgressDialog = New ProgressDialog(Me.FindForm)

        ' Unlike the two export paths, this copies the open page back without calling
        ' SetForeground first.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If

        ' The range is PageCount + 4, while the loop reports only the first index of each spread.
        dlgProgress.InitProgress(PageCount + 4, TRE("Processing Page No.") & ": ")

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The folder is deleted and recreated, so thumbnails of pages that were removed or moved
        ' do not survive the rebuild.
        If Directory.Exists(thumbPath) Then Directory.Delete(thumbPath, True)
        If Directory.Exists(thumbPath) = False Then Directory.CreateDirectory(thumbPath)

        'generate thumbnails PagesNumber
        For Index = 0 To PageCount Step 2
            ' A cancel stops the loop between spreads, and the thumb list below is then reloaded
            ' with only the spreads already made.
            If dlgProgress.IsExit = True Then Exit For
            dlgProgress.DoProgress()

            'Make thumb page
            dlgProgress.DoProgress()
            dlgProgress.UpdateProgress(Index)
            ' MakeThumbPage is called without a folder or scale, so it writes into thumbPath at
            ' scale 1.
            Call MakeThumbPage(Index)
        Next
        dlgProgress.Dispose()
        dlgProgress = Nothing

        ' The thumb list is reloaded only when one is attached.
        If m_thumbList IsNot Nothing Then m_thumbList.LoadThumbBackgrounds(thumbPath, pagesSet, AlbumDirection)

        GC.Collect()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Proof to PDF: each spread is rendered by MakeThumbPage at scale 2 into the scratch CH folder,
    ''' the two halves are joined into img###.png, and PdfUtil.CreatePdf puts one on each page.
    ''' </summary>
    Public Sub CreatePdfAlbum(ByVal savePath As String, ByVal quality As Enums.PreviewQuality)
        Dim dlgProgress As ProgressDialog = New ProgressDialog(Me.FindForm)
        ' The trailing backslash is needed because file names are appended to tempDir by plain
        ' concatenation.
        Dim tempDir As String = Path.Combine(CommonUtil.GetTempDir(), "CH") & "\"
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetForeground()
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData
        End If
        Call InitEffects()
        ' The scratch folder is cleared and recreated on every run, so it holds only images from
        ' this run.
        CommonUtil.TryDeleteDirectory(tempDir)
        Directory.CreateDirectory(tempDir)
        dlgProgress.InitProgress(PageCount, TRE("Processing Page No.") & ": ")
        For i As Integer = 0 To PageCount Step 2
            If dlgProgress.IsExit Then Exit For
            dlgProgress.DoProgress()
            dlgProgress.UpdateProgress(CStr(i))
            ' Scale 2 renders each spread at twice the thumbnail size into tempDir, as ###.jpg
            ' files named by page number.
            MakeThumbPage(i, tempDir, 2)
            ' Each pass writes one image numbered by spread, e.g. i = 4 gives img003.png. The
            ' first pass (i = 0) and a pass with i = PageCount get True. Quality maps to 95
            ' (High), 15 (Low) or 50 (anything else).
            ImageFunctions.UniteTwoPictures(tempDir & Format(LeftPage(i), "000") & ".jpg", tempDir & Format(Me(i + 1), "000") & ".jpg", tempDir & "img" & Format(i \ 2 + 1, "000") & ".png",
                                            i = 0 OrElse i = PageCount, If(quality = Enums.PreviewQuality.High, 95, If(quality = Enums.PreviewQuality.Low, 15, 50)))
        Next
        ' The PDF is built only when no cancel happened; after a cancel the joined images are left
        ' in the CH folder.
        If Not dlgProgress.IsExit Then PdfUtil.CreatePdf(savePath, dlgProgress, AlbumDirection, True)
        dlgProgress.Dispose()
        dlgProgress = Nothing
    End Sub

    ''' <summary>
    ''' nPage is the first index of a spread. A Nothing thumbDir means thumbPath is used, and scale
    ''' is passed straight to DoublePagePaste.
    ''' </summary>
    Private Sub MakeThumbPage(ByVal nPage As Integer, Optional ByVal thumbDir As String = Nothing, Optional ByVal scale As Single = 1)
        Dim arrPage = New ArrayList
        Dim i As Integer
        Dim j As Integer, k As Integer
        Dim photoCount As Integer
        Dim pageNum As Integer
        Dim pagedata As Object
        Dim strLeftThumbName As String
        Dim strRightThumbName As String

        System.Windows.Forms.Application.DoEvents()

        'Add background (replicate background)
        For i = 0 To 1
            ' Get page data from page set
            pageNum = LeftPage(nPage + i)
            ' As in the slide export, an invalid page still adds a Nothing entry, so the list
            ' opens with exactly two background slots.
            If (pageNum >= 1) AndAlso (pageNum <= PageCount) Then
                pagedata = pagesSet.GetTemplateData(pageNum, 0)
                If System.IO.File.Exists(pagedata.FileName) = False Then
                    pagedata.FileName = ""
                End If
                ' A transparent background with no image is painted gray, so an empty page does
                ' not render as a fully transparent page.
                If pagedata.BackColor.Equals(Color.FromArgb(0, 0, 0, 0)) AndAlso pagedata.FileName.Length = 0 Then
                    pagedata.BackColor = Color.Gray
                End If
                ' Right-page items are moved by PageWidth onto the shared double-width canvas.
                If i = 1 Then
                    ' Calculate new location for stamp in double album
                    pagedata.X += PageWidth
                End If
                arrPage.Add(pagedata)
            Else
                arrPage.Add(Nothing)
            End If
        Next

        'Add photo
        For i = 0 To 1
            ' Get page data from page set
            pageNum = LeftPage(nPage + i)
            ' A count of 0 makes the inner loop add nothing for that page.
            photoCount = pagesSet.GetTemplateCount(pageNum)
            For j = 1 To photoCount
                pagedata = pagesSet.GetTemplateData(pageNum, j)
                If i = 1 Then
                    'calculate new location for photo in double album
                    pagedata.X += PageWidth
                End If
                If System.IO.File.Exists(pagedata.FileName) = False Then
                    pagedata.FileName = ""
                End If
                arrPage.Add(pagedata)
            Next
        Next


        'Add personalization 
        For i = 0 To 1
            pageNum = LeftPage(nPage + i)
            photoCount = pagesSet.GetTemplateForegroundCount(pageNum)
            For j = 1 To photoCount
                pagedata = pagesSet.GetTemplateForegroundData(pageNum, j)

                If i = 1 Then
                    'calculate new location for photo in double album
                    pagedata.X += PageWidth
                End If

                If System.IO.File.Exists(pagedata.FileName) = False Then
                    pagedata.FileName = ""
                End If
                arrPage.Add(pagedata)
            Next
        Next


        'Add text
        For i = 0 To 1
            pageNum = LeftPage(nPage + i)
            photoCount = pagesSet.GetTemplateTextCount(pageNum)
            For j = 1 To photoCount
                pagedata = pagesSet.GetTemplateTextData(pageNum, j)

                If i = 1 Then
                    ' calculate new location for text in double album
                    pagedata.X += PageWidth
                End If

                arrPage.Add(pagedata)
            Next
        Next

        For i = 0 To 1
            'harmony pic
            If System.IO.File.Exists(projectDir & "Paint" & (nPage + i) & ".pfx") Then
                pagedata = New TemplateProperty()
                pagedata.ImageView = TemplatesImageView.Crop
                pagedata.RotateAngle = 0
                pagedata.Flip = TemplatesImageFlip.None
                pagedata.BackColor = Color.FromArgb(0, 0, 0, 0)
                pagedata.ShapeType = TemplatesShape.Rectangle
                pagedata.ShadowType = TemplatesShadow.None
                pagedata.ShadowColor = Color.Black
                pagedata.GlowColor = Color.FromArgb(0, 0, 0, 0)
                pagedata.GlowFrame = Color.FromArgb(0, 0, 0, 0)
                pagedata.FrameColor = Color.FromArgb(0, 0, 0, 0)
                pagedata.FrameSize = 0
                pagedata.LockType = TemplatesLock.None

                pagedata.X = 0
                pagedata.Y = 0
                pagedata.Width = PageWidth
                pagedata.Height = PageHeight
                pagedata.CropX = 0
                pagedata.CropY = 0
                ' The crop rectangle is set to the item's full width and height.
                pagedata.CropWidth = pagedata.Width
                pagedata.CropHeight = pagedata.Height
                If i = 1 Then
                    pagedata.X += PageWidth
                End If
                pagedata.FileName = projectDir & "Paint" & (nPage + i) & ".pfx"
                arrPage.Add(pagedata)
            End If
        Next

        ' If(thumbDir, thumbPath) falls back to thumbPath when no folder is given; a left page
        ' number of 5 gives "005.jpg".
        strLeftThumbName = If(thumbDir, thumbPath) & Format(LeftPage(nPage), "000") & ".jpg"
        ' The right name uses the class's default member for index nPage + 1, formatted the same
        ' way.
        strRightThumbName = If(thumbDir, thumbPath) & Format(Me(nPage + 1), "000") & ".jpg"
        DoublePagePaste(strLeftThumbName, strRightThumbName, arrPage, scale, 0, False, Color.Gray, Color.Gray, 0, "", "", "", False, 0)

        arrPage.Clear()
        arrPage = Nothing

        ' Resets the cursor after every spread, including calls from CreatePdfAlbum.
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    Private Sub m_thumbList_ThumbMouseDown(ByVal page As Integer) Handles m_thumbList.ThumbMouseDown
        ' Clicks are ignored unless this control's form is the MDI parent's active child.
        If FindForm() IsNot FindForm().MdiParent.ActiveMdiChild Then Exit Sub
        ' Opens the clicked thumbnail's page, passing True as SetPage's second argument.
        SetPage(page, True)
    End Sub
End Class
