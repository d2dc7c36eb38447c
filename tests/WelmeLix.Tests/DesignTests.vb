Imports WelmeLix
Imports System.Drawing

''' <summary>
''' Page design: the template strip built from the embedded .tml files and its filter by the
''' selected photos, the undo/redo of page elements, and the element data a .pan keeps.
''' </summary>
Public Class DesignTests

    Private Shared Function Tiles(ByVal strip As ImageLstTempl) As List(Of ImgTempl)
        Return strip.Controls.OfType(Of ImgTempl)().ToList()
    End Function

    <Fact>
    Public Sub AutoModeShowsTheTemplatesThatFitTheSelectedPhotos()
        Dim p As New AlbumProperty()
        p.AlbumID = ProductTypeID.Horz1
        p.AlbumOption = AlbumOption.Advanced
        MainDataManager.AlbumMainProperty = p
        Dim strip As New ImageLstTempl()
        strip.AddTemplates(False, "AlbumTemplates13Eng.tml")
        Dim all = Tiles(strip)
        Assert.NotEmpty(all)
        Assert.All(all, Sub(t) Assert.True(t.Visible))

        p.AlbumOption = AlbumOption.Basic
        MainDataManager.AlbumMainProperty = p
        strip.RefreshTemplates(1, 2)
        Dim shown = all.Where(Function(t) t.Visible).ToList()
        Assert.NotEmpty(shown)
        Assert.True(shown.Count < all.Count)
        ' Exact portrait/landscape matches come first, then those with the same number of frames.
        Assert.All(shown, Sub(t) Assert.True(t.IsMathCount(3)))
        Assert.True(shown.OrderBy(Function(t) t.Left).First().IsMathProportion(1, 2))
    End Sub

    Private Shared Function NewAlbum() As HT.HTPageSet
        Dim album As New AlbumProperty(False, False, "Design", "", "", "")
        album.AlbumID = ProductTypeID.Horz1
        album.AlbumWidth = 381
        album.AlbumHeight = 304.8
        album.PageCount = "1"
        album.Version = MainInit.AlbumVersion
        MainDataManager.AlbumMainProperty = album
        Dim pages As New HT.HTPageSet()
        pages("Main") = album
        Return pages
    End Function

    Private Shared Function NewPage() As PageControl
        Dim page As New PageControl()
        page.PageIndex = 1
        page.SetPageSize(381, 304.8)
        Return page
    End Function

    Private Shared Function Frame(ByVal x As Single) As TemplateProperty
        Dim tp As New TemplateProperty()
        tp.X = x : tp.Y = 10 : tp.Width = 100 : tp.Height = 80
        tp.FileName = ""
        Return tp
    End Function

    ''' <summary>
    ''' FlipPages' UndoRedo keeps a clone of the page set after each edit; Undo and Redo put one
    ''' back with SetHashtable and reload the page from it.
    ''' </summary>
    <Fact>
    Public Sub UndoAndRedoBringBackTheDeletedFrame()
        Dim pages = NewAlbum()
        Dim page = NewPage()
        page.AddTemplate(Frame(10))
        Dim second = page.AddTemplate(Frame(150))
        pages(1) = page.GetPageData()
        Dim beforeDelete As Hashtable = pages.Clone()

        second.Selected(True)
        page.DeleteSelectedTemplates()
        pages(1) = page.GetPageData()
        Dim afterDelete As Hashtable = pages.Clone()
        Assert.Equal(1, pages.GetTemplateCount(1))

        pages.SetHashtable(beforeDelete)
        page.SetPageData(pages(1))
        Assert.Equal(2, page.GetPageData().TemplateCount)
        Assert.Equal(150.0F, page.GetPageData().TemplateList(2).X)

        pages.SetHashtable(afterDelete)
        page.SetPageData(pages(1))
        Assert.Equal(1, page.GetPageData().TemplateCount)
    End Sub

    <Fact>
    Public Sub TextKeepsItsStringAndFontThroughThePanFile()
        Dim pages = NewAlbum()
        Dim page = NewPage()
        page.AddNewText()
        Dim pd As PageProperty = page.GetPageData()
        Dim tp As TextProperty = pd.TemplateTextList(1)
        tp.TextString = "Hello" & vbCrLf & "Mono"
        tp.FontName = "DejaVu Serif"
        tp.FontStyles = FontStyle.Bold Or FontStyle.Italic
        tp.FontColor = Color.FromArgb(255, 10, 20, 30)
        tp.TextAlign = ContentAlignment.BottomRight
        pd.TemplateTextList(1) = tp
        pages(1) = pd

        Dim pan As String = Path.Combine(Path.GetTempPath(), "DesignTests.pan")
        pages.Save(pan)
        Dim back As New HT.HTPageSet()
        Assert.True(back.Load(pan))
        Assert.Equal(1, back.GetTemplateTextCount(1))
        Dim t As TextProperty = back.GetTemplateTextData(1, 1)
        Assert.Equal(tp.TextString, t.TextString)
        Assert.Equal("DejaVu Serif", t.FontName)
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic, t.FontStyles)
        Assert.Equal(tp.FontColor.ToArgb(), t.FontColor.ToArgb())
        Assert.Equal(ContentAlignment.BottomRight, t.TextAlign)
        Assert.Equal(tp.X, t.X)
    End Sub

    ''' <summary>
    ''' Align in Page measures from the page size, and a 2x3 proportion keeps a wide frame's width
    ''' and sets its height to two thirds of it.
    ''' </summary>
    <Fact>
    Public Sub AlignInPageAndProportionSetTheFrameFromThePage()
        NewAlbum()
        Dim page = NewPage()
        page.AddTemplate(Frame(10))
        Dim frame2 = page.AddTemplate(Frame(150))
        frame2.Selected(True)

        page.TemplatesPageAlign(0, TemplatesAlignment.Midst)
        Dim t As TemplateProperty = page.GetPageData().TemplateList(2)
        Assert.Equal(381 / 2 - 50, t.X, 3)
        Assert.Equal(304.8 / 2 - 40, t.Y, 3)
        Assert.Equal(10.0F, page.GetPageData().TemplateList(1).X)

        page.TemplateProportion(2, 3)
        t = page.GetPageData().TemplateList(2)
        Assert.Equal(100.0F, t.Width)
        Assert.Equal(100 * 2 / 3, t.Height, 3)
    End Sub

    ''' <summary>
    ''' Template Cut keeps the frame's data and deletes it: a frame holding a photo first only loses
    ''' the photo, a second delete removes it, and Paste adds the kept frame back on top.
    ''' </summary>
    <Fact>
    Public Sub CutFrameLosesThePhotoFirstAndPasteAddsTheFrameBack()
        NewAlbum()
        ' The frame is judged by the photo's name; a name not on disk keeps the page from drawing it.
        Dim photo As String = Path.Combine(Path.GetTempPath(), "DesignTestsCut-missing.jpg")
        Dim page = NewPage()
        page.AddTemplate(Frame(10))
        Dim tp = Frame(150)
        tp.FileName = photo
        Dim cut = page.AddTemplate(tp)
        Dim kept As TemplateProperty = cut.GetTemplateData()

        Assert.False(page.DeleteTemplate(2))
        Assert.Equal(2, page.GetPageData().TemplateCount)
        Assert.Equal("", page.GetPageData().TemplateList(2).FileName)
        Assert.True(page.DeleteTemplate(2))
        Assert.Equal(1, page.GetPageData().TemplateCount)

        page.AddTemplate(kept)
        Dim back As TemplateProperty = page.GetPageData().TemplateList(2)
        Assert.Equal(photo, back.FileName)
        Assert.Equal(150.0F, back.X)
        Assert.Equal(2, back.Index)
    End Sub

    ''' <summary>
    ''' The toolbar's Bring Forward moves each selected frame one step up the stacking order.
    ''' </summary>
    <Fact>
    Public Sub BringForwardMovesTheSelectedFrameOneStep()
        NewAlbum()
        Dim page = NewPage()
        Dim first = page.AddTemplate(Frame(10))
        page.AddTemplate(Frame(150))
        page.AddTemplate(Frame(250))
        first.Selected(True)

        page.SelectedZOrder(PageControl.pageOrder.BringForward)
        Assert.Equal(10.0F, page.GetPageData().TemplateList(2).X)
        Assert.Equal(250.0F, page.GetPageData().TemplateList(3).X)
    End Sub

    ''' <summary>
    ''' The frame properties' offset boxes hold -1000 to 1000; a unit switch that multiplies past
    ''' that keeps the limit.
    ''' </summary>
    <Fact>
    Public Sub UnitSwitchToMillimetresKeepsALargeOffsetInItsBox()
        Using dlg As New TemplateProperties
            dlg.rdbCM.Checked = True
            dlg.nudX.Value = 150
            dlg.rdbMM.Checked = True
            Assert.Equal(1000D, dlg.nudX.Value)
        End Using
    End Sub

    ''' <summary>
    ''' The image editors take an element's entry from GetTemplates by the element's Index. Foregrounds
    ''' count from 1, so the foreground list, like the frames' list, holds the background at 0.
    ''' </summary>
    <Fact>
    Public Sub ForegroundListGivesTheForegroundAtItsIndex()
        Dim pages = NewAlbum()
        Dim page = NewPage()
        Dim fg = Frame(40)
        fg.FileName = Path.Combine(Path.GetTempPath(), "DesignTestsForeground-missing.png")
        page.AddForegroundTemplate(fg)
        pages(1) = page.GetPageData()

        Dim lst As ArrayList = pages.GetTemplates(1, True)
        Assert.Equal(2, lst.Count)
        Dim got As TemplateProperty = lst(fg.Index)
        Assert.Equal(fg.FileName, got.FileName)
        Assert.Equal(40.0F, got.X)
    End Sub
End Class
