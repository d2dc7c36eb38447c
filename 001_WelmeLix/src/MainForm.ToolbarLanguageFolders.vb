' Runs the main window's toolbar buttons, program language, new album and card windows, the bottom
' folder image strips and zoom, mostly by setting panel and button visibility and passing work to
' the active document window. Most handlers first uncheck the other picture-source buttons, then
' show or hide Panel1, Panel2, ILTThumb and ILTEffects, so only one source shows at a time.
' directorySet and directoryIndex are shared by the folder routines: AddDirectoryList fills the
' set, and the other routines move, remove or clear the current strip. Each of them passes the
' strip it shows to the active child as its image list. Option Compare Text makes the Tag tests
' and the language Select Case ignore letter case.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports VBTablet.VBTablet
Imports Microsoft.Win32

Imports System.ServiceModel

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub TBForegrounds_Click(sender As Object, e As EventArgs) Handles TBForegrounds.Click

        Panel1.Visible = True
        Panel2.Visible = True
        ' forgFlag flips only when the button reads unchecked at the time of the click. It picks
        ' between the "Forg" and "MyForg" control sets, and the icon below shows which set is
        ' active.
        If Not TBForegrounds.Checked Then
            forgFlag = Not forgFlag
        End If

        TBForegrounds.Checked = True
        ' The old icon bitmap is disposed before it is replaced, so each click does not leave a
        ' bitmap handle behind.
        If Not TBForegrounds.Image Is Nothing Then TBForegrounds.Image.Dispose()
        If forgFlag = True Then
            TBForegrounds.Image = New Bitmap(Me.GetType, "Foregrounds.png")
        Else
            TBForegrounds.Image = New Bitmap(Me.GetType, "ForegroundsUser.png")
        End If
        TBTemplates.Checked = False
        TBBackgrounds.Checked = False
        TBLayouts.Checked = False
        TBThumbnails.Checked = False
        TBEffects.Checked = False
        ILTThumb.Visible = False
        ILTEffects.Visible = False
        UpdateCombosVisibility()
        Dim n As Integer
        ' A control whose Tag is neither value is hidden, and so is one with no Tag at all. With
        ' forgFlag True, "Forg" controls show and "MyForg" controls hide; with False it is the
        ' reverse.
        For n = 0 To Me.Panel1.Controls.Count - 1
            If Panel1.Controls(n).Tag = "Forg" Then
                Panel1.Controls(n).Visible = forgFlag
            Else
                If Panel1.Controls(n).Tag = "MyForg" Then
                    Panel1.Controls(n).Visible = Not forgFlag
                Else
                    Panel1.Controls(n).Visible = False
                End If
            End If
        Next
        For n = 0 To Me.Panel2.Controls.Count - 1
            If Panel2.Controls(n).Tag = "Forg" Then
                Panel2.Controls(n).Visible = forgFlag
            Else
                If Panel2.Controls(n).Tag = "MyForg" Then
                    Panel2.Controls(n).Visible = Not forgFlag
                Else
                    Panel2.Controls(n).Visible = False
                End If
            End If
        Next
        UpdateDoubleVisibility()

    End Sub

    Private Sub TBLayouts_Click(sender As Object, e As EventArgs) Handles TBLayouts.Click

        Panel1.Visible = True
        Panel2.Visible = True
        TBTemplates.Checked = False
        TBBackgrounds.Checked = False
        TBForegrounds.Checked = False
        TBThumbnails.Checked = False
        TBEffects.Checked = False
        ILTThumb.Visible = False
        ILTEffects.Visible = False

        Dim n As Integer
        ' Unlike the foregrounds handler, this leaves its own Checked state and the combo
        ' visibility untouched.
        For n = 0 To Me.Panel1.Controls.Count - 1
            If Panel1.Controls(n).Tag = "Layout" Then
                Panel1.Controls(n).Visible = True
            Else
                Panel1.Controls(n).Visible = False
            End If
        Next
        For n = 0 To Me.Panel2.Controls.Count - 1
            If Panel2.Controls(n).Tag = "Layout" Then
                Panel2.Controls(n).Visible = True
            Else
                Panel2.Controls(n).Visible = False
            End If
        Next

    End Sub

    Private Sub TBThumbnails_Click(sender As Object, e As EventArgs) Handles TBThumbnails.Click

        Panel1.Visible = False
        Panel2.Visible = False
        TBTemplates.Checked = False
        TBBackgrounds.Checked = False
        TBForegrounds.Checked = False
        TBLayouts.Checked = False
        TBEffects.Checked = False
        ILTThumb.Visible = True
        ILTEffects.Visible = False
        If Me.MdiChildren.Length > 0 Then
            Dim child As BaseFrm = ActiveMdiChild
            If Not child Is Nothing Then
                ' Thumbnails are built only while the strip is still empty. The refresh button
                ' below rebuilds them every time.
                If ILTThumb.Controls.Count = 0 Then child.ActiveObject.UpdateThumb()
            End If
        End If

    End Sub

    Private Sub TBThumbnailsDown_Click(sender As Object, e As EventArgs) Handles TBThumbnailsDown.Click

        Panel1.Visible = False
        Panel2.Visible = False
        TBTemplates.Checked = False
        TBBackgrounds.Checked = False
        TBForegrounds.Checked = False
        TBLayouts.Checked = False
        ' Same as TBThumbnails_Click, except that it also checks the thumbnails button itself.
        TBThumbnails.Checked = True
        TBEffects.Checked = False
        ILTThumb.Visible = True
        ILTEffects.Visible = False
        If Me.MdiChildren.Length > 0 Then
            Dim child As BaseFrm = ActiveMdiChild
            If Not child Is Nothing Then
                If ILTThumb.Controls.Count = 0 Then child.ActiveObject.UpdateThumb()
            End If
        End If

    End Sub

    Private Sub TBThumbnailsRefresh_Click(sender As Object, e As EventArgs) Handles TBThumbnailsRefresh.Click
        If Me.MdiChildren.Length = 0 Then Return
        Dim child As BaseFrm = ActiveMdiChild
        If Not child Is Nothing Then child.ActiveObject.UpdateThumb()
    End Sub

    Private Sub TBEffects_Click(sender As Object, e As EventArgs) Handles TBEffects.Click

        Panel1.Visible = False
        Panel2.Visible = False
        TBTemplates.Checked = False
        TBBackgrounds.Checked = False
        TBForegrounds.Checked = False
        TBLayouts.Checked = False
        TBThumbnails.Checked = False
        ILTThumb.Visible = False
        ILTEffects.Visible = True

    End Sub

    Private Sub TBTablet_Click(sender As Object, e As EventArgs) Handles TBTablet.Click
        If TBTablet.Checked Then
            ' Passing through Minimized makes setting Maximized a real state change even when the
            ' form is already maximized, so the borderless window is laid out again to fill the
            ' screen.
            Me.FormBorderStyle = FormBorderStyle.None
            Me.WindowState = FormWindowState.Minimized
            Me.WindowState = FormWindowState.Maximized
            wac.SetSplit()
        Else
            Me.FormBorderStyle = FormBorderStyle.Sizable
            wac.RemoveSplit()
        End If
        ' Both branches end by running the resize layout directly, with empty arguments.
        Me.Main_Resize(Nothing, Nothing)
    End Sub

    Private Sub TBCreateForegrounds_Click(sender As Object, e As EventArgs) Handles TBCreateForegrounds.Click
        ' The button shows the inverse of the flag, so Checked means creating is on. The active
        ' document is repainted so the change shows at once.
        flagNotCreateForegrounds = Not flagNotCreateForegrounds
        If Me.MdiChildren.Length > 0 Then
            Dim child As BaseFrm = ActiveMdiChild
            If Not child Is Nothing Then child.Refresh()
        End If
        TBCreateForegrounds.Checked = Not flagNotCreateForegrounds
    End Sub

    Private Sub GetSavedLanguage()
        ' Read with the VB registry helpers under the CalvezaPro\Config key. English is used when
        ' the value is missing.
        Dim savedLanguage As String = GetSetting(
            "CalvezaPro",
            "Config",
            "ProgramLanguage",
            "English")

        ' English stays assigned when the stored text matches no case; because of Option Compare
        ' Text, "french" also matches "French".
        ProgramLanguage = Language.English
        Select Case savedLanguage
            Case "English"
                ProgramLanguage = Language.English
            Case "Flemish"
                ProgramLanguage = Language.Flemish
            Case "French"
                ProgramLanguage = Language.French
            Case "German"
                ProgramLanguage = Language.German
            Case "Hebrew"
                ProgramLanguage = Language.Hebrew
            Case "China"
                ProgramLanguage = Language.China
            Case "Turkish"
                ProgramLanguage = Language.Turkish
            Case "Spanish"
                ProgramLanguage = Language.Spanish
            Case "Portuguese"
                ProgramLanguage = Language.Portuguese
            Case "Greek"
                ProgramLanguage = Language.Greek
            Case "Russian"
                ProgramLanguage = Language.Russian
            Case "Italian"
                ProgramLanguage = Language.Italian
            ' The dialog result is the only outcome handled here. Cancel ends the whole program
            ' with End, and OK goes on with the language already assigned above.
            Case "NotSet"
                Dim setLanguageDlg As SetLanguage = New SetLanguage
                If setLanguageDlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    setLanguageDlg.Dispose()
                    setLanguageDlg = Nothing
                    End
                End If
                setLanguageDlg.Dispose()
                setLanguageDlg = Nothing
        End Select
        LoadLanguage(Me.GetType)
        TranslateAllComponents(Me, Nothing)
        SBar.RightToLeft = RightToLeft.No

        ' Removes every "..." from the order button's caption once the translated texts are in
        ' place.
        If Not String.IsNullOrWhiteSpace(TBOrder.Text) Then TBOrder.Text = TBOrder.Text.Replace("...", "")
    End Sub

    Private Sub UpdateAndSaveLanguage(lang As String)
        Dim f As Integer
        If MdiChildren.Length > 0 Then
            Dim ChildWaSthere As Boolean = False
            ' First pass: each unsaved document is offered for saving. If the user answers No,
            ' that document is marked saved, so its changes count as discarded.
            For f = 0 To MdiChildren.Length - 1
                Dim ChildDocument = MdiChildren(f)
                If Not ChildDocument Is Nothing Then
                    If Not CType(ChildDocument, BaseFrm).ActiveObject.IsSaved Then
                        If CType(ChildDocument, BaseFrm).SaveAndClose() = MsgBoxResult.No Then CType(ChildDocument, BaseFrm).ActiveObject.IsSaved = True
                    End If
                End If
            Next
        End If

        If MdiChildren.Length > 0 Then
            Dim j As Integer
            Dim ChildWaSNotSaved As Boolean = False
            ' Second pass: if any document is still unsaved, the language is left as it was and
            ' nothing is stored.
            For j = 0 To MdiChildren.Length - 1
                Dim ChildDocument = MdiChildren(j)
                If Not ChildDocument Is Nothing Then
                    If Not CType(ChildDocument, BaseFrm).ActiveObject.IsSaved Then
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' An unknown name leaves ProgramLanguage unchanged, but the string is still written to the
        ' registry below.
        Select Case lang
            Case "English"
                ProgramLanguage = Language.English
            Case "Flemish"
                ProgramLanguage = Language.Flemish
            Case "French"
                ProgramLanguage = Language.French
            Case "German"
                ProgramLanguage = Language.German
            Case "Hebrew"
                ProgramLanguage = Language.Hebrew
            Case "China"
                ProgramLanguage = Language.China
            Case "Turkish"
                ProgramLanguage = Language.Turkish
            Case "Spanish"
                ProgramLanguage = Language.Spanish
            Case "Portuguese"
                ProgramLanguage = Language.Portuguese
            Case "Greek"
                ProgramLanguage = Language.Greek
            Case "Russian"
                ProgramLanguage = Language.Russian
            Case "Italian"
                ProgramLanguage = Language.Italian
        End Select
        LoadLanguage(Me.GetType)
        SaveSetting(
            "CalvezaPro",
            "Config",
            "ProgramLanguage",
            lang)
        ' The new language is already stored, so declining the restart only delays it. Yes closes
        ' this window first and then starts a fresh copy of the executable.
        If MsgBox(TRE("To activate the new language setting you have to restart") + " Photo Room designer" + vbNewLine + vbNewLine + TRE("Do you want to restart now?"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Photo Room designer") = MsgBoxResult.Yes Then
            Me.Close()
            Process.Start(Application.ExecutablePath)
        End If
    End Sub

    ''' <summary>
    ''' Loads the album description file as a DataSet with an inferred schema. It returns
    ''' AlbumProperty's default value (Nothing) if the file cannot be read, or if the Main table,
    ''' its first row or any listed column is missing or fails to convert.
    ''' </summary>
    Public Function GetAlbumType(ByVal albumName As String) As AlbumProperty
        Dim ds As DataSet = New DataSet()
        Try
            ds.ReadXml(albumName, XmlReadMode.InferSchema)
        Catch ex1 As Exception
            ds.Dispose()
            ds = Nothing
            Return Nothing
        End Try
        Dim content As AlbumProperty
        Try
            content.AlbumHeight = CSng(ds.Tables("Main").Rows(0)("AlbumHeight"))
            content.AlbumWidth = CSng(ds.Tables("Main").Rows(0)("AlbumWidth"))
            ' AlbumID must convert to a Byte (0 to 255) before it is cast to ProductTypeID, so a
            ' larger stored number takes the failure path.
            content.AlbumID = CType(CByte(ds.Tables("Main").Rows(0)("AlbumID")), ProductTypeID)
            content.Version = CStr(ds.Tables("Main").Rows(0)("Version"))
            content.FirstTransparent = CStr(ds.Tables("Main").Rows(0)("FirstTransparent"))
            content.LastTransparent = CStr(ds.Tables("Main").Rows(0)("LastTransparent"))
            content.Name = CStr(ds.Tables("Main").Rows(0)("Name"))
            content.FoldingList = ""
        Catch ex As Exception
            ds.Dispose()
            ds = Nothing
            Return Nothing
        End Try
        ds.Dispose()
        ds = Nothing
        Return content
    End Function

    Private Function NewAlbum(ByVal s As AlbumProperty) As Boolean
        ' This Static counter keeps its value between calls, so captions run Album0, Album1 and so
        ' on for the life of the form. newCard keeps its own separate counter.
        Static dr As Integer = 0
        Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor show before the long window construction.
        Application.DoEvents()

        instanceFlipPages = New FlipPagesFrm(s, SBar, Me.Panel1, Me.Panel2, ILTThumb, ILTLayout, ILTLayoutDbl, ILTEffects)
        AddHandler instanceFlipPages.CurrentPageChanged, AddressOf CurrentPageChanged
        AddHandler instanceFlipPages.ShowQueWindow, AddressOf ShowQueWindow
        AddHandler instanceFlipPages.ImageWasEditted, AddressOf ImageWasEditted
        instanceFlipPages.SlipInDesigner = slipInDesigner

        ' If the window disposed itself while being built, the call returns False and the window
        ' is never shown or parented. The three event handlers are attached before this test
        ' either way.
        If instanceFlipPages.IsDisposed Then
            NewAlbum = False
        Else
            NewAlbum = True
            ' Every album shares the main window's template, text and paint tool windows.
            instanceFlipPages.ActiveObject.SetToolBar(ttb, textTB, paintTB)
            instanceFlipPages.MdiParent = Me
            instanceFlipPages.Text = "Album" & dr
            dr += 1
            instanceFlipPages.Show()
            instanceFlipPages.WindowState = FormWindowState.Maximized
        End If

        Cursor = Cursors.Arrow
    End Function

    Private Function newCard(ByVal s As AlbumProperty) As Boolean
        Dim e As CardsFrm
        Static dr As Integer = 0
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        e = New CardsFrm(s, SBar, Me.Panel1, Me.Panel2, ILTThumb, ILTLayout, ILTLayoutDbl, ILTEffects)
        ' Same flow as NewAlbum, but without event handlers or the slip-in setting, and with
        ' captions Card0, Card1 and so on.
        If e.IsDisposed Then
            newCard = False
        Else
            newCard = True
            ' A card shares the main window's template, text and paint tool windows, as an album does.
            e.ActiveObject.SetToolBar(ttb, textTB, paintTB)
            e.MdiParent = Me
            e.Text = "Card" & dr
            dr += 1
            e.Show()
            e.WindowState = FormWindowState.Maximized
        End If
        Cursor = Cursors.Arrow
    End Function


    Private Sub AddDirectoryList(ByVal path As String, subFolder As Boolean, isAutoRotate As Boolean)
        Dim rrrr As ArrayList = New ArrayList
        If subFolder = True Then
            ' Lists every nested folder. Any path containing "\LOWRES" is then dropped; IndexOf
            ' here is case-sensitive, so "C:\Pics\LOWRES\x" goes but "C:\Pics\lowres" stays.
            rrrr.AddRange(IO.Directory.GetDirectories(path, "*.*", IO.SearchOption.AllDirectories))
            Dim n = 0
            Do While (n < rrrr.Count)
                If rrrr(n).Replace("/", "\").IndexOf("\LOWRES") >= 0 Then
                    ' n advances only when nothing was removed, so the entry that slides into
                    ' position n is still checked.
                    rrrr.RemoveAt(n)
                Else
                    n += 1
                End If
            Loop
        End If
        ' The root folder is added last, so its strip gets the highest index and becomes the
        ' current one if it holds files.
        rrrr.Add(path)
        Dim rrr As String()
        Dim ii As Integer
        For ii = 0 To rrrr.Count - 1
            rrr = IO.Directory.GetFiles(rrrr(ii), "*.*", IO.SearchOption.TopDirectoryOnly)
            ' Folders with no files of any kind get no strip. Each new strip hides all earlier
            ' ones and docks at the bottom, so only the newest is visible.
            If rrr.Length > 0 Then
                Dim r As ImageLstImages = New ImageLstImages()
                r.Ctrl = False
                r.BackColor = Color.Gray
                r.Progress = SBar
                r.Columns = 2000
                r.ShowExtension = False
                r.Height = 150
                r.category = rrrr(ii)

                AddHandler r.NextDir, AddressOf NextDirectoryList
                AddHandler r.PrevDir, AddressOf PreviousDirectoryList
                directorySet.Add(r)
                pnlBottom.Controls.Add(r)
                Dim i As Integer
                For i = 0 To Me.directorySet.Count - 1
                    Me.directorySet(i).Visible = False
                Next
                r.Dock = DockStyle.Bottom
                r.Visible = True
                If flagRotationMode = False Then r.NotRotate()

                r.AddFromFiles(CType(rrrr(ii), String), isAutoRotate, -1)
            End If
        Next

        ' The index points at the last strip in the whole set, which may come from an earlier
        ' call, and is -1 when the set is empty.
        directoryIndex = directorySet.Count - 1
        If directoryIndex >= 0 Then
            SBar.Items(0).Text = CType(directorySet(directoryIndex), ImageLstImages).category
            If Me.MdiChildren.Length > 0 Then
                Dim tmp As BaseFrm = ActiveMdiChild
                If Not tmp Is Nothing Then
                    tmp.ActiveObject.ImgList = directorySet(directoryIndex)
                    tmp.ActiveObject.CheckInUse()
                End If
            End If
        End If
    End Sub

    Private Sub RemoveDirectoryList()
        If directoryIndex < 0 Then Exit Sub
        Dim r As ImageLstImages = CType(directorySet(directoryIndex), ImageLstImages)
        directorySet.Remove(r)
        r.Dispose()
        r = Nothing
        ' Resetting to -1 lets NextDirectoryList move to index 0. For example, with three strips,
        ' removing index 2 leaves two and shows the first. If none remain, nothing is shown.
        directoryIndex = -1
        SBar.Items(0).Text = ""
        If Me.MdiChildren.Length > 0 Then
            Dim tmp As BaseFrm = ActiveMdiChild
            If Not tmp Is Nothing Then tmp.ActiveObject.ImgList = Nothing
        End If
        NextDirectoryList()
        GC.Collect()
    End Sub

    Private Sub RemoveAllDirectoryLists()
        If directoryIndex < 0 Then Exit Sub
        Dim r As ImageLstImages
        Dim ii As Integer
        ' The loop bound is taken once at the start, and each pass removes whatever is now at
        ' index 0, so every strip is disposed.
        For ii = 0 To directorySet.Count - 1
            r = CType(directorySet(0), ImageLstImages)
            directorySet.Remove(r)
            r.Dispose()
            r = Nothing
        Next
        directoryIndex = -1
        SBar.Items(0).Text = ""
        If Me.MdiChildren.Length > 0 Then
            Dim tmp As BaseFrm = ActiveMdiChild
            If Not tmp Is Nothing Then tmp.ActiveObject.ImgList = Nothing
        End If

        GC.Collect()
    End Sub

    Private Sub NextDirectoryList()
        ' Stops at the last strip; there is no wrap-around. All strips are hidden, then only the
        ' new current one is shown.
        If directoryIndex >= directorySet.Count - 1 Then Exit Sub
        Dim i As Integer
        For i = 0 To Me.directorySet.Count - 1
            Me.directorySet(i).Visible = False
        Next
        directoryIndex += 1
        directorySet(directoryIndex).Visible = True
        SBar.Items(0).Text = CType(directorySet(directoryIndex), ImageLstImages).category

        If Me.MdiChildren.Length > 0 Then
            Dim tmp As BaseFrm = ActiveMdiChild
            If Not tmp Is Nothing Then
                tmp.ActiveObject.ImgList = directorySet(directoryIndex)
                tmp.ActiveObject.CheckInUse()
            End If
        End If
    End Sub

    Private Sub PreviousDirectoryList()
        ' Stops at index 0; there is no wrap-around.
        If directoryIndex <= 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To Me.directorySet.Count - 1
            Me.directorySet(i).Visible = False
        Next
        directoryIndex -= 1
        directorySet(directoryIndex).Visible = True
        SBar.Items(0).Text = CType(directorySet(directoryIndex), ImageLstImages).category

        If Me.MdiChildren.Length > 0 Then
            Dim tmp As BaseFrm = ActiveMdiChild
            If Not tmp Is Nothing Then
                tmp.ActiveObject.ImgList = directorySet(directoryIndex)
                tmp.ActiveObject.CheckInUse()
            End If
        End If
    End Sub

    Private Sub TBZoomNext_ButtonClick(sender As Object, e As EventArgs) Handles TBZoomNext.ButtonClick
        If Me.MdiChildren.Length = 0 Then Return
        Dim child As BaseFrm = ActiveMdiChild
        If Not child Is Nothing Then
            ' Zoom steps up by 0.25 and wraps back to 1 after 2: 0.5 → 0.75 → 1 → … → 2 → 1.
            ' Starting at 1.75, 2.0 is still allowed because the test is strictly greater than 2.
            If child.Zoom + 0.25 > 2 Then
                child.Zoom = 1
            Else
                child.Zoom += 0.25
            End If
            ' The "#%" format multiplies by 100, so 0.75 displays as "75%". The preset buttons
            ' below write the same caption.
            TBZoomNext.Text = VB.Format(child.Zoom, "#%")
        End If
    End Sub
    Private Sub TBZoom50_Click(sender As Object, e As EventArgs) Handles TBZoom50.Click
        If Me.MdiChildren.Length = 0 Then Return
        Dim child As BaseFrm = ActiveMdiChild
        If Not child Is Nothing Then
            child.Zoom = 0.5
            TBZoomNext.Text = VB.Format(child.Zoom, "#%")
        End If
    End Sub
    Private Sub TBZoom75_Click(sender As Object, e As EventArgs) Handles TBZoom75.Click
        If Me.MdiChildren.Length = 0 Then Return
        Dim child As BaseFrm = ActiveMdiChild
        If Not child Is Nothing Then
            child.Zoom = 0.75
            TBZoomNext.Text = VB.Format(child.Zoom, "#%")
        End If
    End Sub
    Private Sub TBZoom100_Click(sender As Object, e As EventArgs) Handles TBZoom100.Click
        If Me.MdiChildren.Length = 0 Then Return
        Dim child As BaseFrm = ActiveMdiChild
        If Not child Is Nothing Then
            child.Zoom = 1
            TBZoomNext.Text = VB.Format(child.Zoom, "#%")
        End If
    End Sub

End Class
