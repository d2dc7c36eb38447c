' Exports the album as JPEG contact sheets in two stages. First, each two-page spread is flattened
' into temporary .dat images in a CH folder by layering its backgrounds, templates, foreground
' items, text and any paint layer. Then those images are read back in page order and laid out
' eight to a sheet in a two-column, four-row grid. Page data comes from pagesSet, so the page
' being edited is written back there before rendering starts. The CH folder is rebuilt at the
' start and deleted at the end, whether the user finishes or cancels through the progress dialog.
' Sheets go into a new numbered ContactSheet folder, carry a stamp number kept in the user's
' settings, and open in a print preview when saved under the application's save folder.
Option Compare Text

Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Public Class Cards
    Inherits PictureBox
    ''' <summary>
    ''' savePath is the parent folder for the new ContactSheet subfolder. albumBackColor is an ARGB
    ''' value used to clear each sheet. quality scales the sheet geometry and caption font: values 0
    ''' to 2 all become 2, and other values pass through unchanged.
    ''' </summary>
    Public Sub ExportContactSheetAlbum(ByVal savePath As String, ByVal albumBackColor As Integer, ByVal quality As Integer)
        Dim prgf As New ProgressDialog(Me.FindForm)
        Dim imgSize As New ArrayList
        Dim imgPosition As New ArrayList
        Dim imgArray As New ArrayList
        Dim txtArray As New ArrayList
        Dim pageArray As New ArrayList
        Dim Temp As Object

        Dim I As Integer, J As Integer, X As Integer, Pg As Integer, Currpage As Integer

        Dim pcount As Integer

        Dim PtPos As New PointF
        Dim letColor As Color = Color.FromArgb(0, 0, 0)
        Dim dt As System.Drawing.Image
        Dim ghic As Graphics

        Dim tmpPage As Integer

        ' The page shown on screen is committed to pagesSet first, so its latest edits appear in
        ' the export; this only happens when the left page lies within 1..m_pageCount.
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pgeLeft.SetForeground()
        End If
        If CurentLeftPage > 0 AndAlso CurentLeftPage <= m_pageCount Then
            pagesSet(CurentLeftPage) = pgeLeft.GetPageData()
        End If
        Call InitEffects()
        prgf.InitProgress(PageCount, TRE("Processing Page No.") & ": ")

        ' Recreating CH empty ensures the File.Exists tests that later decide which sheet slots
        ' are filled only see .dat files from this run.
        If Directory.Exists(CommonUtil.GetTempDir & "\CH") Then
            Directory.Delete(CommonUtil.GetTempDir & "\CH", True)
        End If
        Directory.CreateDirectory(CommonUtil.GetTempDir & "\CH")

        ' Pg walks spreads 1, 3, 5, ... In the loops below, I = 0 and I = 1 address the two pages
        ' of a spread through LeftPage, and pages outside 1..PageCount are skipped.
        For Pg = 1 To PageCount Step 2
            If prgf.IsExit Then
                Exit For
            End If

            ' pageArray holds the layers of one spread in a fixed order: both backgrounds, then
            ' templates, foreground items, text and finally paint layers.
            pageArray.Clear()
            System.Windows.Forms.Application.DoEvents()

            For I = 0 To 1
                tmpPage = LeftPage(Pg + I)

                ' An out-of-range page still gets a Nothing entry, so the two backgrounds always
                ' sit at indices 0 and 1 of pageArray.
                If tmpPage >= 1 AndAlso tmpPage <= PageCount Then
                    Temp = pagesSet.GetTemplateData(tmpPage, 0)
                    If Not File.Exists(Temp.FileName) Then
                        Temp.FileName = ""
                    End If
                    ' A fully transparent background with no image would render blank, so it is
                    ' filled gray instead; a background whose file is missing has its name cleared
                    ' first and lands here if it is also transparent.
                    If Temp.BackColor.Equals(Color.FromArgb(0, 0, 0, 0)) AndAlso Temp.FileName.Length = 0 Then
                        Temp.BackColor = Color.Gray
                    End If

                    ' Both pages share one canvas two page widths wide, so the right page's items
                    ' are shifted by PageWidth; for example, X = 50 on a 1000-wide page becomes
                    ' 1050.
                    If I = 1 Then
                        Temp.X += PageWidth
                    End If
                    pageArray.Add(Temp)
                Else
                    pageArray.Add(Nothing)
                End If
            Next

            For I = 0 To 1
                tmpPage = LeftPage(Pg + I)
                If tmpPage >= 1 AndAlso tmpPage <= PageCount Then
                    pcount = pagesSet.GetTemplateCount(tmpPage)
                    For X = 1 To pcount
                        Temp = pagesSet.GetTemplateData(tmpPage, X)
                        If I = 1 Then
                            Temp.X += PageWidth
                        End If
                        '------ if picture file not found use solid color fill ------
                        If Not File.Exists(Temp.FileName) Then
                            Temp.FileName = ""
                        End If
                        pageArray.Add(Temp)
                    Next
                End If
            Next


            For I = 0 To 1
                tmpPage = LeftPage(Pg + I)
                If tmpPage >= 1 AndAlso tmpPage <= PageCount Then
                    ' Foreground items are appended after all templates of both pages, so they
                    ' come later in the list.
                    pcount = pagesSet.GetTemplateForegroundCount(tmpPage)
                    For X = 1 To pcount
                        Temp = pagesSet.GetTemplateForegroundData(tmpPage, X)
                        If I = 1 Then
                            Temp.X += PageWidth
                        End If
                        '------ if picture file not found use solid color fill ------
                        If Not File.Exists(Temp.FileName) Then
                            Temp.FileName = ""
                        End If

                        pageArray.Add(Temp)
                    Next
                End If
            Next

            '-----------------------------------------show the text -------------------------------------
            For I = 0 To 1
                tmpPage = LeftPage(Pg + I)

                If tmpPage >= 1 AndAlso tmpPage <= PageCount Then
                    ' Text items are added without any file check.
                    pcount = pagesSet.GetTemplateTextCount(tmpPage)
                    For X = 1 To pcount
                        Temp = pagesSet.GetTemplateTextData(tmpPage, X)
                        If I = 1 Then
                            Temp.X += PageWidth
                        End If
                        pageArray.Add(Temp)
                    Next
                End If
            Next

            '-----------------add brush data -----------------------------
            For I = 0 To 1
                ' The paint file name uses the spread position Pg + I, not LeftPage. When the file
                ' exists, Temp is set up as a full-page, uncropped, unrotated, frameless rectangle
                ' with transparent fills that points at it.
                If System.IO.File.Exists(projectDir & "Paint" & CStr(Pg + I) & ".pfx") Then
                    Temp.ImageView = TemplatesImageView.Crop
                    Temp.RotateAngle = 0
                    Temp.Flip = TemplatesImageFlip.None
                    Temp.BackColor = Color.FromArgb(0, 0, 0, 0)
                    Temp.ShapeType = TemplatesShape.Rectangle
                    Temp.ShadowType = TemplatesShadow.None
                    Temp.ShadowColor = Color.Black
                    Temp.GlowColor = Color.FromArgb(0, 0, 0, 0)
                    Temp.GlowFrame = Color.FromArgb(0, 0, 0, 0)
                    Temp.FrameColor = Color.FromArgb(0, 0, 0, 0)
                    Temp.FrameSize = 0
                    Temp.LockType = TemplatesLock.None
                    Temp.X = 0
                    Temp.Y = 0
                    Temp.Width = PageWidth
                    Temp.Height = PageHeight
                    Temp.CropX = 0
                    Temp.CropY = 0
                    Temp.CropWidth = Temp.Width
                    Temp.CropHeight = Temp.Height
                    If I = 1 Then
                        Temp.X += PageWidth
                    End If
                    Temp.FileName = projectDir & "Paint" & CStr(Pg + I) & ".pfx"
                    pageArray.Add(Temp)
                End If
            Next


            ' Two steps per spread match the PageCount total given to InitProgress.
            prgf.DoProgress()
            prgf.DoProgress()
            prgf.UpdateProgress(CStr(Pg))
            ' Renders the whole spread and writes two .dat files into CH, named from LeftPage(Pg)
            ' and Me(Pg + 1). The sheet loop later reads them back as CH1.dat, CH2.dat, ... in
            ' sequence.
            ImageFunctions.DoublePagePaste(CommonUtil.GetTempDir & "\CH\CH" & CStr(LeftPage(Pg)) & ".dat", CommonUtil.GetTempDir & "\CH\CH" & CStr(Me(Pg + 1)) & ".dat", pageArray, 2, 0, False, Color.Gray, Color.Gray, 0, "", "", "", False, 0)
        Next

        ' A cancel skips all saving, but the CH cleanup below still runs.
        If Not prgf.IsExit Then
#Region "save to image file"
            Dim I3 As Integer
            'create contactsheet sub folder
            Dim zY As Single, pCol As Single
            Dim cYear As Long
            Dim subDir As String
            ' Takes the first free folder name from ContactSheet0001 upward, so earlier exports
            ' are kept.
            For I3 = 1 To 10000
                If Not Directory.Exists(savePath & "\ContactSheet" & Format(I3, "0000")) Then
                    subDir = Format(I3, "0000")
                    Exit For
                End If
            Next
            savePath = savePath & "\ContactSheet" & subDir & "\"
            Directory.CreateDirectory(savePath)

            Select Case quality
                Case 0
                    quality = 2
                Case 1
                    quality = 2
                Case 2
                    quality = 2
            End Select

            ' With quality 2 the sheet is 160 × 240 units, a 2:3 portrait. pagesizeY = 160 / 21 ≈
            ' 7.62 is the vertical gap and cellsize = 240 / 29.7 ≈ 8.08 the side margin.
            ' Everything is multiplied by 10 when drawn, giving a 1600 × 2400 pixel bitmap.
            zY = 80 * quality
            pCol = 120 * quality

            Dim pagesizeY As Single = zY / 21
            Dim cellsize As Single = pCol / 29.7

            ' All eight cells get the same size. For wide pages, two cells plus margins fill the
            ' width: (160 − 16.16 − 0.40) / 2 ≈ 71.7. The height is (240 − 5 × 7.62) / 4 ≈ 50.5,
            ' leaving five gaps around four rows. Tall pages keep that height and take their width
            ' from the page aspect ratio.
            For I = 0 To 7
                If m_pageHeight < m_pageWidth Then
                    imgSize.Add(New SizeF(((zY - cellsize * 2) - (cellsize / 20)) / 2, (pCol - pagesizeY * 5) / 4))
                Else
                    imgSize.Add(New SizeF(((pCol - pagesizeY * 5) / 4) * (m_pageWidth / m_pageHeight), (pCol - pagesizeY * 5) / 4))

                End If

            Next

            ' Cells run left to right, then top to bottom: column I Mod 2, row I \ 2. For tall
            ' pages the left column starts at zY / 2 − width, so the pair meets at the centre
            ' line. For wide pages, cell 3 is at X ≈ 8.08 + 72.1 = 80.2 and Y ≈ 50.5 + 2 × 7.62 ≈
            ' 65.7.
            For I = 0 To 7
                If m_pageHeight < m_pageWidth Then
                    PtPos.X = cellsize + (imgSize(0).Width + (cellsize / 20)) * (I Mod 2)
                Else
                    PtPos.X = (zY / 2 - imgSize(0).Width) + (imgSize(0).Width + (cellsize / 20)) * (I Mod 2)
                End If
                PtPos.Y = (imgSize(0).Height * (I \ 2)) + (pagesizeY * ((I \ 2) + 1))
                imgPosition.Add(New PointF(PtPos.X, PtPos.Y))
            Next


            ' The sheet count is Ceiling(PageCount / 8), plus one when PageCount is a multiple of
            ' 8, because the first sheet leaves one slot empty and holds only 7 pages. For
            ' example, 16 pages need 3 sheets (7 + 8 + 1), while 10 pages need 2.
            prgf.InitProgress((Math.Ceiling(PageCount / 8) + IIf(PageCount Mod 8 <> 0, 0, 1)), TRE("Processing Contact Sheet No.") & ": ")
            Currpage = 1
            ' Outlines and captions are black, switching to white only when the album background
            ' is that same opaque black.
            If letColor.Equals(Color.FromArgb(albumBackColor)) Then
                letColor = Color.White
            End If
            ' The stamp number is read and its successor stored once per export, so every sheet of
            ' this export shows the same number.
            cYear = CLng(GetSetting("CalvezaPro", "Config", "ContactSheetIndex", 1))

            SaveSetting("CalvezaPro", "Config", "ContactSheetIndex", CStr(cYear + 1))

            For Pg = 1 To Math.Ceiling(PageCount / 8) + IIf(PageCount Mod 8 <> 0, 0, 1)
                txtArray.Clear()
                imgArray.Clear()
                ' 21 entries are created although only slots 0 to 7 are used; an empty string
                ' marks a slot to skip when drawing.
                For I = 0 To 20
                    txtArray.Add("")
                    imgArray.Add("")
                Next

                ' The first sheet starts at J = 1, leaving one slot blank. For a non-English
                ' direction, X swaps slot pairs (0↔1, 2↔3, ...) to mirror each row; on sheet 1
                ' this puts page 1 in slot 0 and leaves slot 1 empty.
                For J = IIf(Pg = 1, 1, 0) To 7
                    X = J + IIf(AlbumDirection = ProductDir.English, 0, IIf(J Mod 2 <> 0, -1, 1))
                    ' Pages are taken strictly in order from Currpage. Once a CH file is missing,
                    ' Currpage stops advancing and all later slots stay empty.
                    If File.Exists(CommonUtil.GetTempDir & "\CH\CH" & CStr(Currpage) & ".dat") Then
                        imgArray(X) = CommonUtil.GetTempDir & "\CH\CH" & CStr(Currpage) & ".dat"
                        txtArray(X) = "Page " & Format(Currpage, "000")
                        Currpage += 1
                    Else
                        imgArray(X) = ""
                        txtArray(X) = ""
                    End If
                Next
                If prgf.IsExit Then
                    Exit For
                End If
                prgf.DoProgress()

                prgf.UpdateProgress(CStr(Pg))

                dt = New System.Drawing.Bitmap(CInt(zY * 10), CInt(pCol * 10), Imaging.PixelFormat.Format24bppRgb)
                ghic = Graphics.FromImage(dt)
                'Set the Graphics mode for the best results...
                ghic.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                ghic.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                ghic.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
                ghic.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighSpeed
                ghic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit

                ghic.Clear(Color.FromArgb(albumBackColor))
                ' Any error while building the stamp is swallowed, so the sheet is still drawn and
                ' saved without it.
                Try
                    Dim gp As New GraphicsPath
                    Dim m As New Matrix
                    ' The stamp is built at a nominal size of 1. It is then moved to the origin,
                    ' stretched to exactly 150 × 30 and shifted to (10, 10), so it fills the white
                    ' box drawn there whatever its digit count.
                    gp.AddString("#" & cYear, FontFamily.GenericSerif, 0, 1, New PointF(0, 0), New StringFormat())

                    Dim rect As RectangleF = gp.GetBounds()

                    m.Translate(-rect.Left, -rect.Top)
                    m.Scale(150 / rect.Width, 30 / rect.Height, MatrixOrder.Append)
                    m.Translate(10, 10, MatrixOrder.Append)

                    gp.Transform(m)

                    ghic.FillRectangle(Brushes.White, 10, 10, 150, 30)
                    ghic.FillPath(Brushes.Black, gp)


                    m.Dispose()
                    gp.Dispose()
                Catch ex As Exception
                End Try
                ' This uses the same slot mapping as the assignment loop, so each image goes into
                ' the cell chosen for its page. The caption starts at the cell's horizontal
                ' centre, just below the image, in a font of 10 × quality points.
                For J = 0 To 7
                    X = J + IIf(AlbumDirection = ProductDir.English, 0, IIf(J Mod 2 <> 0, -1, 1))
                    If imgArray(X).Length > 0 Then
                        img = New Bitmap(CStr(imgArray(X)).Replace("\", IO.Path.DirectorySeparatorChar))
                        ghic.DrawImage(img, imgPosition(X).X * 10, imgPosition(X).Y * 10, imgSize(X).Width * 10, imgSize(X).Height * 10)
                        ghic.DrawRectangle(New Pen(letColor, 1), imgPosition(X).X * 10, imgPosition(X).Y * 10, imgSize(X).Width * 10, imgSize(X).Height * 10)
                        ghic.DrawString(txtArray(X), New Font("Arial", 10 * quality), New SolidBrush(letColor), (imgPosition(X).X + imgSize(X).Width / 2) * 10, (imgPosition(X).Y + imgSize(X).Height + cellsize / 20) * 10)
                        img.Dispose()
                        img = Nothing
                    End If
                Next
                ghic.Dispose()
                ghic = Nothing
                ' Sheets are saved as ContactSheet001.jpg, ContactSheet002.jpg, ... with the
                ' default JPEG encoder settings; the quality argument only affects layout and font
                ' size.
                dt.Save((savePath & "ContactSheet" & Format(Pg, "000") & ".jpg").Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Jpeg)
                dt.Dispose()
                dt = Nothing
            Next
            prgf.Hide()
            ' The preview opens only when the output lies under the application's save folder. Doc
            ' is set to portrait with zero margins and a page range covering every sheet.
            If savePath.IndexOf(CommonUtil.GetSaveAppDir) >= 0 Then
                Doc.DocumentName = "ContactSheet" & subDir
                Dim PreviewDialog As New PrintPreview
                PreviewDialog.btnPageSetup.Tag = PreviewDialog
                AddHandler PreviewDialog.btnPageSetup.Click, AddressOf PrintDialogButton
                Doc.PrinterSettings.DefaultPageSettings.Margins.Top = 0
                Doc.PrinterSettings.DefaultPageSettings.Margins.Right = 0
                Doc.PrinterSettings.DefaultPageSettings.Margins.Left = 0
                Doc.PrinterSettings.DefaultPageSettings.Margins.Bottom = 0
                ' Only the paper name is set to A4; the width and height stay those of the current
                ' paper size.
                Doc.PrinterSettings.DefaultPageSettings.PaperSize = New PaperSize("A4", Doc.PrinterSettings.DefaultPageSettings.PaperSize.Width, Doc.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                Doc.PrinterSettings.DefaultPageSettings.Landscape = False
                Doc.PrinterSettings.MinimumPage = 1
                Doc.PrinterSettings.MaximumPage = Math.Ceiling(PageCount / 8) + IIf(PageCount Mod 8 <> 0, 0, 1)
                Doc.PrinterSettings.FromPage = 1
                Doc.PrinterSettings.ToPage = Math.Ceiling(PageCount / 8) + IIf(PageCount Mod 8 <> 0, 0, 1)
                PreviewDialog.Document = Doc
                PreviewDialog.ShowInTaskbar = True
                PreviewDialog.Icon = Me.FindForm.Icon
                PreviewDialog.WindowState = FormWindowState.Maximized
                PreviewDialog.ShowDialog()
                PreviewDialog.Dispose()
                PreviewDialog = Nothing
            End If

#End Region
        End If
        ' Runs after both finished and cancelled exports, removing all intermediate .dat files.
        CommonUtil.TryDeleteDirectory(CommonUtil.GetTempDir & "\CH")

        pageArray.Clear()
        pageArray = Nothing
        prgf.Dispose()
        prgf = Nothing
        Call GC.Collect()
    End Sub
End Class
