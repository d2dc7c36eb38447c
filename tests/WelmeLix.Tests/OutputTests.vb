Imports WelmeLix
Imports PdfSharp.Pdf.IO

''' <summary>
''' The proof outputs: the PDF made from the spread images, and the self-running show's trailer.
''' </summary>
Public Class OutputTests

    ''' <summary>
    ''' CreatePdf takes the spread images from TempDir\CH in name order, one page per image.
    ''' </summary>
    <Fact>
    Public Sub PdfHasOnePageASpreadSizedByItsPixels()
        ' CreatePreviewImages leaves img001.png ... in TempDir\CH; the middle spreads are JPEG
        ' data, which Mono saves without a resolution.
        Dim ch As String = Path.Combine(CommonUtil.GetTempDir(), "CH")
        ' The folder is emptied first so only the two images made here become pages.
        If Directory.Exists(ch) Then Directory.Delete(ch, True)
        Directory.CreateDirectory(ch)
        Using bmp As New Drawing.Bitmap(200, 75)
            bmp.Save(Path.Combine(ch, "img001.png"), Drawing.Imaging.ImageFormat.Png)
            ' The second image is JPEG data under a .png name, like the middle spreads, and has no
            ' resolution saved in it.
            bmp.Save(Path.Combine(ch, "img002.png"), Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim pdf As String = Path.Combine(Path.GetTempPath(), "wlx-" & Guid.NewGuid().ToString("N") & ".pdf")

        PdfUtil.CreatePdf(pdf, Nothing, ProductDir.English, False)

        Using doc = PdfReader.Open(pdf, PdfDocumentOpenMode.Import)
            ' Each page measures one point per pixel, 200 × 75, including the JPEG page with no
            ' resolution.
            Assert.Equal(2, doc.PageCount)
            For Each page As PdfSharp.Pdf.PdfPage In doc.Pages
                Assert.Equal(200.0, page.Width.Point)
                Assert.Equal(75.0, page.Height.Point)
            Next
        End Using
        File.Delete(pdf)
    End Sub

    <Fact>
    Public Sub SelfExtractTrailerGivesBackTheArchive()
        ' The player's SelfExtract reads the last 20 bytes as the length, the 40 before them as
        ' the name (CRs dropped) and that many bytes before them as the archive.
        Dim work As String = Path.Combine(Path.GetTempPath(), "wlx-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        Dim dat As String = Path.Combine(work, "SlideShow.dat")
        Dim archive As String = Path.Combine(work, "temp.ENG")
        Dim exe As String = Path.Combine(work, "show.exe")
        ' These five bytes must appear unchanged as the start of the output file.
        File.WriteAllBytes(dat, New Byte() {77, 90, 1, 2, 3})
        ' 300 bytes run 0–255 and then wrap to 0–43, so both the content and the length are
        ' checked.
        Dim data As Byte() = Enumerable.Range(0, 300).Select(Function(i) CByte(i Mod 256)).ToArray()
        File.WriteAllBytes(archive, data)

        Module1.AddToSelfExtract(dat, archive, exe)

        ' The legacy VB file functions read fixed-length strings the way the player's SelfExtract
        ' reads the trailer.
        Dim f As Integer = FreeFile()
        FileOpen(f, exe, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        Dim total As Long = LOF(f)
        ' Seek positions are 1-based, so total − 60 + 1 is the first byte of the 40-byte name
        ' field.
        Seek(f, total - 40 - 20 + 1)
        ' FileGet fills a string with as many bytes as its length, which is why the buffers are 40
        ' and 20 characters long.
        Dim name As String = New String(vbNullChar, 40)
        FileGet(f, name)
        Dim length As String = New String(vbNullChar, 20)
        FileGet(f, length)
        FileClose(f)

        Assert.Equal("temp.ENG", name.Replace(vbCr, ""))
        Assert.Equal(300L, CLng(length))
        Dim all As Byte() = File.ReadAllBytes(exe)
        Assert.Equal(New Byte() {77, 90, 1, 2, 3}, all.Take(5).ToArray())
        ' The archive sits just before the 60-byte trailer, from offset total − 60 − 300.
        Assert.Equal(data, all.Skip(CInt(total - 60 - CLng(length))).Take(CInt(CLng(length))).ToArray())
        Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub StockArtIsExportedByNameAndRestoredOnImportAndMissingPhotosAreLogged()
        ' Export keeps stock backgrounds and foregrounds out of the package as "(PANORAMA)" and
        ' "(FOREGROUND)" plus their path below the program's folders; AddLOWRESDir puts the
        ' folders back on import. A photo whose file is gone goes to <name>.log.
        Dim id As String = "wlx-" & Guid.NewGuid().ToString("N")
        Dim work As String = Path.Combine(Path.GetTempPath(), id) & "\"
        Dim back As String = BackgroundDataManager.GetBackgroundsDir() & "\" & id & "\b.jpg"
        Dim fore As String = ForegroundDataManager.GetForegroundsDir() & "\" & id & "\f.frg"
        For Each f As String In {back, fore}
            ' The paths are built with '\' and converted to the platform separator before anything
            ' is created on disk.
            Directory.CreateDirectory(Path.GetDirectoryName(f.Replace("\", Path.DirectorySeparatorChar)))
            Using bmp As New Drawing.Bitmap(40, 30)
                bmp.Save(f.Replace("\", Path.DirectorySeparatorChar), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Directory.CreateDirectory(work & "out")
        Dim album As New HT.HTPageSet
        ' The base album is a layout file embedded in the program's assembly.
        Assert.True(album.Load(GetType(ImageLstTempl).Assembly.GetManifestResourceStream("WelmeLix.HorizontalGroup2.tml")))
        Dim main As AlbumProperty = album("Main")
        main.Version = MainInit.AlbumVersion
        main.AlbumID = ProductTypeID.Horz1 : main.AlbumWidth = 381 : main.AlbumHeight = 304.8
        album("Main") = main
        album.SetBackground(1, back)
        ' The photo points into photos\LOWRES, and no such file exists.
        album.SetTemplate(1, 1, work & "photos\LOWRES\gone.jpg")
        Dim pg As PageProperty = album(1)
        Dim fg As New TemplateProperty
        fg.ID = PageElementsType.ForegroundType
        fg.FileName = fore : fg.Width = 381 : fg.Height = 304.8 : fg.CropWidth = 40 : fg.CropHeight = 30
        pg.TemplateForegroundList(1) = fg
        pg.TemplateForegroundCount = 1
        album(1) = pg
        album.Save(work & "Trip.pan")
        Dim flip As New FlipPages()
        flip.Size = New Drawing.Size(1200, 480)
        flip.SetAlbumType(main)
        Assert.True(flip.LoadAlbum(New Windows.Forms.Form, work & "Trip.pan"))

        ' Exporting to out\Trip.epan writes the package into an out\Trip folder.
        flip.ExportTransferAlbum(work & "out\Trip.epan", String.Empty)

        Dim epan As New HT.HTPageSet
        Assert.True(epan.Load(work & "out\Trip\Trip.epan"))
        Assert.Equal("(PANORAMA)" & id & "\b.jpg", epan.GetBackground(1))
        Assert.Equal("(FOREGROUND)" & id & "\f.frg", epan.GetTemplateForeground(1, 1))
        ' A missing photo keeps only its file name, and the log records it under photos without
        ' the LOWRES folder.
        Assert.Equal("gone.jpg", epan.GetTemplate(1, 1))
        Assert.Contains(work & "photos\gone.jpg", File.ReadAllText(work & "out\Trip\Trip.log"))
        ' The stock paths come back in full, and plain names point into the package's LOWRES
        ' folder.
        epan.AddLOWRESDir(work & "out\Trip\")
        Assert.Equal(back, epan.GetBackground(1))
        Assert.Equal(fore, epan.GetTemplateForeground(1, 1))
        Assert.Equal(work & "out\Trip\LOWRES\gone.jpg", epan.GetTemplate(1, 1))
        ' A cancelled export leaves the package it would replace as it was.
        flip.ExportTransferAlbum(work & "out\Trip.exalb", String.Empty)
        Dim exalb As New FileInfo(work & "out/Trip.exalb")
        Dim written As Long = exalb.Length
        ' With both flags set, the export is cancelled.
        flip.IsExportBackgroundRun = True : flip.IsExportExitProgress = True
        flip.ExportTransferAlbum(work & "out\Trip.exalb", String.Empty)
        exalb.Refresh()
        Assert.Equal(written, exalb.Length)
        ' For work, which ends in a separator, GetDirectoryName gives the work folder itself; for
        ' the two pictures it gives their id folders.
        For Each f As String In {back, fore, work}
            Directory.Delete(Path.GetDirectoryName(f.Replace("\", Path.DirectorySeparatorChar)), True)
        Next
    End Sub
End Class
