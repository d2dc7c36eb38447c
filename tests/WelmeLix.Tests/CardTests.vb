Imports System.Windows.Forms
Imports WelmeLix

''' <summary>
''' A card is designed in Cards (CardsFrm), saved as a .pan with a card AlbumID, and GetAlbumType
''' routes that file back to the card editor when it is opened.
''' </summary>
Public Class CardTests

    <Fact>
    Public Sub SavedCardOpensAsACardWithItsPages()
        Dim work As String = Path.Combine(Path.GetTempPath(), "wlx-card-" & Guid.NewGuid().ToString("N")) & "\"
        MainInit.projectPath = work
        Dim size As New AlbumProperty(False, False, "", "", "", "")
        size.AlbumID = ProductTypeID.Card
        size.AlbumWidth = 152.4!
        size.AlbumHeight = 203.2!
        size.FoldingList = ""
        Dim card As New Cards
        card.SetAlbumType(size)
        card.SaveAsAlbum(New Form, "Greeting.pan")
        Dim pan As String = card.FileName
        Assert.StartsWith(work, pan)

        Dim frm As MainForm = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)
        Assert.Equal(ProductTypeID.Card, frm.GetAlbumType(pan).AlbumID)

        Dim reopened As New Cards
        reopened.SetAlbumType(frm.GetAlbumType(pan))
        Assert.True(reopened.LoadAlbum(New Form, pan))
        Assert.Equal(2, reopened.PageCount)
        Assert.Equal(152.4!, reopened.AlbumDescription.AlbumWidth)
        Directory.Delete(work, True)
    End Sub
End Class
