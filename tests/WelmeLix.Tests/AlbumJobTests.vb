Imports WelmeLix

''' <summary>
''' Opening an album: GetAlbumType reads the .pan's Main row, and its AlbumID decides which
''' window MIFileOpen_Click opens.
''' </summary>
Public Class AlbumJobTests

    ''' <summary>
    ''' Opens the album in a window inside a main window, as File > New does. Close the main window when done.
    ''' </summary>
    Friend Shared Function OpenInAWindow(album As FlipPages) As Windows.Forms.Form
        Dim main As New Windows.Forms.Form With {.IsMdiContainer = True}
        Dim child As New Windows.Forms.Form With {.MdiParent = main}
        child.Controls.Add(album) : main.Show() : child.Show()
        album.InitPagesManagement()
        Return main
    End Function

    ''' <summary>
    ''' Puts one frame holding the photo on the page, and returns the album's page set.
    ''' </summary>
    Friend Shared Function PutPhotoInAFrame(album As FlipPages, pageNo As Integer, photo As String) As HT.HTPageSet
        Dim pages As HT.HTPageSet = GetType(FlipPages).GetField("pagesSet", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(album)
        Dim page As PageProperty = pages(pageNo)
        Dim frame As TemplateProperty = pages.GetTemplateData(pageNo, 0)
        frame.Index = 1 : frame.FileName = photo
        page.TemplateList.Add(1, frame) : page.TemplateCount = 1
        pages(pageNo) = page
        Return pages
    End Function

    <Fact>
    Public Sub AlbumTypeComesFromTheMainRowAndNonAlbumsGetNone()
        Dim work As String = Path.Combine(Path.GetTempPath(), "wlx-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        Dim pan As String = Path.Combine(work, "Trip.pan")
        Dim ds As New Data.DataSet()
        Dim main As Data.DataTable = ds.Tables.Add("Main")
        For Each c In {"AlbumID", "Version", "AlbumWidth", "AlbumHeight", "FirstTransparent", "LastTransparent", "Name"}
            main.Columns.Add(c)
        Next
        main.Rows.Add("10", "500", "38100E-2", "30480E-2", "False", "True", "Trip")
        ds.WriteXml(pan, Data.XmlWriteMode.IgnoreSchema)
        Dim notAlbum As String = Path.Combine(work, "notes.pan")
        File.WriteAllText(notAlbum, "<notes><line>x</line></notes>")
        ' GetAlbumType uses nothing the form's constructor sets up.
        Dim frm As MainForm = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)

        Dim album As AlbumProperty = frm.GetAlbumType(pan)
        Assert.Equal(ProductTypeID.Album, album.AlbumID)
        Assert.Equal(381.0F, album.AlbumWidth)
        Assert.Equal("True", album.LastTransparent)
        Assert.Equal("Trip", album.Name)
        Assert.Equal(CType(0, ProductTypeID), frm.GetAlbumType(notAlbum).AlbumID)
        Directory.Delete(work, True)
    End Sub
    <Fact>
    Public Sub SavedAlbumReopensWithTheSamePagesAndElements()
        ' Save and Open go through HTPageSet.Save and Load; the album's Main row carries the version
        ' that the New Album wizard sets, which Load must accept.
        Dim album As New HT.HTPageSet
        Assert.True(album.Load(GetType(ImageLstTempl).Assembly.GetManifestResourceStream("WelmeLix.HorizontalGroup2.tml")))
        Dim main As AlbumProperty = album("Main")
        main.Version = MainInit.AlbumVersion
        main.Name = "Trip"
        album("Main") = main
        album.SetTemplate(1, 1, "/photos/land1.jpg")
        Dim pan As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pan")
        album.Save(pan)

        Dim back As New HT.HTPageSet
        Assert.True(back.Load(pan))

        Assert.Equal("Trip", CType(back("Main"), AlbumProperty).Name)
        Assert.Equal(album.Count, back.Count)
        For page As Integer = 1 To album.Count - 1
            Assert.Equal(album.GetTemplateCount(page), back.GetTemplateCount(page))
            For i As Integer = 1 To album.GetTemplateCount(page)
                Assert.Equal(album.GetTemplateLocation(page, i), back.GetTemplateLocation(page, i))
                Assert.Equal(album.GetTemplateSize(page, i), back.GetTemplateSize(page, i))
                Assert.Equal(album.GetTemplate(page, i), back.GetTemplate(page, i))
            Next
        Next
        File.Delete(pan)
    End Sub
    <Fact>
    Public Sub DroppedPanThatIsNoAlbumOpensNoWindow()
        ' The drop handler opens a window only for the type GetAlbumType reads; NewAlbum would
        ' fail on this bare form, so reaching it throws.
        Dim pan As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pan")
        File.WriteAllText(pan, "<notes><line>x</line></notes>")
        Dim frm As MainForm = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)
        Dim drop As New Windows.Forms.DragEventArgs(New Windows.Forms.DataObject(Windows.Forms.DataFormats.FileDrop, {pan}), 0, 0, 0, Windows.Forms.DragDropEffects.Copy, Windows.Forms.DragDropEffects.Copy)
        GetType(MainForm).GetMethod("Main_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {frm, drop})
        File.Delete(pan)
    End Sub
    <Fact>
    Public Sub PagesGoInAndOutAsLeavesAndAThumbnailDragMovesItsSpread()
        ' Pages > Insert adds blank pages after the given one; Delete takes a whole leaf (the
        ' odd page and its back); a Shift+drag of thumbnail 4-5 onto 8-9 puts that spread in front of 8-9,
        ' in the album of the active window only, and leaves it unsaved.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wlx-pg-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim album As New FlipPages()
        Dim behind As New FlipPages() ' a 6-page album open in a window behind
        Dim main As New Windows.Forms.Form With {.IsMdiContainer = True}
        For Each a As FlipPages In {behind, album}
            Dim child As New Windows.Forms.Form With {.MdiParent = main}
            child.Controls.Add(a) : main.Show() : child.Show()
            a.InitPagesManagement()
        Next
        behind.AddPages(4, 2)
        album.AddPages(8, 2) ' the two pages the album starts with, and eight more
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim pages As HT.HTPageSet = GetType(FlipPages).GetField("pagesSet", flags).GetValue(album)
        For p As Integer = 1 To 10
            Using b As New Drawing.Bitmap(40, 30)
                b.Save(Path.Combine(dir, p & ".jpg"), Drawing.Imaging.ImageFormat.Jpeg)
            End Using
            pages.SetTemplate(p, 0, Path.Combine(dir, p & ".jpg"))
        Next
        album.SetPage(1, False)
        Dim order = Function() String.Join(",", Enumerable.Range(1, album.PageCount).Select(Function(p) Path.GetFileNameWithoutExtension(pages.GetTemplate(p, 0))))

        album.IsSaved = True
        For Each a As FlipPages In {behind, album}
            GetType(FlipPages).GetMethod("m_thumbList_ThumbChangePages", flags).Invoke(a, {"8-9", "4-5", True})
        Next
        Assert.Equal("1,2,3,6,7,4,5,8,9,10", order())
        Assert.False(album.IsSaved)
        album.AddPages(2, 3)
        Assert.Equal("1,2,3,,,6,7,4,5,8,9,10", order())
        album.DeletePages(2, 6)
        Assert.Equal("1,2,3,,7,4,5,8,9,10", order())
        main.Close()
        Directory.Delete(dir, True)
    End Sub
    <Fact>
    Public Sub PagesAddedAfterTheLeftPageLeaveTheAlbumUnsaved()
        ' Pages > Add after the left page changes the album as Add before does, so closing
        ' it asks to save.
        Dim album As New FlipPages()
        Dim main As Windows.Forms.Form = OpenInAWindow(album)
        album.AddPages(4, 2)
        album.SetPage(3, False)
        album.IsSaved = True
        album.AddLeftPage()
        Assert.Equal(8, album.PageCount)
        Assert.False(album.IsSaved)
        main.Close()
    End Sub
    <Fact>
    Public Sub ACenterfoldMovesTheFramesOfTheLaterPagesWithTheirPages()
        ' A centerfold goes in at the left page (2), so page 5 becomes page 7, and its frame
        ' carries the new number that the editors' album-wide changes write back to.
        Dim album As New FlipPages()
        Dim main As Windows.Forms.Form = OpenInAWindow(album)
        album.AddPages(4, 2)
        Dim pages As HT.HTPageSet = PutPhotoInAFrame(album, 5, "/photos/land1.jpg")
        album.SetPage(3, False)
        album.AddCenterfoldPage()
        Assert.Equal(8, album.PageCount)
        Assert.Equal("/photos/land1.jpg", pages.GetTemplate(7, 1))
        Assert.Equal(7, pages.GetTemplateData(7, 1).PageIndex)
        main.Close()
    End Sub
    <Fact>
    Public Sub RecentListStartsAnewWhenItsFileIsMissing()
        ' After Reset the list's file is gone; the next album put on it (as Browse All does) starts it.
        Dim recent As String = CommonUtil.GetSaveAppDir() & "/RecentAlbums.dat"
        If File.Exists(recent) Then File.Move(recent, recent & ".test")
        Dim wizard As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(OpenWizard))
        GetType(OpenWizard).GetMethod("SaveRecent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wizard, {"/tmp/Trip.pan"})
        Dim ds As New Data.DataSet()
        ds.ReadXml(recent)
        File.Delete(recent)
        If File.Exists(recent & ".test") Then File.Move(recent & ".test", recent)
        Assert.Equal("/tmp/Trip.pan", ds.Tables("Recent").Rows(0)("FileName"))
    End Sub
    <Fact>
    Public Sub AGreyPhotoKeepsItsGreysInItsLowresCopies()
        ' Add Photos writes LOWRES and LOWRESRESIZE copies; a grey (one-channel) JPEG loads as an
        ' indexed picture, and its copies must not come out black.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wlx-grey-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, "grey.jpg"), Convert.FromBase64String("/9j/4AAQSkZJRgABAQAAAQABAAD/2wBDAAMCAgMCAgMDAwMEAwMEBQgFBQQEBQoHBwYIDAoMDAsKCwsNDhIQDQ4RDgsLEBYQERMUFRUVDA8XGBYUGBIUFRT/wAALCAAMABABAREA/8QAHwAAAQUBAQEBAQEAAAAAAAAAAAECAwQFBgcICQoL/8QAtRAAAgEDAwIEAwUFBAQAAAF9AQIDAAQRBRIhMUEGE1FhByJxFDKBkaEII0KxwRVS0fAkM2JyggkKFhcYGRolJicoKSo0NTY3ODk6Q0RFRkdISUpTVFVWV1hZWmNkZWZnaGlqc3R1dnd4eXqDhIWGh4iJipKTlJWWl5iZmqKjpKWmp6ipqrKztLW2t7i5usLDxMXGx8jJytLT1NXW19jZ2uHi4+Tl5ufo6erx8vP09fb3+Pn6/9oACAEBAAA/ACiiiv/Z"))
        Dim strip As New ImageLstImages()
        strip.AddFromFiles(dir, False, -1)
        For Each copy As String In {"LOWRES/grey.jpg", "LOWRES/LOWRESRESIZE/grey.jpg"}
            Using b As New Drawing.Bitmap(Path.Combine(dir, copy))
                Assert.InRange(b.GetPixel(b.Width \ 2, b.Height \ 2).G, 118, 138)
            End Using
        Next
        Directory.Delete(dir, True)
    End Sub
    <Fact>
    Public Sub APhotoTilePassesOnTheKeysItDoesNotUse()
        ' Escape clears the strip's selection; Tab and the window's shortcuts go on past the tile.
        Dim tile As New Img("p.jpg", False, Drawing.Color.White, 0)
        Assert.False(tile.PreProcessMessage(Windows.Forms.Message.Create(tile.Handle, &H100, New IntPtr(Windows.Forms.Keys.Tab), IntPtr.Zero)))
    End Sub
    <Fact>
    Public Sub DateButtonOnAnEmptyDateOpensTheCalendarOnToday()
        ' Album Properties: with no date given, the date button shows the calendar set to today.
        Dim frm As New AlbumProperties()
        frm.Show()
        CType(frm.Controls.Find("btnDate", True)(0), Windows.Forms.Button).PerformClick()
        Assert.Equal(Date.Today, CType(frm.Controls.Find("mncDate", True)(0), Windows.Forms.MonthCalendar).SelectionStart)
        frm.Close()
    End Sub
End Class
