Imports WelmeLix

''' <summary>
''' Opening an album: GetAlbumType reads the .pan's Main row, and its AlbumID decides which
''' window MIFileOpen_Click opens.
''' </summary>
Public Class AlbumJobTests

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
End Class
