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
End Class
