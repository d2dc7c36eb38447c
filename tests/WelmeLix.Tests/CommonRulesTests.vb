Imports WelmeLix

''' <summary>
''' The rules the jobs rest on: the program's folders and zip helpers, the settings encoding and
''' the New Album wizard's saved choice.
''' </summary>
Public Class CommonRulesTests

    <Fact>
    Public Sub ExportedExalbImportsBackItsEpan()
        ' The export zips the album folder under its own name (CreateZipAndDeleteSource) and the
        ' import unzips it and finds the .epan inside (GetImportEpan).
        Dim work As String = Path.Combine(Path.GetTempPath(), "wlx-" & Guid.NewGuid().ToString("N"))
        ' The album folder is named after the album, and the export zips it under that name.
        Dim albumDir As String = Path.Combine(work, "Trip")
        Directory.CreateDirectory(Path.Combine(albumDir, "LOWRES"))
        ' The .epan holds a minimal placeholder, since only its bytes have to come back unchanged.
        File.WriteAllText(Path.Combine(albumDir, "Trip.epan"), "<NewDataSet />")
        File.WriteAllText(Path.Combine(albumDir, "LOWRES", "a.jpg"), "x")
        Dim exalb As String = Path.Combine(work, "Trip.exalb")

        CommonUtil.CreateZipAndDeleteSource(exalb, albumDir)
        ' CreateZipAndDeleteSource removes the album folder once it is zipped.
        Assert.False(Directory.Exists(albumDir))
        Dim epan As String = CommonUtil.GetImportEpan(exalb)

        Assert.Equal("Trip.epan", Path.GetFileName(epan))
        Assert.Equal("<NewDataSet />", File.ReadAllText(epan))
        ' The LOWRES subfolder comes back beside the .epan, so the unzip keeps the folder tree.
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(epan), "LOWRES", "a.jpg")))
        Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub MoveDirectoryKeepsTreeAndRemovesSource()
        Dim work As String = Path.Combine(Path.GetTempPath(), "wlx-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(work, "src", "LOWRES"))
        File.WriteAllText(Path.Combine(work, "src", "LOWRES", "b.jpg"), "y")
        Directory.CreateDirectory(Path.Combine(work, "dst"))

        ' The source's contents end up directly inside the existing dst, as dst/LOWRES/b.jpg and
        ' not dst/src/LOWRES/b.jpg.
        CommonUtil.MoveDirectory(Path.Combine(work, "src"), Path.Combine(work, "dst"))

        Assert.False(Directory.Exists(Path.Combine(work, "src")))
        Assert.Equal("y", File.ReadAllText(Path.Combine(work, "dst", "LOWRES", "b.jpg")))
        Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub SettingsEncodingRoundTripsAndRejectsJunk()
        Dim s As String = "Order 42 - שלום"
        ' The encoded form has to differ from the input, so the check fails if the encoding
        ' returns the text unchanged.
        Assert.NotEqual(s, EnCodeUTF32(s))
        Assert.Equal(s, DeCodeUTF32(EnCodeUTF32(s)))
        ' Input that is not valid base64 gives an empty string instead of an exception.
        Assert.Equal("", DeCodeUTF32("not base64!"))
    End Sub

    <Fact>
    Public Sub WizardChoiceIsKeptBetweenRuns()
        Dim p As New AlbumProperty(True, False, "Trip", "Haifa", "Mon", "Dana")
        p.AlbumID = ProductTypeID.Horz2
        p.AlbumDirection = ProductDir.Hebrew
        p.PageCount = 12
        ' Serialize takes no path and Deserialize no argument, so both use one fixed store, which
        ' is what carries the choice from one run to the next.
        AlbumProperty.Serialize(p)

        Dim back As AlbumProperty = AlbumProperty.Deserialize()

        Assert.False(back.IsEmpty())
        Assert.Equal(ProductTypeID.Horz2, back.AlbumID)
        ' AlbumDirection, PageCount and FirstTransparent come back as values that need CType, CInt
        ' and CBool.
        Assert.Equal(ProductDir.Hebrew, CType(back.AlbumDirection, ProductDir))
        Assert.Equal(12, CInt(back.PageCount))
        ' FirstTransparent is never set by name, so its True comes from the constructor's
        ' arguments.
        Assert.True(CBool(back.FirstTransparent))
        Assert.Equal("Dana", back.Photographer)
        ' A default-constructed AlbumProperty counts as empty, which is how a missing saved choice
        ' shows.
        Assert.True(New AlbumProperty().IsEmpty())
    End Sub

    <Fact>
    Public Sub EditedImageVersionsStepBackAndForth()
        Dim work As String = Path.Combine(Path.GetTempPath(), "wlx-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        Dim orig As String = Path.Combine(work, "beach.jpg")
        Dim v0 As String = Path.Combine(work, "beach_(0).jpg")
        Dim v1 As String = Path.Combine(work, "beach_(1).jpg")
        For Each f In {orig, v0, v1}
            File.WriteAllText(f, "x")
        Next

        ' The versions form a chain beach, beach_(0), beach_(1): Undo steps one link back and
        ' gives an empty string at the original.
        Assert.Equal(v0, UndoFileName(v1))
        Assert.Equal(orig, UndoFileName(v0))
        Assert.Equal("", UndoFileName(orig))
        ' Redo from the original gives the first numbered copy, and from the last copy it gives an
        ' empty string.
        Assert.Equal(v0, RedoFileName(orig))
        Assert.Equal("", RedoFileName(v1))
        ' With _(0) and _(1) on disk, the next name is beach_(2).jpg, returned without its folder.
        Assert.Equal("beach_(2).jpg", GetNewFileName(work, "beach.jpg"))
        Directory.Delete(work, True)
    End Sub
End Class
