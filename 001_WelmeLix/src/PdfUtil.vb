Imports PdfSharp.Pdf
Imports PdfSharp.Drawing

''' <summary>
''' Writes the album proof: the spread images that CreatePreviewImages left in the scratch CH
''' folder (img001.png, img002.png ...), one PDF page a spread.
''' </summary>
Public Module PdfUtil

    Public Sub CreatePdf(ByVal savePath As String, ByVal progressDlg As ProgressDialog, ByVal direction As ProductDir, ByVal showDialog As Boolean)
        Dim images As String() = System.IO.Directory.GetFiles(System.IO.Path.Combine(CommonUtil.GetTempDir(), "CH"), "img*.png")
        Array.Sort(images, StringComparer.OrdinalIgnoreCase)
        If showDialog AndAlso progressDlg IsNot Nothing Then progressDlg.InitProgress(images.Length, TRE("Creating PDF") & ": ")
        Using doc As New PdfDocument()
            ' A right-to-left album is read from its right side.
            If direction = ProductDir.Hebrew Then doc.ViewerPreferences.Direction = PdfReadingDirection.RightToLeft
            For Each fName As String In images
                Using img As XImage = XImage.FromFile(fName)
                    Dim page As PdfPage = doc.AddPage()
                    ' A pixel a point: Mono writes the spreads' JPEGs without a resolution, which gives
                    ' PointWidth infinity.
                    page.Width = XUnit.FromPoint(img.PixelWidth)
                    page.Height = XUnit.FromPoint(img.PixelHeight)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                        gfx.DrawImage(img, 0, 0, page.Width.Point, page.Height.Point)
                    End Using
                End Using
                If showDialog AndAlso progressDlg IsNot Nothing Then
                    progressDlg.UpdateProgress(System.IO.Path.GetFileName(fName))
                    progressDlg.DoProgress()
                End If
            Next
            doc.Save(savePath)
        End Using
        If showDialog AndAlso progressDlg IsNot Nothing Then progressDlg.TryClose()
    End Sub
End Module
