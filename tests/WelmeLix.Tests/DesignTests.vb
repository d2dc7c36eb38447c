Imports WelmeLix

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
End Class
