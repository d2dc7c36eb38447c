' A Windows Forms album window that creates a FlipPages, hands it to BaseFrm (which exposes it as
' ActiveObject), and turns View and Edit menu clicks into calls on it. Paint and drop-down
' handlers re-read the shared ruler, grid and snap flags and the FlipPages state, so check marks
' follow changes made elsewhere. Page and image-edit events from the FlipPages are re-raised by
' this form. The SlipInDesigner value is pushed down to the FlipPages and to the basic-properties
' window. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text
Imports custom
Public Class FlipPagesFrm
    Inherits BaseFrm

    ''' <summary>
    ''' Re-raised from the FlipPages with its own sender and the edited image's path string.
    ''' </summary>
    Public Event ImageWasEditted(ByVal sender As Object, ByVal imagePath As String)
    Public Event CurrentPageChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ShowQueWindow(ByVal sender As Object, ByVal e As System.EventArgs)

#Region " Variables Declaration "
    ''' <summary>
    ''' Holds the same object as ActiveObject, kept with its FlipPages type so its events can be
    ''' hooked. It is set in the constructor.
    ''' </summary>
    Private _flipPages As FlipPages
#End Region
    Private _slipInDesigner As SlipInDesigner

#Region " Properties "
    ''' <summary>
    ''' The setter also copies the value onto the FlipPages. The basic-properties window receives it
    ''' only when that window is first created, so a later change does not reach a window that
    ''' already exists.
    ''' </summary>
    Public Property SlipInDesigner() As SlipInDesigner
        Get
            Return _slipInDesigner
        End Get
        Set(value As SlipInDesigner)
            _slipInDesigner = value
            If (_flipPages IsNot Nothing) Then
                _flipPages.SlipInDesigner = _slipInDesigner
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' An album window around a new FlipPages, whose page and edit events it passes on.
    ''' </summary>
    Public Sub New(ByVal s As AlbumProperty, ByRef sb As StatusStrip, ByVal templatePanel1 As Panel, ByVal templatePanel2 As Panel, ByRef thumbList As ImageLst, ByVal myLayoutList As ImageLstTempl, ByVal myLayoutListDbl As ImageLstTempl, ByVal myEffectsList As EffectsTable)
        ' The FlipPages is built inline and passed to the base form, so the next lines must get it
        ' back from ActiveObject with a cast.
        MyBase.New(New FlipPages, s, sb, templatePanel1, templatePanel2, thumbList, myLayoutList, myLayoutListDbl, myEffectsList)
        InitializeComponent()
        _flipPages = CType(ActiveObject, FlipPages)
        AddHandler _flipPages.CurrentPageChanged, AddressOf OnCurrentPageChanged
        AddHandler _flipPages.ImageWasEditted, AddressOf OnImageWasEditted
    End Sub

#Region " Private functions "
    ''' <summary>
    ''' Both relays pass the original sender o, so subscribers see the FlipPages as sender, not this
    ''' form.
    ''' </summary>
    Private Sub OnCurrentPageChanged(ByVal o As Object, ByVal e As System.EventArgs)
        RaiseEvent CurrentPageChanged(o, e)
    End Sub
    Private Sub OnImageWasEditted(ByVal o As Object, ByVal e As String)
        RaiseEvent ImageWasEditted(o, e)
    End Sub
#End Region

    ''' <summary>
    ''' Created on the first click of the basic-properties menu item and reused afterwards. It is
    ''' hidden rather than disposed.
    ''' </summary>
    Private _albumBasicProp As AlbumBasicProperties

    ''' <summary>
    ''' Runs each time the View menu opens. Snap-to-ruler shows checked only when both flagRuler and
    ''' flagSnapRuler are set, and is disabled while the ruler is off.
    ''' </summary>
    Private Sub MIView_DropDownOpened(sender As Object, e As EventArgs) Handles MIView.DropDownOpened
        MIViewShowRuler.Checked = flagRuler
        MIViewSnapToRuler.Checked = flagRuler And flagSnapRuler
        MIViewSnapToRuler.Enabled = flagRuler
        MIViewGrid.Checked = flagGrid
        MIViewToolbarText.Checked = ActiveObject.IsTemplateToolBarVisible()
        MIViewToolbarPaint.Checked = ActiveObject.IsPaintToolBarVisible()
    End Sub
    Private Sub MIViewFirstPage_Click(sender As System.Object, e As System.EventArgs) Handles MIViewFirstPage.Click
        ActiveObject.SetPage(1, True)
    End Sub
    Private Sub MIViewLastPage_Click(sender As System.Object, e As System.EventArgs) Handles MIViewLastPage.Click
        ActiveObject.SetPage(ActiveObject.PageCount, True)
    End Sub
    Private Sub MIViewPageNo_Click(sender As System.Object, e As System.EventArgs) Handles MIViewPageNo.Click
        Dim sNo As String
        ' InputBox returns an empty string on Cancel, so the length check skips navigation. Val
        ' reads the leading number: "12abc" gives 12 and "abc" gives 0. The result is passed on
        ' without clamping, so range handling is left to SetPage.
        sNo = InputBox(TRE("Page number") & "(1 - " & ActiveObject.PageCount & "):", TRE("Go To Page"))
        If sNo.Length > 0 Then
            ActiveObject.SetPage(Val(sNo), True)
        End If
    End Sub
    ''' <summary>
    ''' Repainting the item re-syncs its check mark with the shared flag.
    ''' </summary>
    Private Sub MIViewShowRuler_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewShowRuler.Paint
        MIViewShowRuler.Checked = flagRuler
    End Sub
    Private Sub MIViewShowRuler_Click(sender As System.Object, e As System.EventArgs) Handles MIViewShowRuler.Click
        ' Toggles the shared flag and invalidates the view so the ruler is redrawn.
        flagRuler = Not flagRuler
        ActiveObject.Invalidate()
    End Sub
    Private Sub MIViewSnapToRuler_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewSnapToRuler.Paint
        MIViewSnapToRuler.Checked = flagSnapRuler
        MIViewSnapToRuler.Enabled = flagRuler
    End Sub
    Private Sub MIViewSnapToRuler_Click(sender As System.Object, e As System.EventArgs) Handles MIViewSnapToRuler.Click
        ' The snap flag toggles on its own and keeps its value while the ruler is off. The Paint
        ' handler only disables the item in that state.
        flagSnapRuler = Not flagSnapRuler
        ActiveObject.Invalidate()
    End Sub
    Private Sub MIViewGrid_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewGrid.Paint
        MIViewGrid.Checked = flagGrid
    End Sub
    Private Sub MIViewGrid_Click(sender As System.Object, e As System.EventArgs) Handles MIViewGrid.Click
        flagGrid = Not flagGrid
        ActiveObject.Invalidate()
    End Sub
    Private Sub MIViewBleedNotSet_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewBleedNotSet.Paint
        ' Each of the three bleed items is checked only when Bleed equals its value, so together
        ' they behave like a radio group.
        MIViewBleedNotSet.Checked = ActiveObject.Bleed = BleedType.NotSet
    End Sub
    Private Sub MIViewBleedIndigo_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewBleedIndigo.Paint
        MIViewBleedIndigo.Checked = ActiveObject.Bleed = BleedType.Indigo
    End Sub
    Private Sub MIViewBleedPhoto_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewBleedPhoto.Paint
        MIViewBleedPhoto.Checked = ActiveObject.Bleed = BleedType.Photo
    End Sub
    Private Sub MIViewBleedNotSet_Click(sender As System.Object, e As System.EventArgs) Handles MIViewBleedNotSet.Click
        ActiveObject.Bleed = BleedType.NotSet
    End Sub
    Private Sub MIViewBleedIndigo_Click(sender As System.Object, e As System.EventArgs) Handles MIViewBleedIndigo.Click
        ActiveObject.Bleed = BleedType.Indigo
    End Sub
    Private Sub MIViewBleedPhoto_Click(sender As System.Object, e As System.EventArgs) Handles MIViewBleedPhoto.Click
        ActiveObject.Bleed = BleedType.Photo
    End Sub
    Private Sub MIViewToolbarTemplate_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewToolbarTemplate.Paint
        MIViewToolbarTemplate.Checked = ActiveObject.IsTemplateToolBarVisible()
    End Sub
    Private Sub MIViewToolbarText_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewToolbarText.Paint
        MIViewToolbarText.Checked = ActiveObject.IsTextToolBarVisible()
    End Sub
    Private Sub MIViewToolbarPaint_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MIViewToolbarPaint.Paint
        MIViewToolbarPaint.Checked = ActiveObject.IsPaintToolBarVisible()
    End Sub
    Private Sub MIViewToolbarTemplate_Click(sender As System.Object, e As System.EventArgs) Handles MIViewToolbarTemplate.Click
        ActiveObject.ShowTemplateToolBar()
    End Sub
    Private Sub MIViewToolbarText_Click(sender As System.Object, e As System.EventArgs) Handles MIViewToolbarText.Click
        ActiveObject.ShowTextToolBar()
    End Sub
    Private Sub MIViewToolbarPaint_Click(sender As System.Object, e As System.EventArgs) Handles MIViewToolbarPaint.Click
        ' Passes the opposite of the current check mark, so each click toggles the paint toolbar.
        ' The template and text items call their show methods with no argument.
        ActiveObject.ShowPaintToolBar(Not MIViewToolbarPaint.Checked)
    End Sub
    Private Sub MIEditInsertPageRightPage_Click(sender As System.Object, e As System.EventArgs) Handles MIEditInsertPageRightPage.Click
        AddRightPage()
    End Sub
    Private Sub MIEditInsertPageLeftPage_Click(sender As System.Object, e As System.EventArgs) Handles MIEditInsertPageLeftPage.Click
        AddLeftPage()
    End Sub
    Private Sub MIEditInsertPageCenterfold_Click(sender As System.Object, e As System.EventArgs) Handles MIEditInsertPageCenterfold.Click
        AddCenterfoldPage()
    End Sub
    Private Sub MIEditInsertPageMultiplePages_Click(sender As Object, e As System.EventArgs) Handles MIEditInsertPageMultiplePages.Click
        Dim f1 As New MultiplePages
        Dim re As DialogResult

        ' Pages are added only on OK. The dialog is disposed whatever the user chose.
        re = f1.ShowDialog(Me)
        If re = Windows.Forms.DialogResult.OK Then
            ActiveObject.AddMultiplePages(f1.Position, f1.Pages)
        End If
        f1.Dispose()
        f1 = Nothing
    End Sub
    Private Sub MIEditDeletePageRightPage_Click(sender As System.Object, e As System.EventArgs) Handles MIEditDeletePageRightPage.Click
        DeleteRightPage()
    End Sub
    Private Sub MIEditDeletePageLeftPage_Click(sender As System.Object, e As System.EventArgs) Handles MIEditDeletePageLeftPage.Click
        DeleteLeftPage()
    End Sub
    Private Sub MIEditDeletePageCenterfold_Click(sender As System.Object, e As System.EventArgs) Handles MIEditDeletePageCenterfold.Click
        DeleteCenterfoldPage()
    End Sub
    Private Sub MIEditDeletePageEmpty_Click(sender As System.Object, e As System.EventArgs) Handles MIEditDeletePageEmpty.Click
        DeleteEmptyPage()
    End Sub
    Private Sub MIEditAlbumProperties_Click(sender As System.Object, e As System.EventArgs) Handles MIEditAlbumProperties.Click
        Dim albDesc As AlbumProperty
        Dim albPro As AlbumProperties
        Dim cp As Integer
        ' The current description is copied into the dialog's fields. albDesc keeps the old
        ' transparent flags so they can be compared with the user's choices after OK.
        albDesc = CType(ActiveObject.AlbumDescription, AlbumProperty)
        albPro = New AlbumProperties()
        albPro.albumFirstTransparent = CBool(albDesc.FirstTransparent)
        albPro.albumLastTransparent = CBool(albDesc.LastTransparent)
        albPro.albumName = albDesc.Name
        albPro.albumLocation = albDesc.Location
        albPro.albumDate = albDesc.CreateDate
        albPro.albumPhotographer = albDesc.Photographer
        If albPro.ShowDialog(Me) = DialogResult.OK Then
            ' The current right page is captured before pages are added or removed, so the view
            ' can return to it afterwards.
            cp = CInt(ActiveObject.CurentRightPage())
            ActiveObject.SetPage(cp, True)
            ' Stored first with both transparent flags False, so the page additions and deletions
            ' below run while the description reports no transparent pages. The final assignment
            ' after them stores the chosen flags.
            ActiveObject.AlbumDescription = New AlbumProperty(False, False, albPro.albumName, albPro.albumLocation, albPro.albumDate, albPro.albumPhotographer)
            ' Only a change in a flag adds or removes pages. Switching the front flag on adds
            ' pages at 0, and switching it off deletes them at 1, each time with a first argument
            ' of 2. For example, if FirstTransparent was True and the user clears it,
            ' DeletePages(2, 1) runs. The back-end calls read PageCount at call time, so it
            ' reflects any front change made just before.
            If albPro.albumFirstTransparent AndAlso Not CBool(albDesc.FirstTransparent) Then
                ActiveObject.AddPages(2, 0)
            End If
            If Not albPro.albumFirstTransparent AndAlso CBool(albDesc.FirstTransparent) Then
                ActiveObject.DeletePages(2, 1)
            End If
            If albPro.albumLastTransparent AndAlso Not CBool(albDesc.LastTransparent) Then
                ActiveObject.AddPages(2, ActiveObject.PageCount)
            End If
            If Not albPro.albumLastTransparent AndAlso CBool(albDesc.LastTransparent) Then
                ActiveObject.DeletePages(2, ActiveObject.PageCount)
            End If
            ActiveObject.AlbumDescription = New AlbumProperty(albPro.albumFirstTransparent, albPro.albumLastTransparent, albPro.albumName, albPro.albumLocation, albPro.albumDate, albPro.albumPhotographer)
            ' Returns to the saved page, this time passing False instead of True as the second
            ' argument.
            ActiveObject.SetPage(cp, False)
        End If
        albPro.Dispose()
        albPro = Nothing
    End Sub
    ''' <summary>
    ''' These overrides of the BaseFrm page operations delegate straight to ActiveObject. The menu
    ''' handlers call these overrides rather than ActiveObject, so an override in a subclass would
    ''' also apply to the menu.
    ''' </summary>
    Public Overrides Sub AddRightPage()
        ActiveObject.AddRightPage()
    End Sub
    Public Overrides Sub AddLeftPage()
        ActiveObject.AddLeftPage()
    End Sub
    Public Overrides Sub AddCenterfoldPage()
        ActiveObject.AddCenterfoldPage()
    End Sub
    Public Overrides Sub AddMultiplePages(ByVal p As PositionEnum, ByVal pages As Integer)
        ActiveObject.AddMultiplePages(p, pages)
    End Sub
    Public Overrides Sub DeleteRightPage()
        ActiveObject.DeleteRightPage()
    End Sub
    Public Overrides Sub DeleteLeftPage()
        ActiveObject.DeleteLeftPage()
    End Sub
    Public Overrides Sub DeleteCenterfoldPage()
        ActiveObject.DeleteCenterfoldPage()
    End Sub
    Public Overrides Sub DeleteEmptyPage()
        ActiveObject.DeleteEmptyPage()
    End Sub

    Public Sub UpdateAlbumOption(ByVal albumOption As AlbumOption)
        ' The menu item is visible only in Basic mode. An open window is hidden when leaving
        ' Basic, but it is not shown again on return.
        MIViewBasicProperties.Visible = (albumOption = Global.WelmeLix.AlbumOption.Basic)
        ' Hide the basic property form when the album is not in basic mode
        If Not _albumBasicProp Is Nothing Then
            If albumOption <> Global.WelmeLix.AlbumOption.Basic Then
                _albumBasicProp.Visible = False
            End If

        End If
    End Sub

    Private Sub MIViewBasicProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIViewBasicProperties.Click
        If _albumBasicProp Is Nothing Then
            _albumBasicProp = New AlbumBasicProperties
            _albumBasicProp.SetSlipInDesigner(Me.SlipInDesigner)
            ' Making the main form its owner keeps this window above the main form and minimizes
            ' it along with it.
            _albumBasicProp.Owner = My.Forms.MainForm
        End If
        _albumBasicProp.Visible = True
    End Sub

    Private Sub MIQueWindowToolStrip_Click(sender As System.Object, e As System.EventArgs) Handles MIQueWindowToolStrip.Click
        ' The form does not show the queue window itself. It only raises the event with Me as
        ' sender and empty EventArgs.
        RaiseEvent ShowQueWindow(Me, New EventArgs())
    End Sub
End Class
