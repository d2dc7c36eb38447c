' Hosts one album editing surface (`ActiveObject`) in a form and feeds it twelve picture lists:
' built-in and user templates, backgrounds and foregrounds, each with a single-page and a
' double-page ("Dbl") variant. The constructor builds the lists and hands them to `ActiveObject`.
' `LoadTemplatesForeAndBackgroundsByAlbumID` fills them from files chosen by the album ID and the
' selected groups. Activation and deactivation move the lists into and out of two outside panels,
' single lists into the first and double lists into the second. The six stored visibility flags
' are replayed on every page change to hide double lists on spreads where they don't apply. Saving
' and closing route through `SaveAndClose`, which also copies imported albums out of their
' temporary folder.
Option Compare Text

Public Class BaseFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scale factor multiplied into the fitted page size in `BaseFrm_Resize`; the `Zoom` setter
    ''' keeps it within 0.5 to 4.
    ''' </summary>
    Private m_zoom As Single = 1
    ''' <summary>
    ''' Raised by `MoveDirectoryFromTempSaveAndReimport` with the path of the newly created album
    ''' folder, before the album is reloaded from it.
    ''' </summary>
    Public Event AddDirectoryRequire(sender As Object, e As TextEventArgs)


    ''' <summary>
    ''' Album ID of the last list load; -1 means nothing has been loaded yet, so the first call to
    ''' `LoadTemplatesForeAndBackgroundsByAlbumID` counts as a change unless `GetAlbumID` itself
    ''' returns -1.
    ''' </summary>
    Private albumID As Integer = -1
    ''' <summary>
    ''' Receives the six single-page lists; `templatePanel2` receives the six "Dbl" lists. Either
    ''' may be Nothing, in which case those lists are never placed.
    ''' </summary>
    Private templatePanel1 As Panel = Nothing
    Private templatePanel2 As Panel = Nothing
    Private ILTTempl As ImageLstTempl = Nothing
    Private ILTTemplDbl As ImageLstTempl = Nothing
    Private ILTMyTempl As ImageLstTempl = Nothing
    Private ILTMyTemplDbl As ImageLstTempl = Nothing
    Private ILTForg As ImageLst = Nothing
    Private ILTForgDbl As ImageLst = Nothing
    Private ILTMyForg As ImageLst = Nothing
    Private ILTMyForgDbl As ImageLst = Nothing
    Private ILTBack As ImageLstUserBack = Nothing
    Private ILTBackDbl As ImageLstUserBack = Nothing
    Private ILTMyBack As ImageLstUserBack = Nothing
    Private ILTMyBackDbl As ImageLstUserBack = Nothing
    ''' <summary>
    ''' Full paths of the per-album user template files, rebuilt whenever the album ID changes.
    ''' </summary>
    Private myTemplateFile As String = ""
    Private myTemplateFileDbl As String = ""

    ''' <summary>
    ''' Per-album folders of user backgrounds and foregrounds, rebuilt whenever the album ID changes
    ''' (album IDs 1, 10 and 11 only).
    ''' </summary>
    Private myBackgroundPath As String = ""
    Private myBackgroundPathDbl As String = ""
    Private myForegroundPath As String = ""
    Private myForegroundPathDbl As String = ""

    Private m_activeObject As Object = Nothing
    ''' <summary>
    ''' Last requested visibility per list kind; `UpdateDoubleVisibility()` replays these on every
    ''' page change.
    ''' </summary>
    Private _isTemplates As Boolean
    Private _isUserTemplates As Boolean
    Private _isBackgrounds As Boolean
    Private _isUserBackgrounds As Boolean
    Private _isForegrounds As Boolean
    Private _isUserForegrounds As Boolean


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = MainForm.Icon
    End Sub

    ''' <summary>
    ''' Wires a new editor into the form: `ot` is the album surface, `s` the album type, `sb` the
    ''' status bar, and the two panels host the picture lists. With `ot` Nothing the constructor
    ''' stops here, leaving every list field Nothing and `ActiveObject` unset; the event handlers
    ''' that check `ActiveObject` then do nothing.
    ''' </summary>
    Public Sub New(ByRef ot As Object, ByVal s As AlbumProperty, ByRef sb As StatusStrip, ByVal _templatePanel1 As Panel, ByVal _templatePanel2 As Panel, ByRef thumbList As ImageLst, ByVal myLayoutList As ImageLstTempl, ByVal myLayoutListDbl As ImageLstTempl, ByVal myEffectsList As EffectsTable)

        InitializeComponent()

        If IsNothing(ot) Then
            Return
        End If
        ' Direction is first forced to Hebrew so the check below always goes through `flagRTL`,
        ' which picks Hebrew or English as the final direction.
        ot.AlbumDirection = ProductDir.Hebrew
        Me.Controls.Add(ot)
        ActiveObject = ot
        If (ActiveObject.AlbumDirection = ProductDir.Hebrew) Then

            If flagRTL Then
                ActiveObject.AlbumDirection = ProductDir.Hebrew
            Else
                ActiveObject.AlbumDirection = ProductDir.English
            End If
        End If

        ActiveObject.SetAlbumType(s)


        ' Each list kind gets two instances, a single one for `templatePanel1` and a "Dbl" one for
        ' `templatePanel2`. Both share the same `Tag` and `Name`, so only the panel they sit in
        ' tells them apart.
        ILTTempl = New ImageLstTempl
        With ILTTempl
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .Tag = "Templ"
            .Name = "Templ"
        End With
        ILTTemplDbl = New ImageLstTempl
        With ILTTemplDbl
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .Tag = "Templ"
            .Name = "Templ"
        End With
        ILTMyTempl = New ImageLstTempl
        With ILTMyTempl
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .Tag = "UserTempl"
            .Name = "UserTempl"
        End With
        ILTMyTemplDbl = New ImageLstTempl
        With ILTMyTemplDbl
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .Tag = "UserTempl"
            .Name = "UserTempl"
        End With

        ILTForg = New ImageLst
        With ILTForg
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .ButtonColor = Color.Silver
            .Tag = "Forg"
            .Name = "Forg"
        End With
        ILTForgDbl = New ImageLst
        With ILTForgDbl
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .ButtonColor = Color.Silver
            .Tag = "Forg"
            .Name = "Forg"
        End With
        ILTMyForg = New ImageLst
        With ILTMyForg
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .ButtonColor = Color.Silver
            .Tag = "MyForg"
            .Name = "MyForg"
        End With
        ILTMyForgDbl = New ImageLst
        With ILTMyForgDbl
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .ButtonColor = Color.Silver
            .Tag = "MyForg"
            .Name = "MyForg"
        End With
        ILTBack = New ImageLstUserBack
        With ILTBack
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .Tag = "Back"
            .Name = "Back"
        End With
        ILTBackDbl = New ImageLstUserBack
        With ILTBackDbl
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .Tag = "Back"
            .Name = "Back"
        End With
        ILTMyBack = New ImageLstUserBack
        With ILTMyBack
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .Tag = "UserBack"
            .Name = "UserBack"
        End With
        ILTMyBackDbl = New ImageLstUserBack
        With ILTMyBackDbl
            .Dock = DockStyle.Fill
            .BackColor = Color.Gray
            .Tag = "UserBack"
            .Name = "UserBack"
        End With

        ' `ActiveObject` keeps references to the same list instances this form shows and disposes,
        ' so both sides work on one set of lists.
        ActiveObject.SB = sb
        ActiveObject.SetThumbList(thumbList)
        ActiveObject.TemplatesList = ILTTempl
        ActiveObject.TemplatesListDbl = ILTTemplDbl
        ActiveObject.MyTemplatesList = ILTMyTempl
        ActiveObject.MyTemplatesListDbl = ILTMyTemplDbl

        ActiveObject.ForegroundsList = ILTForg
        ActiveObject.ForegroundsListDbl = ILTForgDbl
        ActiveObject.BackgroundsList = ILTBack
        ActiveObject.MyBackgroundsList = ILTMyBack
        ActiveObject.MyBackgroundsListDbl = ILTMyBackDbl
        ActiveObject.MyForegroundsList = ILTMyForg
        ActiveObject.MyForegroundsListDbl = ILTMyForgDbl
        ActiveObject.MyEffectsList = myEffectsList

        templatePanel1 = _templatePanel1
        templatePanel2 = _templatePanel2
        ' Initial placement; `BaseFrm_Activated` and `BaseFrm_Deactivate` later add and remove the
        ' same lists as focus moves between forms.
        If Not templatePanel1 Is Nothing Then
            templatePanel1.Controls.Add(ILTTempl)
            templatePanel1.Controls.Add(ILTMyTempl)
            templatePanel1.Controls.Add(ILTBack)
            templatePanel1.Controls.Add(ILTMyBack)
            templatePanel1.Controls.Add(ILTForg)
            templatePanel1.Controls.Add(ILTMyForg)
        End If

        If Not templatePanel2 Is Nothing Then
            templatePanel2.Controls.Add(ILTTemplDbl)
            templatePanel2.Controls.Add(ILTMyTemplDbl)
            templatePanel2.Controls.Add(ILTBackDbl)
            templatePanel2.Controls.Add(ILTMyBackDbl)
            templatePanel2.Controls.Add(ILTForgDbl)
            templatePanel2.Controls.Add(ILTMyForgDbl)
        End If
        ' Refuses to open when the C: drive has under 1 GiB (1073741824 bytes) free and the
        ' warning flag is on. Any failure to read the drive is swallowed, and the form then opens
        ' normally.
        Try
            If flagSpaceWarning AndAlso My.Computer.FileSystem.GetDriveInfo("C:").AvailableFreeSpace < 1073741824 Then
                MsgBox(modTranslate.TRE("There is not enough free disk space!"), MsgBoxStyle.Critical)
                Me.Close()
            End If
        Catch ex As Exception

        End Try


    End Sub

    Public Enum BleedType
        NotSet = 0
        Indigo = 1
        Photo = 2
    End Enum

    Public Property ActiveObject() As Object
        Get
            Return m_activeObject
        End Get
        Set(ByVal value As Object)
            m_activeObject = value
        End Set
    End Property


    ''' <summary>
    ''' Setting a value outside 0.5 to 4 resets zoom to 1 rather than clamping it. For example, 5
    ''' and 0.25 both become 1, while 2 stays 2. Each set relays out the page at once through
    ''' `BaseFrm_Resize`.
    ''' </summary>
    Public Property Zoom() As Single
        Get
            Return m_zoom
        End Get
        Set(ByVal value As Single)
            m_zoom = value
            If m_zoom > 4 Then m_zoom = 1
            If m_zoom < 0.5 Then m_zoom = 1
            BaseFrm_Resize(Nothing, Nothing)
        End Set
    End Property

    Private Sub BaseFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The first load shows only the built-in templates; the other five kinds start hidden.
        Me.LoadTemplatesForeAndBackgroundsByAlbumID(True, False, False, False, False, False)
    End Sub

    ''' <summary>
    ''' Asks to save unsaved work first; Cancel keeps the form open. Otherwise it resets status bar
    ''' items 1 to 5 and disposes all twelve lists and the surface. If any step throws, for example
    ''' because the status bar has fewer than six items, the empty catch skips every step after it,
    ''' including the disposals.
    ''' </summary>
    Private Sub BaseFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If ActiveObject Is Nothing Then
            Return
        End If

        If SaveAndClose() = MsgBoxResult.Cancel Then
            e.Cancel = True
            Return
        End If
        Try
            ActiveObject.SB.Items(1).Text = ""
            ActiveObject.SB.Items(2).Text = "0, 0 mm"
            ActiveObject.SB.Items(3).Text = "0 x 0 mm"
            ActiveObject.SB.Items(4).Text = "0°"
            ActiveObject.SB.Items(5).Text = ""
            If Not ActiveObject.ImgList Is Nothing Then ActiveObject.ImgList.UnSelectAllInUse()
            ' Only the last remaining MDI child detaches the shared thumbnail list, so closing one
            ' of several editors leaves it in use by the others.
            If Me.ParentForm.MdiChildren.Length = 1 Then ActiveObject.SetThumbList(Nothing)

            ILTTempl.Dispose()
            ILTTemplDbl.Dispose()
            ILTMyTempl.Dispose()
            ILTMyTemplDbl.Dispose()

            ILTBack.Dispose()
            ILTBackDbl.Dispose()
            ILTMyBack.Dispose()
            ILTMyBackDbl.Dispose()

            ILTForg.Dispose()
            ILTForgDbl.Dispose()
            ILTMyForg.Dispose()
            ILTMyForgDbl.Dispose()

            ActiveObject.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fits the page into the client area along its limiting side, then scales by `m_zoom`.
    ''' Example: page 400x300, client 800x400. The ratios are 0.5 and 0.75, so height limits: newH =
    ''' 300/(300/400) = 400 and newW = 400/0.75 = 533. A landscape page then gets width 533 times
    ''' zoom, and the surface's own height presumably follows. The page is centered only when it is
    ''' no wider than the client area; otherwise its position is left for scrolling.
    ''' </summary>
    Private Sub BaseFrm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If ActiveObject Is Nothing Then Exit Sub

        Dim newH As Integer
        Dim newW As Integer

        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim wP As Long = ActiveObject.ActualPageWidth
        Dim hP As Long = ActiveObject.PageHeight
        Dim ratio As Single
        ' The fit is computed from `ActualPageWidth`, but the branch below picks which dimension
        ' to set using `PageWidth` against `PageHeight`.
        If (wP / Me.ClientSize.Width) > (hP / Me.ClientSize.Height) Then
            ratio = wP / hP
            newW = wP / (wP / Me.ClientSize.Width)
            newH = newW / ratio

        Else
            ratio = hP / wP

            newH = hP / (hP / Me.ClientSize.Height)
            newW = newH / ratio

        End If
        If ActiveObject.PageWidth > ActiveObject.PageHeight Then
            ActiveObject.Width = newW * m_zoom
        Else
            ActiveObject.Height = newH * m_zoom
        End If

        Application.DoEvents()
        If ActiveObject.Width <= Me.ClientSize.Width Then
            ActiveObject.Left = (Me.ClientSize.Width - ActiveObject.Width) / 2
            ActiveObject.Top = (Me.ClientSize.Height - ActiveObject.Height) / 2
        End If

        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Puts this form's twelve lists back into the outside panels. Because `BaseFrm_Deactivate`
    ''' took them out, the panels show only the lists of the form that has focus. Errors while
    ''' adding are swallowed.
    ''' </summary>
    Private Sub BaseFrm_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        If ActiveObject Is Nothing Then Exit Sub
        Try
            If Not templatePanel1 Is Nothing Then
                templatePanel1.Controls.Add(ILTTempl)
                templatePanel1.Controls.Add(ILTMyTempl)
                templatePanel1.Controls.Add(ILTBack)
                templatePanel1.Controls.Add(ILTMyBack)
                templatePanel1.Controls.Add(ILTForg)
                templatePanel1.Controls.Add(ILTMyForg)
            End If
            If Not templatePanel2 Is Nothing Then
                templatePanel2.Controls.Add(ILTTemplDbl)
                templatePanel2.Controls.Add(ILTMyTemplDbl)
                templatePanel2.Controls.Add(ILTBackDbl)
                templatePanel2.Controls.Add(ILTMyBackDbl)
                templatePanel2.Controls.Add(ILTForgDbl)
                templatePanel2.Controls.Add(ILTMyForgDbl)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BaseFrm_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        If ActiveObject Is Nothing Then Exit Sub
        If Not templatePanel1 Is Nothing Then
            templatePanel1.Controls.Remove(ILTTempl)
            templatePanel1.Controls.Remove(ILTMyTempl)
            templatePanel1.Controls.Remove(ILTBack)
            templatePanel1.Controls.Remove(ILTMyBack)
            templatePanel1.Controls.Remove(ILTForg)
            templatePanel1.Controls.Remove(ILTMyForg)
        End If
        If Not templatePanel2 Is Nothing Then
            templatePanel2.Controls.Remove(ILTTemplDbl)
            templatePanel2.Controls.Remove(ILTMyTemplDbl)
            templatePanel2.Controls.Remove(ILTBackDbl)
            templatePanel2.Controls.Remove(ILTMyBackDbl)
            templatePanel2.Controls.Remove(ILTForgDbl)
            templatePanel2.Controls.Remove(ILTMyForgDbl)
        End If
    End Sub

    ''' <summary>
    ''' Applies the new scroll value on the scrolled axis and keeps the current value of the other
    ''' axis, so the form scrolls at once.
    ''' </summary>
    Private Sub BaseFrm_Scroll(sender As Object, e As ScrollEventArgs) Handles Me.Scroll
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            Me.AutoScrollPosition = New Drawing.Point(e.NewValue, Me.VerticalScroll.Value)
        Else
            Me.AutoScrollPosition = New Drawing.Point(Me.HorizontalScroll.Value, e.NewValue)
        End If
    End Sub

    ''' <summary>
    ''' Gives the form focus as soon as the mouse enters it, so wheel and key input reach it without
    ''' a click.
    ''' </summary>
    Private Sub BaseFrm_MouseEnter(sender As Object, e As System.EventArgs) Handles Me.MouseEnter
        Me.[Select]()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Loads an album file into the surface. On failure the form closes itself and the caller gets
    ''' False. On success the one-pixel width change raises `Resize`, which fits the newly loaded
    ''' page.
    ''' </summary>
    Public Function Loads(ByVal _fileName As String) As Boolean
        If Not ActiveObject.LoadAlbum(Me, _fileName) Then
            Me.Close()
            Return False
        End If
        Me.Width = Me.Width + 1
        Return True
    End Function

    ''' <summary>
    ''' A surface with no file name goes through `SaveAs` with an empty name, which prompts for one.
    ''' </summary>
    Public Sub Save()
        If Me.ActiveObject.FileName.Length > 0 Then
            Me.ActiveObject.SaveAlbum()
        Else
            Me.SaveAs("")
        End If
    End Sub


    ''' <summary>
    ''' Uses a non-empty `albumName` as the full file name. With an empty name, an imported
    ''' `FlipPages` album whose import file still exists is copied to a user-chosen folder and
    ''' reloaded instead. Any other album gets a name prompt with ".pan" appended, and an empty or
    ''' cancelled answer saves nothing.
    ''' </summary>
    Public Sub SaveAs(ByVal albumName As String)
        If albumName.Length > 0 Then
            Me.ActiveObject.SaveAsAlbum(Me, albumName)
        Else
            If Me.ActiveObject.GetType Is GetType(FlipPages) AndAlso CType(Me.ActiveObject, FlipPages).IsExalbImported AndAlso Not String.IsNullOrWhiteSpace(CType(Me.ActiveObject, FlipPages).ImportEpanPath) AndAlso System.IO.File.Exists(CType(Me.ActiveObject, FlipPages).ImportEpanPath) Then
                MoveDirectoryFromTempSaveAndReimport(True)
                Return
            End If
            Dim answer As String = InputBox(modTranslate.TRE("Project name:") & " ", modTranslate.TRE("Save As"), "")
            If answer.Length > 0 Then
                Me.ActiveObject.SaveAsAlbum(Me, answer & ".pan")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns Cancel only when the user cancels or leaves the name prompt empty;
    ''' `BaseFrm_FormClosing` then keeps the form open. An already saved album exits at once with
    ''' the default result, and the imported-album branch also ends without setting one. Neither
    ''' default equals Cancel, so in both cases closing proceeds.
    ''' </summary>
    Public Function SaveAndClose() As MsgBoxResult

        If Me.ActiveObject.IsSaved Then Exit Function
        Dim fn As String
        If Me.ActiveObject.FileName = "" Then
            fn = Me.Text
        Else
            fn = Me.ActiveObject.FileName
        End If
        ' The style flags combine to Yes/No/Cancel buttons with the question icon:
        ' AbortRetryIgnore (2) Or OkCancel (1) gives 3. So Yes, No and Cancel are the only answers
        ' to handle.
        Dim ans As MsgBoxResult = MsgBox(modTranslate.TRE("The Project") & " " & fn & " " & _
         modTranslate.TRE("has changed.") & vbCrLf & vbCrLf & _
         modTranslate.TRE("Do you want to save the changes?"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Photo Room designer")

        If ans = MsgBoxResult.Cancel Then Return MsgBoxResult.Cancel
        If ans = MsgBoxResult.No Then Return MsgBoxResult.No

        ' Imported albums are copied out of their temporary folder without reloading (`isReimport`
        ' False), since the form is closing.
        If (Me.ActiveObject.GetType Is GetType(FlipPages) AndAlso CType(Me.ActiveObject, FlipPages).IsExalbImported AndAlso Not String.IsNullOrWhiteSpace(CType(Me.ActiveObject, FlipPages).ImportEpanPath) AndAlso System.IO.File.Exists(CType(Me.ActiveObject, FlipPages).ImportEpanPath)) Then
            MoveDirectoryFromTempSaveAndReimport(False)
        Else
            If Me.ActiveObject.FileName.Length > 0 Then
                Me.ActiveObject.SaveAlbum()
                Return MsgBoxResult.Yes
            End If
            Dim answer As String = InputBox(modTranslate.TRE("Project name:") & " ", modTranslate.TRE("Save As"), "")
            If answer.Length > 0 Then
                Me.ActiveObject.SaveAsAlbum(Me, answer & ".pan")
                Return MsgBoxResult.Yes
            End If
            Return MsgBoxResult.Cancel
        End If

    End Function

    ''' <summary>
    ''' Stores the six visibility flags, then reloads lists only as needed. Built-in templates
    ''' reload when the album ID changed or templates are requested, and built-in foregrounds when
    ''' it changed or foregrounds are requested. User templates, backgrounds and user foregrounds
    ''' reload only when the ID changed. It ends by setting the double lists' visibility for the
    ''' current page.
    ''' </summary>
    Public Sub LoadTemplatesForeAndBackgroundsByAlbumID(ByVal isTemplates As Boolean, ByVal isUserTemplates As Boolean, ByVal isBackgrounds As Boolean, ByVal isUserBackgrounds As Boolean, ByVal isForegrounds As Boolean, ByVal isUserForegrounds As Boolean)
        If ActiveObject Is Nothing Then Exit Sub

        _isTemplates = isTemplates
        _isUserTemplates = isUserTemplates
        _isBackgrounds = isBackgrounds
        _isUserBackgrounds = isUserBackgrounds
        _isForegrounds = isForegrounds
        _isUserForegrounds = isUserForegrounds

        Dim changed As Boolean = (Not albumID = ActiveObject.GetAlbumID)
        albumID = ActiveObject.GetAlbumID

        If Me.ActiveObject.GetType Is GetType(FlipPages) Then
            ' Removing before adding keeps exactly one subscription, however many times this
            ' method runs.
            RemoveHandler CType(Me.ActiveObject, FlipPages).CurrentPageChanged, AddressOf CurrentPageChanged
            AddHandler CType(Me.ActiveObject, FlipPages).CurrentPageChanged, AddressOf CurrentPageChanged
        End If
        ' All double lists and the single template list are hidden first. The template list is
        ' reshown below from the flag, and the double lists by `UpdateDoubleVisibility`.
        ILTTemplDbl.Visible = False
        ILTMyTemplDbl.Visible = False
        ILTBackDbl.Visible = False
        ILTMyBackDbl.Visible = False
        ILTForgDbl.Visible = False
        ILTMyForgDbl.Visible = False
        ILTTempl.Visible = False

        If changed OrElse isTemplates Then
            ' Only album IDs 1, 3, 10, 11 and 14 have built-in template files. Any other ID, or a
            ' group not handled in its branch, leaves the template lists with their previous
            ' contents.
            If albumID = 1 Then
                Call ILTTempl.AddTemplates(False, "AlbumTemlates1.tml")
                Call ILTTemplDbl.AddTemplates(True, "AlbumTemlates1Dbl.tml")
            ElseIf albumID = 10 Then
                If MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup = Groups.Group1 Then
                    Call ILTTempl.AddTemplates(False, "AlbumTemplates13Eng.tml")
                    Call ILTTemplDbl.AddTemplates(True, "AlbumTemplates13DblEng.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup = Groups.Group2 Then
                    Call ILTTempl.AddTemplates(False, "HorizontalGroup2.tml")
                    Call ILTTemplDbl.AddTemplates(True, "HorizontalGroup2Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup = Groups.Group3 Then
                    Call ILTTempl.AddTemplates(False, "HorizontalGroup3.tml")
                    Call ILTTemplDbl.AddTemplates(True, "HorizontalGroup3Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup = Groups.Group5 Then
                    Call ILTTempl.AddTemplates(False, "HorizontalGroup5.tml")
                    Call ILTTemplDbl.AddTemplates(True, "HorizontalGroup5Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup = Groups.Group6 Then
                    Call ILTTempl.AddTemplates(False, "HorizontalGroup6.tml")
                    Call ILTTemplDbl.AddTemplates(True, "HorizontalGroup6Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup = Groups.Group9 Then
                    Call ILTTempl.AddTemplates(False, "HorizontalGroup9.tml")
                    Call ILTTemplDbl.AddTemplates(True, "HorizontalGroup9Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplHrzSelectedGroup = Groups.GroupAll Then
                    Call ILTTempl.AddTemplates(False, "AlbumTemplates13Eng.tml", "HorizontalGroup2.tml", "HorizontalGroup3.tml", "HorizontalGroup5.tml", "HorizontalGroup6.tml", "HorizontalGroup9.tml")
                    Call ILTTemplDbl.AddTemplates(True, "AlbumTemplates13DblEng.tml", "HorizontalGroup2Dbl.tml", "HorizontalGroup3Dbl.tml", "HorizontalGroup5Dbl.tml", "HorizontalGroup6Dbl.tml", "HorizontalGroup9Dbl.tml")
                End If
            ElseIf albumID = 11 Then
                If MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup = Groups.Group1 Then
                    Call ILTTempl.AddTemplates(False, "SquareGroup1.tml")
                    Call ILTTemplDbl.AddTemplates(True, "SquareGroup1Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup = Groups.Group2 Then
                    Call ILTTempl.AddTemplates(False, "SquareGroup5.tml")
                    Call ILTTemplDbl.AddTemplates(True, "SquareGroup5Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup = Groups.GroupAll Then
                    Call ILTTempl.AddTemplates(False, "SquareGroup1.tml", "SquareGroup5.tml")
                    Call ILTTemplDbl.AddTemplates(True, "SquareGroup1Dbl.tml", "SquareGroup5Dbl.tml")
                End If
            ElseIf albumID = 3 Then
                Call ILTTempl.AddTemplates(False, "Vert34Group1.tml")
                Call ILTTemplDbl.AddTemplates(True, "Vert34Group1Dbl.tml")
            ElseIf albumID = 14 Then
                If MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup = Groups.Group1 Then
                    Call ILTTempl.AddTemplates(False, "Horz32Group1.tml")
                    Call ILTTemplDbl.AddTemplates(True, "Horz32Group1Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup = Groups.Group2 Then
                    Call ILTTempl.AddTemplates(False, "Horz32Group9.tml")
                    Call ILTTemplDbl.AddTemplates(True, "Horz32Group9Dbl.tml")
                ElseIf MainDataManager.AlbumMainProperty.TmplSqrSelectedGroup = Groups.GroupAll Then
                    Call ILTTempl.AddTemplates(False, "Horz32Group1.tml", "Horz32Group9.tml")
                    Call ILTTemplDbl.AddTemplates(True, "Horz32Group1Dbl.tml", "Horz32Group9Dbl.tml")
                End If
            End If
        End If
        ILTTempl.Visible = _isTemplates

        If changed Then
            ' User template files are named per album, for example album ID 10 gives
            ' "MyTemplates10.tml" and "MyTemplatesDbl10.tml" under `myTemplatePath`.
            myTemplateFile = myTemplatePath & "MyTemplates" & albumID & ".tml"
            Call ILTMyTempl.AddMyTemplates(myTemplateFile)
            myTemplateFileDbl = myTemplatePath & "MyTemplatesDbl" & albumID & ".tml"
            Call ILTMyTemplDbl.AddMyTemplates(myTemplateFileDbl)

        End If

        ' Backgrounds and foregrounds exist only for album IDs 1, 10 and 11; other albums keep
        ' whatever these lists last held.
        If (albumID = 1 OrElse albumID = 10 OrElse albumID = 11) Then
            If changed Then
                ' Double-page variants live in a "Double" subfolder of the single-page folder, for
                ' example "...\Back10" and "...\Back10\Double".
                Call ILTBack.LoadBackgrounds(BackgroundDataManager.GetBackgroundsDir & "\Back" & albumID, False)
                Call ILTBackDbl.LoadBackgrounds(BackgroundDataManager.GetBackgroundsDir & "\Back" & albumID & "\" & "Double", True)
                myBackgroundPath = GetSaveAppDir() & "\MyBackgrounds" & "\Back" & albumID
                Call ILTMyBack.LoadUserBackgrounds(myBackgroundPath, False)
                myBackgroundPathDbl = GetSaveAppDir() & "\MyBackgrounds" & "\Back" & albumID & "\" & "Double"
                Call ILTMyBackDbl.LoadUserBackgrounds(myBackgroundPathDbl, True)
            End If

            If changed OrElse isForegrounds Then
                If albumID = 1 Then
                    Call ILTForg.LoadForegrounds(False, ForegroundDataManager.GetForegroundsDir & "\Foreg1")
                    Call ILTForgDbl.LoadForegrounds(True, ForegroundDataManager.GetForegroundsDir & "\Foreg1\" & "Double")
                ElseIf albumID = 10 Then
                    Select Case MainDataManager.AlbumMainProperty.ForegHrzSelectedGroup
                        Case Groups.Group1
                            Call ILTForg.LoadForegrounds(False, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-1")
                            Call ILTForgDbl.LoadForegrounds(True, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-1\" & "Double")
                        Case Groups.Group2
                            Call ILTForg.LoadForegrounds(False, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-2")
                            Call ILTForgDbl.LoadForegrounds(True, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-2\" & "Double")
                        Case Groups.Group5
                            Call ILTForg.LoadForegrounds(False, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-5")
                            Call ILTForgDbl.LoadForegrounds(True, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-5\" & "Double")
                        Case Groups.Group6
                            Call ILTForg.LoadForegrounds(False, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-6")
                            Call ILTForgDbl.LoadForegrounds(True, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-6\" & "Double")
                        Case Groups.GroupAll
                            Call ILTForg.LoadForegrounds(False, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-1", ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-2", ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-5", ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-6")
                            Call ILTForgDbl.LoadForegrounds(True, ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-1\" & "Double", ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-2\" & "Double", ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-5\" & "Double", ForegroundDataManager.GetForegroundsDir & "\" & "Foreg10-6\" & "Double")
                        ' Groups 3 and 4 have no foreground folders, so choosing them leaves the
                        ' foreground lists unchanged.
                        Case Groups.Group3
                        Case Groups.Group4
                    End Select
                ElseIf albumID = 11 Then
                    Call ILTForg.LoadForegrounds(False, ForegroundDataManager.GetForegroundsDir & "\Foreg11")
                    Call ILTForgDbl.LoadForegrounds(True, ForegroundDataManager.GetForegroundsDir & "\Foreg11\" & "Double")
                End If
            End If
            If changed Then
                ' User foregrounds are read from the "LOWRES" subfolder, for example
                ' "...\MyForegrounds\Foreg11\LOWRES" and "...\Foreg11\Double\LOWRES".
                myForegroundPath = GetSaveAppDir() & "\MyForegrounds" & "\Foreg" & albumID & "\" & "LOWRES"
                Call ILTMyForg.LoadForegrounds(False, myForegroundPath)
                myForegroundPathDbl = GetSaveAppDir() & "\MyForegrounds" & "\Foreg" & albumID & "\" & "Double\" & "LOWRES"
                Call ILTMyForgDbl.LoadForegrounds(True, myForegroundPathDbl)
            End If
        End If

        UpdateDoubleVisibility()

    End Sub

    ''' <summary>
    ''' Re-evaluates the double lists on each page turn using the flags stored by the last load or
    ''' visibility call.
    ''' </summary>
    Private Sub CurrentPageChanged(sender As Object, e As EventArgs)
        UpdateDoubleVisibility()

    End Sub

    Public Sub UpdateDoubleVisibility()
        UpdateDoubleVisibility(_isTemplates, _isUserTemplates, _isBackgrounds, _isUserBackgrounds, _isForegrounds, _isUserForegrounds)
    End Sub

    ''' <summary>
    ''' Stores the flags, then shows each double list according to its flag, except on spreads where
    ''' double-page content doesn't apply. Only a `FlipPages` surface is handled; for any other
    ''' surface the double lists keep their current visibility. Errors are swallowed.
    ''' </summary>
    Public Sub UpdateDoubleVisibility(ByVal isTemplates As Boolean, ByVal isUserTemplates As Boolean, ByVal isBackgrounds As Boolean, ByVal isUserBackgrounds As Boolean, ByVal isForegrounds As Boolean, ByVal isUserForegrounds As Boolean)
        _isTemplates = isTemplates
        _isUserTemplates = isUserTemplates
        _isBackgrounds = isBackgrounds
        _isUserBackgrounds = isUserBackgrounds
        _isForegrounds = isForegrounds
        _isUserForegrounds = isUserForegrounds
        Try
            If ActiveObject IsNot Nothing AndAlso ActiveObject.GetType Is GetType(FlipPages) Then
                ' `AndAlso` binds tighter than `OrElse`, so the double lists are hidden when
                ' either current page is 0 or `PageCount`, when either is 2 and the first page is
                ' transparent, or when either is `PageCount`-1 and the last page is transparent.
                ' Example with `PageCount` 20: pages 19 and 20 hide them; pages 8 and 9 show them
                ' per flag.
                If CType(Me.ActiveObject, FlipPages).CurentRightPage = 0 OrElse CType(Me.ActiveObject, FlipPages).CurentLeftPage = 0 OrElse (CType(Me.ActiveObject, FlipPages).CurentRightPage = 2 OrElse CType(Me.ActiveObject, FlipPages).CurentLeftPage = 2) AndAlso CBool(MainDataManager.AlbumMainProperty.FirstTransparent) OrElse CType(Me.ActiveObject, FlipPages).CurentRightPage = CType(Me.ActiveObject, FlipPages).PageCount OrElse CType(Me.ActiveObject, FlipPages).CurentLeftPage = CType(Me.ActiveObject, FlipPages).PageCount OrElse (CType(Me.ActiveObject, FlipPages).CurentRightPage = CType(Me.ActiveObject, FlipPages).PageCount - 1 OrElse CType(Me.ActiveObject, FlipPages).CurentLeftPage = CType(Me.ActiveObject, FlipPages).PageCount - 1) AndAlso CBool(MainDataManager.AlbumMainProperty.LastTransparent) Then
                    ILTTemplDbl.Visible = False
                    ILTMyTemplDbl.Visible = False
                    ILTBackDbl.Visible = False
                    ILTMyBackDbl.Visible = False
                    ILTForgDbl.Visible = False
                    ILTMyForgDbl.Visible = False
                Else
                    ILTTemplDbl.Visible = isTemplates
                    ILTMyTemplDbl.Visible = isUserTemplates
                    ILTBackDbl.Visible = isBackgrounds
                    ILTMyBackDbl.Visible = isUserBackgrounds
                    ILTForgDbl.Visible = isForegrounds
                    ILTMyForgDbl.Visible = isUserForegrounds
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the four template lists and the four foreground lists; the four background lists
    ''' are not touched here.
    ''' </summary>
    Public Sub RefreshTemplatesByAlbumOption()
        ILTTempl.RefreshTemplatesByAlbumOption()
        ILTTemplDbl.RefreshTemplatesByAlbumOption()
        ILTMyTempl.RefreshTemplatesByAlbumOption()
        ILTMyTemplDbl.RefreshTemplatesByAlbumOption()
        ILTForg.RefreshTemplatesByAlbumOption()
        ILTForgDbl.RefreshTemplatesByAlbumOption()
        ILTMyForg.RefreshTemplatesByAlbumOption()
        ILTMyForgDbl.RefreshTemplatesByAlbumOption()
    End Sub

#Region "Pages"

    ''' <summary>
    ''' Page editing hooks that do nothing in this form; they have effect only where a derived form
    ''' overrides them.
    ''' </summary>
    Public Overridable Sub AddRightPage()

    End Sub

    Public Overridable Sub AddLeftPage()

    End Sub

    Public Overridable Sub AddCenterfoldPage()

    End Sub
    Public Overridable Sub AddMultiplePages(ByVal p As PositionEnum, ByVal pages As Integer)

    End Sub
    Public Overridable Sub DeleteRightPage()

    End Sub

    Public Overridable Sub DeleteLeftPage()

    End Sub

    Public Overridable Sub DeleteCenterfoldPage()

    End Sub

    Public Overridable Sub DeleteEmptyPage()

    End Sub
#End Region

    ''' <summary>
    ''' Lets the user pick a folder and copies the imported album's whole folder into a new
    ''' subfolder named after the import file. If that name is taken, the first free suffix from
    ''' "_000" to "_100" is used; for example "Trip" and "Trip_000" existing gives "Trip_001". When
    ''' reimporting, listeners are told of the new folder and the album reloads from the copied
    ''' file. The old folder is then deleted and the album marked saved. Cancelling the dialog
    ''' leaves everything unchanged and unsaved.
    ''' </summary>
    Private Sub MoveDirectoryFromTempSaveAndReimport(ByVal isReimport As Boolean)
        Dim f As New FolderBrowserDialog
        If f.ShowDialog() = DialogResult.OK Then
            Dim newDirPath = IO.Path.Combine(f.SelectedPath, IO.Path.GetFileNameWithoutExtension(CType(Me.ActiveObject, FlipPages).ImportEpanPath))
            If IO.Directory.Exists(newDirPath) Then
                ' If all 101 suffixed names exist, the path stays at the existing folder, and
                ' `CreateDirectory` does nothing for a folder that already exists.
                For i As Integer = 0 To 100
                    If Not IO.Directory.Exists(newDirPath & "_" & i.ToString("000")) Then
                        newDirPath &= "_" & i.ToString("000")
                        Exit For
                    End If
                Next
            End If
            System.IO.Directory.CreateDirectory(newDirPath)
            Dim oldDir = IO.Path.GetDirectoryName(CType(Me.ActiveObject, FlipPages).ImportEpanPath)

            CopyAll(New System.IO.DirectoryInfo(oldDir), New System.IO.DirectoryInfo(newDirPath))
            If isReimport Then
                RaiseEvent AddDirectoryRequire(Me, New TextEventArgs(newDirPath))
                CType(Me.ActiveObject, FlipPages).LoadImportAlbum(IO.Path.Combine(newDirPath, IO.Path.GetFileName(CType(Me.ActiveObject, FlipPages).ImportEpanPath)))
            End If
            ' The copy and the optional reload run first, so the old folder is deleted only after
            ' its contents are in the new folder.
            TryDeleteDirectory(oldDir)
            Me.ActiveObject.IsSaved = True
        End If
    End Sub


End Class
