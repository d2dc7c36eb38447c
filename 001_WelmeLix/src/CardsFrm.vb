' Card editing window that wraps a new Cards object and handles its View and Edit menus. Menu
' items mirror state kept in the shared flags flagRuler, flagSnapRuler and flagGrid, or in
' ActiveObject. Paint handlers keep each item's check mark in sync. Click handlers change that
' state and then invalidate ActiveObject so it redraws. Editing album properties shows a modal
' dialog and, on OK, replaces the album description between two SetPage calls on the same page.
Option Compare Text

Partial Public Class CardsFrm
    Inherits BaseFrm

    ''' <summary>
    ''' A card window around a new Cards.
    ''' </summary>
    Public Sub New(ByVal s As AlbumProperty, ByRef sb As StatusStrip, ByVal templatePanel1 As Panel, ByVal templatePanel2 As Panel, ByRef thumbList As ImageLst, ByVal myLayoutList As ImageLstTempl, ByVal myLayoutListDbl As ImageLstTempl, ByVal myEffectsList As EffectsTable)
        ' The base class receives a freshly built Cards instance plus the shared lists and panels;
        ' MyBase.New must come before InitializeComponent, because a base constructor call has to
        ' be the first statement.
        MyBase.New(New Cards, s, sb, templatePanel1, templatePanel2, thumbList, myLayoutList, myLayoutListDbl, myEffectsList)
        InitializeComponent()
    End Sub

    Private Sub MIView_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIView.DropDownOpened
        MIViewShowRuler.Checked = flagRuler
        ' Snap shows as checked only when the ruler and snap flags are both on, and it can be
        ' chosen only while the ruler is shown.
        MIViewSnapToRuler.Checked = flagRuler And flagSnapRuler
        MIViewSnapToRuler.Enabled = flagRuler
        MIViewGrid.Checked = flagGrid
        MIViewToolbarText.Checked = CBool(ActiveObject.IsTemplateToolBarVisible)
        MIViewToolbarPaint.Checked = CBool(ActiveObject.IsPaintToolBarVisible)
    End Sub

    Private Sub MIViewFirstPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIViewFirstPage.Click
        ' Pages are addressed from 1 here, so the last page is PageCount.
        ActiveObject.SetPage(1, True)
    End Sub

    Private Sub MIViewLastPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIViewLastPage.Click
        ActiveObject.SetPage(ActiveObject.PageCount, True)
    End Sub

    Private Sub MIViewShowRuler_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewShowRuler.Paint
        ' Re-reading the flag on every paint keeps the check mark correct even when flagRuler is
        ' changed somewhere other than this menu.
        MIViewShowRuler.Checked = flagRuler
    End Sub

    Private Sub MIViewShowRuler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewShowRuler.Click
        ' Toggling alone changes no pixels; the Invalidate call forces ActiveObject to repaint
        ' with the new ruler state.
        flagRuler = Not flagRuler
        ActiveObject.Invalidate()
    End Sub

    Private Sub MIViewSnapToRuler_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewSnapToRuler.Paint
        MIViewSnapToRuler.Checked = flagSnapRuler
        ' The snap item stays disabled while the ruler is hidden, whatever flagSnapRuler holds.
        MIViewSnapToRuler.Enabled = flagRuler
    End Sub

    Private Sub MIViewSnapToRuler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewSnapToRuler.Click
        flagSnapRuler = Not flagSnapRuler
        ActiveObject.Invalidate()
    End Sub

    Private Sub MIViewGrid_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewGrid.Paint
        MIViewGrid.Checked = flagGrid
    End Sub

    Private Sub MIViewGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewGrid.Click
        flagGrid = Not flagGrid
        ActiveObject.Invalidate()
    End Sub

    Private Sub MIViewBleedNotSet_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewBleedNotSet.Paint
        ' Each bleed item is checked only when Bleed equals its own value, so at most one of the
        ' three shows a check mark.
        MIViewBleedNotSet.Checked = ActiveObject.Bleed = BleedType.NotSet
    End Sub

    Private Sub MIViewBleedIndigo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewBleedIndigo.Paint
        MIViewBleedIndigo.Checked = ActiveObject.Bleed = BleedType.Indigo
    End Sub

    Private Sub MIViewBleedPhoto_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewBleedPhoto.Paint
        MIViewBleedPhoto.Checked = ActiveObject.Bleed = BleedType.Photo
    End Sub
    Private Sub MIViewBleedNotSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewBleedNotSet.Click
        ' Setting Bleed here is the only effect; the check marks update when the items next paint.
        ActiveObject.Bleed = BleedType.NotSet
    End Sub
    Private Sub MIViewBleedIndigo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewBleedIndigo.Click
        ActiveObject.Bleed = BleedType.Indigo
    End Sub
    Private Sub MIViewBleedPhoto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewBleedPhoto.Click
        ActiveObject.Bleed = BleedType.Photo
    End Sub

    Private Sub MIViewToolbarTemplate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewToolbarTemplate.Paint
        MIViewToolbarTemplate.Checked = CBool(ActiveObject.IsTemplateToolBarVisible)
    End Sub

    Private Sub MIViewToolbarText_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewToolbarText.Paint
        MIViewToolbarText.Checked = CBool(ActiveObject.IsTextToolBarVisible)
    End Sub

    Private Sub MIViewToolbarPaint_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MIViewToolbarPaint.Paint
        MIViewToolbarPaint.Checked = CBool(ActiveObject.IsPaintToolBarVisible)
    End Sub

    Private Sub MIViewToolbarTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewToolbarTemplate.Click
        ActiveObject.ShowTemplateToolBar()
    End Sub

    Private Sub MIViewToolbarText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewToolbarText.Click
        ActiveObject.ShowTextToolBar()
    End Sub

    Private Sub MIViewToolbarPaint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIViewToolbarPaint.Click
        ' Passing the negation of the current check state makes the click a toggle. For example,
        ' if the item shows checked, ShowPaintToolBar receives False. This relies on Checked
        ' having been synced by the Paint handler.
        ActiveObject.ShowPaintToolBar(Not MIViewToolbarPaint.Checked)
    End Sub

    ' Edit
    Private Sub MIEditAlbumProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIEditAlbumProperties.Click
        ' AlbumDescription is cast to AlbumProperty; a description of another type makes CType
        ' throw before the dialog opens.
        With CType(ActiveObject.AlbumDescription, AlbumProperty)
            Dim frm As New AlbumProperties
            frm.albumFirstTransparent = .FirstTransparent
            frm.albumLastTransparent = .LastTransparent
            frm.albumName = .Name
            frm.albumLocation = .Location
            frm.albumDate = .CreateDate
            frm.albumPhotographer = .Photographer
            ' Only OK applies the edits; any other result leaves the description untouched.
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The current right page is saved first, so both SetPage calls address the same
                ' page around the replacement.
                Dim currentPage As Integer = ActiveObject.CurentRightPage
                ActiveObject.SetPage(currentPage, True)
                ' A new AlbumProperty is built from all six dialog fields rather than changing the
                ' existing object.
                ActiveObject.AlbumDescription = New AlbumProperty(frm.albumFirstTransparent, frm.albumLastTransparent, frm.albumName, frm.albumLocation, frm.albumDate, frm.albumPhotographer)
                ActiveObject.SetPage(currentPage, False)
            End If
            ' The dialog is disposed after it closes, whichever button ended it.
            frm.Dispose()
            frm = Nothing
        End With
    End Sub
End Class
