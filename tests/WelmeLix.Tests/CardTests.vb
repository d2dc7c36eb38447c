Imports System.Windows.Forms
Imports WelmeLix

''' <summary>
''' A card is designed in Cards (CardsFrm), saved as a .pan with a card AlbumID, and GetAlbumType
''' routes that file back to the card editor when it is opened.
''' </summary>
Public Class CardTests

    <Fact>
    Public Sub SavedCardOpensAsACardWithItsPages()
        ' Each run gets its own GUID-named folder under the temp path, so repeated or parallel
        ' runs never share files; the trailing backslash lets the saved file's path be checked
        ' with StartsWith below.
        Dim work As String = Path.Combine(Path.GetTempPath(), "wlx-card-" & Guid.NewGuid().ToString("N")) & "\"
        MainInit.projectPath = work
        Dim card As Cards = NewSavedCard()
        Dim pan As String = card.FileName
        Assert.StartsWith(work, pan)

        ' GetUninitializedObject builds a MainForm without running its constructor, so no window
        ' or startup work happens; this holds only while GetAlbumType reads nothing the
        ' constructor would have set.
        Dim frm As MainForm = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)
        Assert.Equal(ProductTypeID.Card, frm.GetAlbumType(pan).AlbumID)

        Dim reopened As New Cards
        ' The reopened editor takes the album type that GetAlbumType read from the file before
        ' LoadAlbum reads the pages, the same order as a user opening the .pan.
        reopened.SetAlbumType(frm.GetAlbumType(pan))
        Assert.True(reopened.LoadAlbum(New Form, pan))
        ' Two pages and the 152.4 mm width are CardSize's values, so both came back from the file
        ' rather than from defaults.
        Assert.Equal(2, reopened.PageCount)
        Assert.Equal(152.4!, reopened.AlbumDescription.AlbumWidth)
        Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub ExportedCardImportsWithTheSamePages()
        ' root has no trailing separator for Path.Combine, while work adds one for the string
        ' concatenations below.
        Dim root As String = Path.Combine(Path.GetTempPath(), "wlx-card-" & Guid.NewGuid().ToString("N"))
        Dim work As String = root & "\"
        ' The project goes into a proj subfolder, so the photos folder sits beside the album and
        ' outside it, and the export has to take the background from there.
        MainInit.projectPath = work & "proj\"
        ' The same bitmap is written as a full-size photo and as its LOWRES copy, and the page
        ' below points at the LOWRES one.
        Directory.CreateDirectory(Path.Combine(root, "photos", "LOWRES"))
        Using bmp As New Drawing.Bitmap(40, 30)
            bmp.Save(Path.Combine(root, "photos", "blue.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
            bmp.Save(Path.Combine(root, "photos", "LOWRES", "blue.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim card As Cards = NewSavedCard()
        Dim ps As New HT.HTPageSet
        ' HTPageSet edits the saved .pan directly, without the editor.
        ps.Load(card.FileName)
        ' Page 1 gets a background photo with the crop the editor gives a 4:3 photo on this page.
        Dim back1 As TemplateProperty = ps.GetTemplateData(1, 0)
        back1.FileName = work & "photos\LOWRES\blue.jpg"
        ' For a 4:3 photo across the full 152.4 mm width the crop is 152.4 * 3 / 4 = 114.3 mm
        ' high, and (203.2 - 114.3) / 2 = 44.45 mm centres it on the 203.2 mm page.
        back1.CropY = 44.45!
        back1.CropWidth = 152.4!
        back1.CropHeight = 114.3!
        ' The edited entry goes back into slot 0, the background slot of the page's frame list,
        ' before the file is saved.
        ps(1).TemplateList(0) = back1
        ps.Save(card.FileName)
        Dim designed As New Cards
        designed.SetAlbumType(CardSize())
        ' A fresh Cards loads the edited file, so the export works from the page data as saved,
        ' background included.
        Assert.True(designed.LoadAlbum(New Form, card.FileName))

        designed.ExportTransferAlbum(work & "Greeting.exalb", String.Empty)
        Dim imported As New Cards
        imported.SetAlbumType(CardSize())
        ' GetImportEpan unpacks the .exalb and returns the .epan inside it, which LoadImportAlbum
        ' then reads.
        Assert.True(imported.LoadImportAlbum(CommonUtil.GetImportEpan(work & "Greeting.exalb")))

        Assert.Equal(2, imported.PageCount)
        ' SaveAsAlbum writes the imported album under projectPath and sets FileName, which the
        ' next lines load.
        imported.SaveAsAlbum(New Form, "Imported.pan")
        Dim back As New HT.HTPageSet
        Assert.True(back.Load(imported.FileName))
        ' The background keeps its file name and exists on disk at its new path, so the import
        ' brought the photo file along and did not just keep its name.
        Assert.Equal("blue.jpg", Path.GetFileName(back.GetBackground(1)))
        Assert.True(File.Exists(back.GetBackground(1)))
        ' Page 2 never had a background, so it reads back as an empty string.
        Assert.Equal("", back.GetBackground(2))
        Directory.Delete(work, True)
    End Sub
    <Fact>
    Public Sub PaintedPageWithTextShowsItsPaintInTheProof()
        Dim work As String = Path.Combine(Path.GetTempPath(), "wlx-card-" & Guid.NewGuid().ToString("N")) & "\"
        MainInit.projectPath = work
        Dim card As Cards = NewSavedCard()
        Dim ps As New HT.HTPageSet
        ps.Load(card.FileName)
        ' Page 1 gets a text box, and the paint tool's layer for it is a red sheet.
        Dim page As New PageControl()
        ' Text data is built on a PageControl the size of the card and copied into page 1 of the
        ' saved set.
        page.PageIndex = 1
        page.SetPageSize(152.4!, 203.2!)
        page.AddNewText()
        Dim pd As PageProperty = ps(1)
        ' Text entries are keyed from 1, and TemplateTextCount is set to match the one entry
        ' added.
        pd.TemplateTextList.Add(1, page.GetPageData().TemplateTextList(1))
        pd.TemplateTextCount = 1
        ps(1) = pd
        ps.Save(card.FileName)
        Using bmp As New Drawing.Bitmap(40, 50)
            Using g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
                g.Clear(Drawing.Color.Red)
            End Using
            ' The red sheet is written in PNG format under the name Paint1.pfx beside the .pan, as
            ' page 1's paint layer.
            bmp.Save(Path.Combine(Path.GetDirectoryName(card.FileName), "Paint1.pfx"), Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim designed As New Cards
        designed.SetAlbumType(CardSize())
        Assert.True(designed.LoadAlbum(New Form, card.FileName))

        ' The proof images land in the CH folder under CommonUtil.GetTempDir, where the next check
        ' reads them.
        designed.CreatePdfAlbum(work & "Greeting.pdf", Enums.PreviewQuality.Low)

        ' The first proof spread is the card's front, page 1, on its right half.
        Using proof As New Drawing.Bitmap(Path.Combine(CommonUtil.GetTempDir(), "CH", "img001.png"))
            ' Three quarters across and halfway down is the middle of the spread's right half,
            ' where page 1 lies, so a red pixel there means the paint layer was drawn even with a
            ' text box on the page.
            Dim c As Drawing.Color = proof.GetPixel(proof.Width * 3 \ 4, proof.Height \ 2)
            Assert.True(c.R > 200 AndAlso c.G < 50 AndAlso c.B < 50, c.ToString())
        End Using
        Directory.Delete(work, True)
    End Sub

    ''' <summary>
    ''' A two-page 152.4 x 203.2 mm card, saved as Greeting.pan into MainInit.projectPath.
    ''' </summary>
    Private Shared Function NewSavedCard() As Cards
        Dim card As New Cards
        card.SetAlbumType(CardSize())
        ' SaveAsAlbum places Greeting.pan under MainInit.projectPath, which each test sets first.
        card.SaveAsAlbum(New Form, "Greeting.pan")
        Return card
    End Function

    Private Shared Function CardSize() As AlbumProperty
        ' Only the size, the card type and an empty FoldingList are set; the constructor gets
        ' blank text and False flags.
        Dim size As New AlbumProperty(False, False, "", "", "", "")
        size.AlbumID = ProductTypeID.Card
        size.AlbumWidth = 152.4!
        size.AlbumHeight = 203.2!
        size.FoldingList = ""
        Return size
    End Function
End Class
