Imports System.Drawing
Imports WelmeLix

''' <summary>
''' Program jobs: the interface language (job 35) and the Organizer that fills an album from the
''' photo strip.
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub ChosenLanguageIsLookedUpInItsOwnTable()
        modTranslate.ProgramLanguage = Language.Hebrew
        modTranslate.LoadLanguage(GetType(MainForm))
        Assert.Equal("קובץ", modTranslate.TRE(" File "))
        modTranslate.ProgramLanguage = Language.German
        modTranslate.LoadLanguage(GetType(MainForm))
        Assert.Equal("Datei", modTranslate.TRE("file"))
        ' Text the table lacks comes back as it was.
        Assert.Equal("no such text", modTranslate.TRE("no such text"))
        modTranslate.ProgramLanguage = Language.English
    End Sub

    <Fact>
    Public Sub OrganizerPutsEveryPhotoOfTheStripOnThePages()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wlx-org-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 1 To 5
            Using b As New Bitmap(300, 200)
                b.Save(Path.Combine(dir, "p" & i & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Dim strip As New ImageLstImages()
        strip.AddFromFiles(dir, False, -1)
        Dim layouts As New ImageLstTempl()
        layouts.AddTemplates(False, "HorizontalGroup2.tml")
        Dim perPage As New ArrayList
        For i As Integer = 0 To layouts.GetCount() - 1
            If layouts.GetPageData(i).TemplateCount = 2 Then perPage.Add(layouts.GetPageData(i)) : Exit For
        Next
        Dim album As New FlipPages()
        album.InitPagesManagement()
        album.PageCount = 2
        album.ImgList = strip

        album.OrganizerAlbum(perPage, OrganizerExistingPages.DeletePages, OrganizerImagesToUse.AllImages, False, "")

        ' Two photos a page: 5 photos fill pages 1 and 2 and the first frame of page 3.
        Assert.Equal(5, album.GetAllImages().Count)
        Assert.Equal(4, album.PageCount)
        Directory.Delete(dir, True)
    End Sub
End Class
