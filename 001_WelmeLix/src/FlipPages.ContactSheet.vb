' Builds printable contact sheets for the whole album in two passes. The first pass renders each
' two-page spread into image files in a fresh CH folder under the temp directory. It does this by
' gathering the spread's background, image, foreground, text and paint-layer items into one list
' and handing that list to ImageFunctions.DoublePagePaste. The second pass reads those files back
' by page number and lays up to eight of them on each JPEG sheet, with frames and captions, in a
' new numbered folder. The progress dialog's exit flag is checked in both passes, and the CH
' folder is removed at the end whether or not the export finished.
Option Compare Text
Imports System.Drawing.Printing

Imports System.Math
Imports System.IO
Imports System.Drawing.Drawing2D
Partial Public Class FlipPages
    Inherits PictureBox

    ''' <summary>
    ''' Takes the parent output folder, the sheet background as an ARGB integer, and a quality value
    ''' that scales the sheet; the results are JPEG files on disk and, in some cases, a print
    ''' preview.
    ''' </summary>
    Public Sub ExportContactSheetAlbum(savePath As String, albumBackColor As Integer, quality As Integer)

        Dim dlg As New ProgressDialog(Me.FindForm)



        ' sizesArr and pointsArr hold the eight thumbnail sizes and positions in sheet units,
        ' which are multiplied by 10 to get pixels; filesArr and captionsArr hold per-slot data
        ' for one sheet; leftRightPagesFiles holds the items of one spread.
        Dim sizesArr As New ArrayList
        Dim pointsArr As New ArrayList
        Dim filesArr As New ArrayList
        Dim captionsArr As New ArrayList
        Dim leftRightPagesFiles As New ArrayList


        Dim i As Integer
        Dim j As Integer
        Dim tLPag As Integer
        Dim arraysCount As Integer
        Dim currentPage As Integer
        Dim itemIndex As Integer
        Dim sheetImg As Image
        'Save Left and Right Current Page Fot not lose Changes
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pgeRight.SetForeground()
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pgeLeft.SetForeground()
        If CurentRightPage > 0 AndAlso CurentRightPage <= m_pageCount Then pagesSet.Item(CurentRightPage) = pgeRight.GetPageData
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then pagesSet.Item(CurentLeftPage) = pgeLeft.GetPageData

        'End Save Left and Right Current Page 

        Dim item As Object = Nothing

        Dim pointF As PointF = New PointF()
        ' Frame and caption color, opaque black unless the album background is opaque black too,
        ' in which case it is switched to white further down.
        Dim mbc As Color = Color.FromArgb(0, 0, 0)

        InitEffects()

        dlg.InitProgress(Me.PageCount, TRE("Processing Page No.") & ": ")

        ' Wiping and recreating CH stops .dat files from an earlier run from being picked up by
        ' the File.Exists checks in the sheet pass.
        If System.IO.Directory.Exists(CommonUtil.GetTempDir() & "\CH") Then

            System.IO.Directory.Delete(CommonUtil.GetTempDir() & "\CH", True)

        End If
        System.IO.Directory.CreateDirectory(CommonUtil.GetTempDir() & "\CH")

        ' Walks the album one spread at a time; LeftPage maps each of the two positions to a page
        ' number, and numbers outside 1..PageCount are skipped.
        For currentPage = 0 To PageCount Step 2


            If dlg.IsExit Then Exit For
            leftRightPagesFiles.Clear()
            Application.DoEvents()
            For leftOrRight = 0 To 1
                tLPag = LeftPage(CInt(currentPage + leftOrRight))
                ' Background layer (template index 0) first: a missing image file is blanked, and
                ' a fully transparent background with no image is shown gray; out-of-range sides
                ' add Nothing, so the list always starts with exactly two background entries.
                If tLPag >= 1 AndAlso tLPag <= PageCount Then 'i and j = left page
                    item = pagesSet.GetTemplateData(tLPag, 0)
                    If File.Exists(item.FileName) = False Then item.FileName = ""
                    If item.BackColor.Equals(Color.FromArgb(0, 0, 0, 0)) AndAlso item.FileName.Length = 0 Then item.BackColor = Color.Gray
                    ' Right-page items are shifted by PageWidth because both pages share one
                    ' canvas twice a page wide; for example, X=40 on a 600-wide page becomes 640.
                    If leftOrRight = 1 Then item.X = item.X + PageWidth
                    leftRightPagesFiles.Add(item)
                Else
                    leftRightPagesFiles.Add(Nothing)

                End If
            Next

            ' Then the regular template items of both pages, followed by the foreground items and
            ' then the text items, so the list keeps this layer order for DoublePagePaste.
            For leftOrRight = 0 To 1
                tLPag = LeftPage(CInt(currentPage + leftOrRight))
                If tLPag >= 1 AndAlso tLPag <= PageCount Then 'i and j = left page
                    arraysCount = pagesSet.GetTemplateCount(tLPag)
                    For i = 1 To arraysCount
                        item = pagesSet.GetTemplateData(tLPag, i)

                        If leftOrRight = 1 Then item.X = item.X + PageWidth
                        If File.Exists(item.FileName) = False Then item.FileName = ""

                        leftRightPagesFiles.Add(item)
                    Next i
                End If
            Next
            For leftOrRight = 0 To 1
                tLPag = LeftPage(CInt(currentPage + leftOrRight))
                If tLPag >= 1 AndAlso tLPag <= PageCount Then 'i and j = left page
                    arraysCount = pagesSet.GetTemplateForegroundCount(tLPag)
                    For i = 1 To arraysCount
                        item = pagesSet.GetTemplateForegroundData(tLPag, i)

                        If leftOrRight = 1 Then item.X = item.X + PageWidth
                        If File.Exists(item.FileName) = False Then item.FileName = ""

                        leftRightPagesFiles.Add(item)

                    Next i
                End If
            Next
            For leftOrRight = 0 To 1
                tLPag = LeftPage(CInt(currentPage + leftOrRight))
                If tLPag >= 1 AndAlso tLPag <= PageCount Then 'i and j = left page
                    arraysCount = pagesSet.GetTemplateTextCount(tLPag)
                    For i = 1 To arraysCount
                        item = pagesSet.GetTemplateTextData(tLPag, i)

                        If leftOrRight = 1 Then item.X = item.X + PageWidth
                        leftRightPagesFiles.Add(item)

                    Next
                End If
            Next
            ' Each paint layer is a new item that covers the whole spread: PageWidth * 2 wide, no
            ' effects, crop equal to its own size.
            For leftOrRight = 0 To 1

                ' Paint layers are looked up by spread position (currentPage + leftOrRight), not
                ' by the mapped page number.
                If System.IO.File.Exists(projectDir & "Paint" & (currentPage + leftOrRight) & ".pfx") Then
                    item = New TemplateProperty()
                    item.ImageView = TemplatesImageView.Crop
                    item.RotateAngle = 0
                    item.Flip = TemplatesImageFlip.None
                    item.BackColor = Color.FromArgb(0, 0, 0, 0)
                    item.ShapeType = TemplatesShape.Rectangle

                    item.ShadowType = TemplatesShadow.None
                    item.ShadowColor = Color.Black


                    item.GlowColor = Color.FromArgb(0, 0, 0, 0)

                    item.GlowFrame = Color.FromArgb(0, 0, 0, 0)
                    item.FrameColor = Color.FromArgb(0, 0, 0, 0)
                    item.FrameSize = 0
                    item.LockType = TemplatesLock.None
                    item.X = 0
                    item.Y = 0

                    item.Width = PageWidth * 2
                    item.Height = PageHeight
                    item.CropX = 0
                    item.CropY = 0
                    item.CropWidth = item.Width
                    item.CropHeight = item.Height


                    item.FileName = projectDir & "Paint" & (currentPage + leftOrRight) & ".pfx"

                    leftRightPagesFiles.Add(item)

                End If

            Next


            dlg.DoProgress()

            dlg.DoProgress()
            dlg.UpdateProgress(currentPage)

            ' Renders the collected list and writes the result into CH under names built from page
            ' numbers; the sheet pass finds these files as CH<n>.dat.
            ImageFunctions.DoublePagePaste(CommonUtil.GetTempDir() & "\CH\CH" & LeftPage(currentPage) & ".dat", CommonUtil.GetTempDir() & "\CH\CH" & Me(currentPage + 1) & ".dat", leftRightPagesFiles, 2, 0, False, Color.Gray, Color.Gray, 0, "", "", "", False, 0)

        Next currentPage


        ' A cancelled first pass skips sheet creation entirely and goes straight to cleanup.
        If dlg.IsExit = False Then
            Dim newFolderIdentifier As String = Nothing
            ' Takes the first unused four-digit folder number; if ContactSheet0001 and
            ' ContactSheet0002 exist, the sheets go to ContactSheet0003.
            For i = 1 To 10000
                If Not Directory.Exists(savePath & "\ContactSheet" & Format(i, "0000")) Then
                    newFolderIdentifier = Format(i, "0000")
                    Exit For
                End If
            Next
            savePath = savePath & "\ContactSheet" & newFolderIdentifier & "\"
            System.IO.Directory.CreateDirectory(savePath)
            ' Inputs 0, 1 and 2 all become 2; any other value passes through unchanged and scales
            ' the whole sheet.
            Select Case quality
                Case 0
                    quality = 2
                Case 1
                    quality = 2
                Case 2
                    quality = 2
            End Select
            ' Sheet layout in abstract units; at quality 2 the sheet is 160 x 240, each caption
            ' band is about 7.62 high and the side margin about 8.08.
            Dim widthA4 As Single = 80 * quality
            Dim heightA4 As Single = 120 * quality
            Dim captionHeight As Single = widthA4 / 21

            Dim thumbMarginX As Single = CSng(heightA4 / 29.7)

            For i = 0 To 7
                If m_pageHeight < m_pageWidth Then
                    ' Landscape pages fill two columns across the margins; at quality 2 each
                    ' thumbnail is about 71.7 x 50.5, since (240 - 5 caption bands) / 4 rows gives
                    ' 50.5.
                    sizesArr.Add(New SizeF((widthA4 - thumbMarginX * 2 - thumbMarginX / 20) / 2, (heightA4 - captionHeight * 5) / 4))
                Else

                    ' Portrait or square pages keep the same row height and take their width from
                    ' the page aspect ratio, e.g. a 600 x 800 page gives about 37.9 x 50.5.
                    sizesArr.Add(New SizeF(((heightA4 - captionHeight * 5) / 4) * (CSng(m_pageWidth) / CSng(m_pageHeight)), (heightA4 - captionHeight * 5) / 4))
                End If
            Next

            For i = 0 To 7
                If m_pageHeight < m_pageWidth Then
                    ' Slots run two per row, with even i on the left and odd i on the right, and a
                    ' gap of margin/20 between the columns.
                    pointF.X = thumbMarginX + (sizesArr(0).Width + thumbMarginX / 20) * (i Mod 2)
                Else
                    ' Portrait thumbnails are centered: the left one ends at the sheet's midline
                    ' and the right one starts just past it.
                    pointF.X = widthA4 / 2 - sizesArr(0).Width + (sizesArr(0).Width + thumbMarginX / 20) * (i Mod 2)
                End If
                ' Each row sits below its own caption band, so row r starts at r thumbnail heights
                ' plus r+1 caption heights; at quality 2 row 3 starts at about 181.9.
                pointF.Y = (sizesArr(0).Height * (i \ 2)) + captionHeight * (i \ 2 + 1)

                pointsArr.Add(New PointF(pointF.X, pointF.Y))
            Next


            ' The first sheet holds only seven pages, which is why one sheet is added when
            ' PageCount is a multiple of 8; for example, 16 pages give 3 sheets (7+8+1) and 10
            ' pages give 2 sheets (7+3).
            dlg.InitProgress(Math.Ceiling(Me.PageCount / 8) + IIf(Me.PageCount Mod 8 <> 0, 0, 1), TRE("Processing Contact Sheet No.") & ": ")
            Dim pagLeft As Integer = 1

            ' With an opaque black background, frames and captions are drawn white so they stay
            ' visible.
            If mbc.Equals(Color.FromArgb(albumBackColor)) = True Then

                mbc = Color.White


            End If

            ' One running number per export, kept in the application settings and incremented at
            ' once; every sheet of this export shows the same number.
            Dim contactsheetindex As Long = CLng(GetSetting("CalvezaPro", "Config", "ContactSheetIndex", 1))
            SaveSetting("CalvezaPro", "Config", "ContactSheetIndex", contactsheetindex + 1)

            For j = 1 To Math.Ceiling(Me.PageCount / 8) + IIf(Me.PageCount Mod 8 <> 0, 0, 1)

                filesArr.Clear()
                captionsArr.Clear()
                ' Pre-filling 21 empty entries guarantees slots 0..7 exist, and any slot not
                ' assigned reads as empty.
                For i = 0 To 20
                    filesArr.Add("")
                    captionsArr.Add("")
                Next i
                ' On the first sheet slot 0 stays empty, which leaves room for the sheet number
                ' label in the top corner.
                For i = IIf(j = 1, 1, 0) To 7

                    ' For non-English album direction, slot pairs swap so pages read right to
                    ' left: i=0 goes to 1, i=1 to 0, i=2 to 3, and so on.
                    itemIndex = CInt(i + IIf(AlbumDirection = ProductDir.English, 0, IIf(i Mod 2 <> 0, -1, 1)))
                    ' pagLeft advances only when that page's file exists, so a missing file leaves
                    ' its slot blank and the same page is tried in the next slot.
                    If File.Exists(CommonUtil.GetTempDir() & "\CH\CH" & pagLeft & ".dat") Then
                        filesArr(itemIndex) = CommonUtil.GetTempDir() & "\CH\CH" & pagLeft & ".dat"
                        captionsArr(itemIndex) = "Page " & Format(pagLeft, "000")
                        pagLeft = pagLeft + 1

                    Else
                        filesArr(itemIndex) = ""
                        captionsArr(itemIndex) = ""

                    End If
                Next i
                If dlg.IsExit = True Then Exit For
                dlg.DoProgress()
                dlg.UpdateProgress(j)


                ' Pixel bitmap at ten times the layout units, e.g. 1600 x 2400 at quality 2.
                sheetImg = New Bitmap(CInt(widthA4 * 10), CInt(heightA4 * 10), Imaging.PixelFormat.Format24bppRgb)
                Dim g As Graphics = Graphics.FromImage(sheetImg)
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                g.SmoothingMode = SmoothingMode.HighQuality
                g.PixelOffsetMode = PixelOffsetMode.HighQuality
                g.CompositingQuality = CompositingQuality.HighSpeed
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                g.Clear(Color.FromArgb(albumBackColor))

                ' draw the contact sheet number 
                Try


                    ' Any exception while building the label only skips the label; the rest of the
                    ' sheet is still drawn.
                    Dim graphicsPath As New GraphicsPath()
                    Dim graphicsPathMatrix As New Matrix()
                    ' The text path is built at size 1, moved so its bounds start at the origin,
                    ' stretched to exactly 150 x 30 and placed at (10,10) over a white box of the
                    ' same size.
                    graphicsPath.AddString("#" & contactsheetindex, FontFamily.GenericSerif, 0, 1.0, New PointF(0, 0), New StringFormat())
                    Dim pagr As RectangleF = graphicsPath.GetBounds()
                    graphicsPathMatrix.Translate(-pagr.Left, -pagr.Top)
                    graphicsPathMatrix.Scale(150 / pagr.Width, 30 / pagr.Height, MatrixOrder.Append)
                    graphicsPathMatrix.Translate(10, 10, MatrixOrder.Append)
                    graphicsPath.Transform(graphicsPathMatrix)

                    g.FillRectangle(Brushes.White, 10, 10, 150, 30)
                    g.FillPath(Brushes.Black, graphicsPath)

                    graphicsPathMatrix.Dispose()
                    graphicsPath.Dispose()
                Catch ex As Exception

                End Try


                ' The index mapping is a permutation of 0..7, so this loop visits every slot once;
                ' an empty file name means no thumbnail.
                For i = 0 To 7
                    itemIndex = CInt(i + IIf(AlbumDirection = ProductDir.English, 0, IIf(i Mod 2 <> 0, -1, 1)))
                    If filesArr(itemIndex).Length > 0 Then

                        img = New Bitmap(CStr(filesArr(itemIndex)).Replace("\", IO.Path.DirectorySeparatorChar))
                        g.DrawImage(img, pointsArr(itemIndex).X * 10, pointsArr(itemIndex).Y * 10, sizesArr(itemIndex).Width * 10, sizesArr(itemIndex).Height * 10)
                        g.DrawRectangle(New Pen(mbc, 1), pointsArr(itemIndex).X * 10, pointsArr(itemIndex).Y * 10, sizesArr(itemIndex).Width * 10, sizesArr(itemIndex).Height * 10)
                        ' The caption starts at the thumbnail's horizontal midpoint, just below
                        ' its bottom edge, at font size 10 times quality.
                        g.DrawString(captionsArr(itemIndex), New Font("Arial", CSng(10 * quality)), New SolidBrush(mbc), (pointsArr(itemIndex).X + (sizesArr(itemIndex).Width / 2)) * 10, (pointsArr(itemIndex).Y + sizesArr(itemIndex).Height + (thumbMarginX / 20)) * 10)
                        img.Dispose()
                        img = Nothing
                    End If

                Next i


                g.Dispose()
                g = Nothing
                ' Sheets are numbered ContactSheet001.jpg onward within the new folder; path
                ' separators are converted for the current platform.
                sheetImg.Save((savePath & "ContactSheet" & Format(j, "000") & ".jpg").Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)

                sheetImg.Dispose()
                sheetImg = Nothing


            Next j

            dlg.Hide()

            ' open the PrintPreview form
            If savePath.IndexOf(CommonUtil.GetSaveAppDir) >= 0 Then

                ' Reached only when the output folder lies under CommonUtil.GetSaveAppDir; the
                ' preview dialog's Page Setup button carries the dialog in its Tag for
                ' PrintDialogButton.
                Doc.DocumentName = "ContactSheet" & newFolderIdentifier
                Dim pp As New PrintPreview()
                pp.btnPageSetup.Tag = pp

                AddHandler pp.btnPageSetup.Click, AddressOf PrintDialogButton


                Doc.PrinterSettings.DefaultPageSettings.Margins.Top = 0
                Doc.PrinterSettings.DefaultPageSettings.Margins.Right = 0
                Doc.PrinterSettings.DefaultPageSettings.Margins.Left = 0
                Doc.PrinterSettings.DefaultPageSettings.Margins.Bottom = 0
                ' Renames the paper size to A4 while keeping the printer's current dimensions, and
                ' sets zero margins in portrait.
                Doc.PrinterSettings.DefaultPageSettings.PaperSize = New PaperSize("A4", Doc.PrinterSettings.DefaultPageSettings.PaperSize.Width, Doc.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                Doc.PrinterSettings.DefaultPageSettings.Landscape = False
                Doc.PrinterSettings.MinimumPage = 1
                ' The page range covers every sheet written, using the same count as the sheet
                ' loop.
                Doc.PrinterSettings.MaximumPage = CInt(Math.Ceiling(Me.PageCount / 8) + IIf(Me.PageCount Mod 8 <> 0, 0, 1))
                Doc.PrinterSettings.FromPage = 1
                Doc.PrinterSettings.ToPage = CInt(Math.Ceiling(Me.PageCount / 8) + IIf(Me.PageCount Mod 8 <> 0, 0, 1))
                pp.Document = Doc
                pp.ShowInTaskbar = True
                pp.Icon = Me.FindForm.Icon
                pp.WindowState = FormWindowState.Maximized
                pp.ShowDialog()
                pp.Dispose()
                pp = Nothing
            End If

        End If


        ' Runs whether or not the export was cancelled, so the temporary page images never outlive
        ' the call.
        CommonUtil.TryDeleteDirectory(IO.Path.Combine(CommonUtil.GetTempDir(), "CH"))


        leftRightPagesFiles.Clear()
        leftRightPagesFiles = Nothing

        dlg.Dispose()
        dlg = Nothing
        GC.Collect()
    End Sub

End Class
