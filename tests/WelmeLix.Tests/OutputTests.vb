Imports WelmeLix
Imports PdfSharp.Pdf.IO

''' <summary>
''' The proof outputs: the PDF made from the spread images, and the self-running show's trailer.
''' </summary>
Public Class OutputTests

    <Fact>
    Public Sub PdfHasOnePageASpreadSizedByItsPixels()
        ' CreatePreviewImages leaves img001.png ... in TempDir\CH; the middle spreads are JPEG
        ' data, which Mono saves without a resolution.
        Dim ch As String = Path.Combine(CommonUtil.GetTempDir(), "CH")
        If Directory.Exists(ch) Then Directory.Delete(ch, True)
        Directory.CreateDirectory(ch)
        Using bmp As New Drawing.Bitmap(200, 75)
            bmp.Save(Path.Combine(ch, "img001.png"), Drawing.Imaging.ImageFormat.Png)
            bmp.Save(Path.Combine(ch, "img002.png"), Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim pdf As String = Path.Combine(Path.GetTempPath(), "wlx-" & Guid.NewGuid().ToString("N") & ".pdf")

        PdfUtil.CreatePdf(pdf, Nothing, ProductDir.English, False)

        Using doc = PdfReader.Open(pdf, PdfDocumentOpenMode.Import)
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
        File.WriteAllBytes(dat, New Byte() {77, 90, 1, 2, 3})
        Dim data As Byte() = Enumerable.Range(0, 300).Select(Function(i) CByte(i Mod 256)).ToArray()
        File.WriteAllBytes(archive, data)

        Module1.AddToSelfExtract(dat, archive, exe)

        Dim f As Integer = FreeFile()
        FileOpen(f, exe, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        Dim total As Long = LOF(f)
        Seek(f, total - 40 - 20 + 1)
        Dim name As String = New String(vbNullChar, 40)
        FileGet(f, name)
        Dim length As String = New String(vbNullChar, 20)
        FileGet(f, length)
        FileClose(f)

        Assert.Equal("temp.ENG", name.Replace(vbCr, ""))
        Assert.Equal(300L, CLng(length))
        Dim all As Byte() = File.ReadAllBytes(exe)
        Assert.Equal(New Byte() {77, 90, 1, 2, 3}, all.Take(5).ToArray())
        Assert.Equal(data, all.Skip(CInt(total - 60 - CLng(length))).Take(CInt(CLng(length))).ToArray())
        Directory.Delete(work, True)
    End Sub
End Class
