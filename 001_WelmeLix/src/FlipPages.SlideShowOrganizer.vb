' Renders the album's pages to files and fills pages with photos from the photo strip. The
' slide-show export and the thumbnail rebuild both first copy the visible pages' edits back into
' pagesSet. They then walk the album one spread at a time (i = 0, 2, 4 … up to PageCount),
' rendering each spread either into Slide files in the temp directory or through MakeThumbPage.
' The export then packs the Slide files, an optional audio entry and the album settings into a
' language-tagged archive and passes it to AddToSelfExtract. OrganizerAlbum places photos into
' page layouts copied from imagesPerPage, adds pages as needed, then returns the view to page 1
' and marks the album unsaved.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Public Class FlipPages
    Inherits System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Renders every spread to a temp slide image, then, unless cancelled, builds the archive and
    ''' self-extracting output at savePath; the progress dialog is created here and released at the
    ''' end on both paths.
    ''' </summary>
    Public Sub ExportSlideShowAlbum(savePath As String, _
                                    albumHeader As String, _
                                    albumFooter As String, _
                                    albumHeaderAlignment As String, _
                                    albumFooterAlignment As String, _
                                    albumAudio As String, _
                                    albumBackColor As Integer, _
                                    albumRepeat As Boolean, _
                                    quality As Enums.PreviewQuality)

        ' A blank path returns before any dialog or temp file is created.
        If String.IsNullOrWhiteSpace(savePath) = True Then
            Return
        End If

        ' Kept in a field because the ProgressDlg helpers called below work through it.
        Me._progressDlg = New ProgressDialog(Me.FindForm())
        Dim slideArray As New ArrayList
        Dim languageCode As String
        Dim i As Integer
        Dim j As Integer
        Dim pageNum As Integer
        Dim tLeft As Integer
        Dim templateData As Object
        Dim templateCount As Integer

        ' The visible page controls hold edits not yet in pagesSet, so each is brought forward and
        ' its data copied back, but only for a page number within 1..m_pageCount.
        If ((Me.CurentRightPage > 0) AndAlso (Me.CurentRightPage <= Me.m_pageCount)) Then
            Me.pgeRight.SetForeground()
        End If
        If ((Me.CurentLeftPage > 0) AndAlso (Me.CurentLeftPage <= Me.m_pageCount)) Then
            Me.pgeLeft.SetForeground()
        End If
        If ((Me.CurentRightPage > 0) AndAlso (Me.CurentRightPage <= Me.m_pageCount)) Then
            Me.pagesSet(Me.CurentRightPage) = Me.pgeRight.GetPageData
        End If
        If ((Me.CurentLeftPage > 0) AndAlso (Me.CurentLeftPage <= Me.m_pageCount)) Then
            Me.pagesSet(Me.CurentLeftPage) = Me.pgeLeft.GetPageData
        End If
        Me.InitEffects()

        ' The total is PageCount because each spread below advances the progress twice, once per
        ' page.
        Me._totalProgressCount = Me.PageCount
        Me.ProgressDlgInitProgress(TRE("Processing Slide No.") + ": ", _
                                   BackgroundRunner.RunActionType.ExportSlideShow)

        ' Each pass handles one spread, so PageCount 4 gives i = 0, 2, 4; pages are resolved
        ' through LeftPage(i + 0) and LeftPage(i + 1).
        For i = 0 To Me.PageCount Step 2
            If Me.ProgressDlgIsExit(BackgroundRunner.RunActionType.ExportSlideShow) Then
                Exit For
            End If
            ' slideArray is rebuilt per spread in a fixed order: backgrounds, image slots,
            ' foregrounds, texts, then paint overlays.
            slideArray.Clear()
            System.Windows.Forms.Application.DoEvents()

            ' The first two entries are the left and right backgrounds (template slot 0); Nothing
            ' is added for an out-of-range page so the right background stays at index 1.
            For tLeft = 0 To 1
                pageNum = Me.LeftPage(i + tLeft)
                If ((pageNum >= 1) AndAlso (pageNum <= Me.PageCount)) Then
                    templateData = Me.pagesSet.GetTemplateData(pageNum, 0)
                    ' A missing image file is blanked so the renderer gets an empty name instead
                    ' of a bad path.
                    If (System.IO.File.Exists(templateData.FileName) = False) Then
                        templateData.FileName = ""
                    End If
                    ' A fully transparent background with no image would render as nothing, so it
                    ' becomes gray.
                    If (templateData.BackColor.Equals(System.Drawing.Color.FromArgb(0, 0, 0, 0)) AndAlso (templateData.FileName.Length = 0)) Then
                        templateData.BackColor = System.Drawing.Color.Gray
                    End If
                    ' Right-page items are moved into the right half of the double-width slide,
                    ' e.g. X 50 with PageWidth 600 becomes 650.
                    If (tLeft = 1) Then
                        templateData.X += Me.PageWidth
                    End If
                    slideArray.Add(templateData)
                Else
                    slideArray.Add(Nothing)
                End If
            Next


            ' Image slots run from 1 because slot 0 is the background already added above.
            For tLeft = 0 To 1
                pageNum = Me.LeftPage(i + tLeft)
                templateCount = Me.pagesSet.GetTemplateCount(pageNum)
                For j = 1 To templateCount
                    templateData = Me.pagesSet.GetTemplateData(pageNum, j)

                    If (tLeft = 1) Then
                        templateData.X += Me.PageWidth
                    End If
                    If (System.IO.File.Exists(templateData.FileName) = False) Then
                        templateData.FileName = ""
                    End If

                    slideArray.Add(templateData)
                Next
            Next


            ' Foreground items get the same right-page shift and missing-file blanking as the
            ' image slots.
            For tLeft = 0 To 1
                pageNum = Me.LeftPage(i + tLeft)
                templateCount = Me.pagesSet.GetTemplateForegroundCount(pageNum)
                For j = 1 To templateCount
                    templateData = Me.pagesSet.GetTemplateForegroundData(pageNum, j)

                    If (tLeft = 1) Then
                        templateData.X += Me.PageWidth
                    End If
                    If (System.IO.File.Exists(templateData.FileName) = False) Then
                        templateData.FileName = ""
                    End If
                    slideArray.Add(templateData)
                Next
            Next


            ' Text items carry no file, so only the right-page shift applies.
            For tLeft = 0 To 1
                pageNum = Me.LeftPage(i + tLeft)
                templateCount = Me.pagesSet.GetTemplateTextCount(pageNum)
                For j = 1 To templateCount
                    templateData = Me.pagesSet.GetTemplateTextData(pageNum, j)

                    If (tLeft = 1) Then
                        templateData.X += Me.PageWidth
                    End If
                    slideArray.Add(templateData)
                Next
            Next


            ' Paint overlays are looked up by spread index, e.g. i = 2 checks Paint2.pfx and
            ' Paint3.pfx; each one is placed at 0,0 and covers both pages, with the crop equal to
            ' its full size.
            For j = 0 To 1
                If System.IO.File.Exists(Me.projectDir + "Paint" + CStr(i + j) + ".pfx") Then
                    templateData = New TemplateProperty()
                    templateData.ImageView = TemplatesImageView.Crop
                    templateData.RotateAngle = 0
                    templateData.Flip = TemplatesImageFlip.None
                    templateData.BackColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
                    templateData.ShapeType = TemplatesShape.Rectangle
                    templateData.ShadowType = TemplatesShadow.None
                    templateData.ShadowColor = System.Drawing.Color.Black
                    templateData.GlowColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
                    templateData.GlowFrame = System.Drawing.Color.FromArgb(0, 0, 0, 0)
                    templateData.FrameColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
                    templateData.FrameSize = 0
                    templateData.LockType = TemplatesLock.None
                    templateData.X = 0
                    templateData.Y = 0
                    templateData.Width = Me.PageWidth * 2
                    templateData.Height = Me.PageHeight
                    templateData.CropX = 0
                    templateData.CropY = 0
                    templateData.CropWidth = templateData.Width
                    templateData.CropHeight = templateData.Height
                    templateData.FileName = Me.projectDir + "Paint" + CStr(i + j) + ".pfx"
                    slideArray.Add(templateData)
                End If
            Next

            ' Two steps per spread keep the count in line with the PageCount total set above.
            Me.ProgressDlgDoProgress(BackgroundRunner.RunActionType.ExportSlideShow)
            Me.ProgressDlgDoProgress(BackgroundRunner.RunActionType.ExportSlideShow)
            Me.ProgressDlgUpdateProgress(CStr(i), BackgroundRunner.RunActionType.ExportSlideShow)

            ' Render scale is 1.7 by default, 3.0 for High and 1.0 for Low.
            Dim pageResolution As Single = 1.7
            If quality = Enums.PreviewQuality.High Then
                pageResolution = 3.0
            ElseIf quality = Enums.PreviewQuality.Low Then
                pageResolution = 1.0
            End If

            ' Writes the spread as two files in the temp directory, named "Slide" plus LeftPage(i)
            ' and "Slide" plus Me(i + 1).
            ImageFunctions.DoublePagePaste(IO.Path.Combine(CommonUtil.GetTempDir, "Slide" + CStr(Me.LeftPage(i))),
                            IO.Path.Combine(CommonUtil.GetTempDir, "Slide" + CStr(Me(i + 1))),
                            slideArray,
                            pageResolution,
                            0,
                            False,
                            Color.Gray,
                            Color.Gray,
                            0,
                            "",
                            "",
                            "",
                            False,
                            0)
        Next

        ' A cancelled export skips the archive and output steps but still falls through to the
        ' cleanup below.
        If Not Me.ProgressDlgIsExit(BackgroundRunner.RunActionType.ExportSlideShow) Then
            ' The code becomes the extension of the temp archive; a language not listed here
            ' leaves languageCode unassigned.
            Select Case ProgramLanguage
                Case Language.English
                    languageCode = "ENG"

                Case Language.Flemish
                    languageCode = "FLM"

                Case Language.French
                    languageCode = "FRN"

                Case Language.German
                    languageCode = "GER"

                Case Language.Hebrew
                    languageCode = "HEB"

                Case Language.China
                    languageCode = "CHN"

                Case Language.Turkish
                    languageCode = "TUR"

                Case Language.Spanish
                    languageCode = "SPN"

                Case Language.Portuguese
                    languageCode = "PRT"

                Case Language.Greek
                    languageCode = "GRK"

                Case Language.Russian
                    languageCode = "RUS"

                Case Language.Italian
                    languageCode = "ITA"
            End Select

            Dim filesName As String = ""
            Dim archiveFiles As cArchive
            ' The archive's file list is Chr(1)-separated and names Slide1..SlideN; for PageCount
            ' 2 it is "<temp>\Slide1", Chr(1), "<temp>\Slide2", Chr(1).
            For i = 1 To Me.PageCount
                filesName &= CommonUtil.GetTempDir() + "\Slide" + CStr(i) + Chr(1)
            Next
            ' The audio entry is taken from the system temp path, not from CommonUtil.GetTempDir.
            If albumAudio.Length > 0 Then
                filesName &= System.IO.Path.GetTempPath() + "\Audio0" + Chr(1)
            End If
            archiveFiles = New cArchive(CommonUtil.GetTempDir() + "\temp." + languageCode, filesName)


            archiveFiles.m_albumLanguage = ProgramLanguage
            archiveFiles.m_albumDirection = AlbumDirection
            archiveFiles.m_albumHeight = Me.m_pageHeight
            ' The page width goes into the field named m_albumWeight.
            archiveFiles.m_albumWeight = Me.m_pageWidth

            archiveFiles.m_albumHeader = albumHeader
            archiveFiles.m_albumFooter = albumFooter
            archiveFiles.m_albumHeaderAlignment = albumHeaderAlignment
            archiveFiles.m_albumFooterAlignment = albumFooterAlignment
            archiveFiles.m_albumBackColor = albumBackColor
            archiveFiles.m_albumRepeat = albumRepeat
            archiveFiles.m_albumAudioFileName = ""
            ' Only the extension of the chosen audio file is kept, e.g. "song.mp3" is recorded as
            ' "Audio.mp3".
            If albumAudio.Length > 0 Then
                archiveFiles.m_albumAudioFileName = "Audio" + System.IO.Path.GetExtension(albumAudio)
            End If

            ' The properties are written into the same temp archive that AddToSelfExtract reads
            ' next.
            archiveFiles.WriteProperties(CommonUtil.GetTempDir() + "\temp." + languageCode)

            archiveFiles = Nothing
            ' The target folder is created first so that writing savePath can find its directory.
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(savePath)) = False Then
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(savePath))
            End If
            AddToSelfExtract(CommonUtil.GetSlideShowDatPath(), CommonUtil.GetTempDir() + "\temp." + languageCode, savePath)
        End If

        slideArray.Clear()
        slideArray = Nothing

        ' This runs for both finished and cancelled exports.
        If Me._progressDlg IsNot Nothing Then
            Me._progressDlg.TryClose()
            Me._progressDlg.Dispose()
            Me._progressDlg = Nothing
        End If
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Appends pages, or replaces all pages, filled with photo-strip images laid out by cycling
    ''' through imagesPerPage until every chosen image has a slot.
    ''' </summary>
    Public Sub OrganizerAlbum(ByRef imagesPerPage As ArrayList,
                              ByVal existingPages As OrganizerExistingPages,
                              ByVal imagesToUse As OrganizerImagesToUse,
                              ByVal sameTemplate As Boolean,
                              ByVal backgroundPath As String)

        Dim tempObj As PageProperty


        Dim leftPageNumber, ima, i, j, pageTemplateCount, numImagesInTemplate As Integer
        Dim imaList2 As ArrayList
        Dim imaList As ArrayList
        Dim template As System.Drawing.Bitmap = Nothing
        ' The album-wide "Main" entry is kept, or created if missing, so it can be re-added after
        ' the pages are cleared.
        Dim tagData As Object = Me.pagesSet("Main")
        Dim mainData As AlbumProperty = If(tagData Is Nothing, New AlbumProperty, CType(tagData, AlbumProperty))

        ' DeletePages restarts from an empty two-page album at page 1; any other choice appends
        ' after the last page.
        If (existingPages = OrganizerExistingPages.DeletePages) Then
            Me.InitPages()
            Me.pagesSet.Add("Main", mainData)
            leftPageNumber = 1
            Me.PageCount = 2
        Else
            leftPageNumber = Me.PageCount + 1
        End If

        ' The photos come from the album's photo strip, in tile order: imaList2 their file names,
        ' imaList their thumbnails (only the proportions count for the crop).
        imaList = New ArrayList
        imaList2 = New ArrayList
        ' Used to skip images that already appear anywhere in the album when only unused images
        ' are wanted.
        Dim usedImages As ArrayList = Me.pagesSet.GetAllImages()
        ' Any other imagesToUse value falls through the Select and keeps every tile.
        For Each tile As Img In Me.m_imgList.pnlMain.Controls
            Select Case imagesToUse
                Case OrganizerImagesToUse.SelectedImages
                    If Not tile.IsSelected Then Continue For
                Case OrganizerImagesToUse.UnusedImages
                    If usedImages.Contains(tile.GetImageFileName(0)) Then Continue For
            End Select
            imaList2.Add(tile.GetImageFileName(0))
            imaList.Add(tile.GetImage())
        Next
        ' This is the total number of chosen photos, which ends the fill loop.
        numImagesInTemplate = imaList.Count
        ima = 0
        ' The background is loaded once, with its separators adjusted for the platform, and serves
        ' as the crop source for slot 0 on every filled page.
        If backgroundPath.Length > 0 Then
            template = New System.Drawing.Bitmap(backgroundPath.Replace("\", IO.Path.DirectorySeparatorChar))
        End If
        ' Layouts are reused in order until the photos run out; e.g. 5 photos with slot counts [2,
        ' 3] fill page 1 with photos 1–2 and page 2 with photos 3–5, after which ima = 5 ends both
        ' loops.
        While (ima < numImagesInTemplate)
            For i = 0 To imagesPerPage.Count - 1
                tempObj = CType(imagesPerPage(i), PageProperty)

                pageTemplateCount = tempObj.TemplateCount

                ' Pages are added two at a time whenever the next page number passes the current
                ' count.
                If (leftPageNumber > Me.PageCount) Then
                    Me.AddPages(2, Me.PageCount)
                End If
                Me.AddTemplate(leftPageNumber, tempObj)
                Me.pagesSet.SetBackground(leftPageNumber, backgroundPath)
                ' With no background path, template is Nothing here.
                Me.pagesSet.SetCropSize(leftPageNumber, 0, template)

                For j = 1 To pageTemplateCount
                    ' If photos run out in the middle of a layout, the rest of its slots stay
                    ' empty and the whole fill stops; e.g. with 5 photos and [4], page 2 gets
                    ' photo 5 and then exits at j = 2.
                    If ((ima + j) > numImagesInTemplate) Then
                        Exit While
                    End If
                    Me.pagesSet.SetTemplate(leftPageNumber, j, CStr(imaList2((ima + j) - 1)))
                    Me.pagesSet.SetCropSize(leftPageNumber, j, imaList((ima + j) - 1))
                Next
                ' ima advances by the layout's full slot count, which is what leftPageNumber and
                ' the exit test below rely on.
                ima += pageTemplateCount
                leftPageNumber += 1
                If (ima >= numImagesInTemplate) Then
                    Exit For
                End If
            Next
        End While
        imaList.Clear()
        imaList = Nothing
        imaList2.Clear()
        imaList2 = Nothing
        ' The background bitmap is disposed once all pages that used it for cropping are done.
        If (template IsNot Nothing) Then
            template.Dispose()
            template = Nothing
        End If

        ' The page menu, view, undo state and saved flag are updated after the new pages exist.
        Me.RefreshPageMenu()
        Me.SetPage(1, False)
        Me.UndoRedo()
        Me.IsSaved = False

    End Sub

    ''' <summary>
    ''' Rebuilds every spread's thumbnail in thumbPath with a local progress dialog, then reloads
    ''' the thumb list's backgrounds from that folder.
    ''' </summary>
    Public Sub UpdateThumb()
        Me.InitEffects()
        Dim progressDlg As New ProgressDialog(Me.FindForm())

        ' Visible page edits are copied back first so the thumbnails match what is on screen.
        If (((Me.CurentRightPage > 0) AndAlso (Me.CurentRightPage <= Me.m_pageCount))) Then
            Me.pagesSet(Me.CurentRightPage) = Me.pgeRight.GetPageData
        End If
        If (((Me.CurentLeftPage > 0) AndAlso (Me.CurentLeftPage <= Me.m_pageCount))) Then
            Me.pagesSet(Me.CurentLeftPage) = Me.pgeLeft.GetPageData
        End If

        ' The range is PageCount + 4, while the loop advances by two per spread.
        progressDlg.InitProgress(Me.PageCount + 4, TRE("Processing Page No.") + ": ")
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Deleting and recreating the folder clears thumbnails of pages that no longer exist.
        If System.IO.Directory.Exists(Me.thumbPath) Then
            System.IO.Directory.Delete(Me.thumbPath, True)
        End If
        If System.IO.Directory.Exists(Me.thumbPath) = False Then
            System.IO.Directory.CreateDirectory(Me.thumbPath)
        End If

        Dim i As Integer
        ' One MakeThumbPage call per spread, with the same i = 0, 2, 4 … stepping as the export;
        ' cancelling stops the loop but still reloads the thumb list from whatever was written.
        For i = 0 To Me.PageCount Step 2
            If progressDlg.IsExit Then
                Exit For
            End If
            progressDlg.DoProgress()
            progressDlg.DoProgress()
            progressDlg.UpdateProgress(CStr(i))
            Me.MakeThumbPage(i)
        Next i
        progressDlg.Dispose()
        progressDlg = Nothing
        ' The thumb list is optional, and its backgrounds are refreshed only when it exists.
        If (Me.m_thumbList IsNot Nothing) Then
            Me.m_thumbList.LoadThumbBackgrounds(Me.thumbPath, Me.pagesSet, Me.AlbumDirection)
        End If
        GC.Collect()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

End Class
