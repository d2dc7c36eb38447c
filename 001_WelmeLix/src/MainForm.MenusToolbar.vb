' Handles the main window's File, View, Window, Help and account menu commands and the toolbar
' buttons, mostly working on the active MDI child, which is cast to BaseFrm and reached through
' its ActiveObject. Wizards such as proof, order, organizer and multiple pages are shown modally,
' their results read, and then disposed; proof exports go either to bckRunner or straight to the
' album object. Account state lives in the shared ordrDetails field: connecting fills it and
' reveals the account menu items, and logging out clears it and hides them again. Toolbar buttons
' mostly reuse the menu handlers, while the Templates and Backgrounds buttons switch which tagged
' controls in Panel1 and Panel2 are visible. With Option Compare Text, every string comparison
' with = in this file ignores case, including language names and control tags.
Option Compare Text
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBA
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Resources
Imports WelmeLix.Order

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the proof wizard for the active album and, when it returns OK, exports either a
    ''' slideshow album or a PDF album, in the background through bckRunner or synchronously through
    ''' the album object.
    ''' </summary>
    Private Sub MIFileProof_Click(sender As Object, e As EventArgs) Handles MIFileProof.Click
        If MdiChildren.Length = 0 Then Exit Sub

        Dim activeFrm As Object = ActiveMdiChild
        If activeFrm Is Nothing Then Exit Sub

        ' The wizard receives the active form's ActiveObject, so the active child must be a
        ' BaseFrm for this cast to succeed.
        Dim proofWiz As New ProofWizard(CType(activeFrm, WelmeLix.BaseFrm).ActiveObject)
        ' On any result other than OK the wizard is closed and disposed here and nothing is
        ' exported.
        If proofWiz.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            proofWiz.Close()
            proofWiz.Dispose()
            proofWiz = Nothing

            Exit Sub
        End If

        ' Processes pending window messages so the main window repaints where the dialog was
        ' before a possibly long synchronous export starts.
        Application.DoEvents()

        ' Wizard quality 0 maps to High, 2 maps to Low, and every other value, for example 1,
        ' keeps Medium.
        Dim quality As Enums.PreviewQuality = Enums.PreviewQuality.Medium

        If proofWiz.quality = 2 Then
            quality = Enums.PreviewQuality.Low
        End If

        If proofWiz.quality = 0 Then
            quality = Enums.PreviewQuality.High
        End If

        ' Only albumExport 1 (slideshow album) and 4 (PDF album) start any work; any other value
        ' falls through and just releases the wizard.
        Select Case proofWiz.albumExport
            Case 1
                Dim savePath As String = proofWiz.SavePath
                Dim albumHeader As String = proofWiz.albumHeader
                Dim albumFooter As String = proofWiz.albumFooter
                Dim headerAlignment As String = proofWiz.albumHeaderAlignment
                Dim footerAlignment As String = proofWiz.albumFooterAlignment
                Dim albumAudio As String = proofWiz.albumAudio
                Dim albumBackColor As Integer = proofWiz.albumBackColor
                Dim albumRepeat As Boolean = proofWiz.albumRepeat
                ' The background branch hands the whole form to bckRunner, while the foreground
                ' branch calls the album object directly and blocks until the export returns.
                If proofWiz.IsRunInBackground Then
                    bckRunner.ExportSlideShowAlbumAsync(CType(activeFrm, WelmeLix.BaseFrm), savePath, albumHeader, albumFooter,
                                         headerAlignment, footerAlignment, albumAudio,
                                         albumBackColor, albumRepeat, quality)
                Else
                    Call CType(activeFrm, WelmeLix.BaseFrm).ActiveObject.ExportSlideShowAlbum(savePath, albumHeader, albumFooter,
                                          headerAlignment, footerAlignment, albumAudio,
                                          albumBackColor, albumRepeat, quality)
                End If
            Case 2
            Case 3
            Case 4
                Dim savePdfPath As String = proofWiz.SavePath
                If proofWiz.IsRunInBackground Then

                    bckRunner.CreatePdfAlbumAsync(CType(activeFrm, WelmeLix.BaseFrm), savePdfPath, quality)
                Else
                    Call CType(activeFrm, WelmeLix.BaseFrm).ActiveObject.CreatePdfAlbum(savePdfPath, quality)
                End If

        End Select

        ' Reached for every OK result, so the wizard is released only after all its values have
        ' been copied out.
        proofWiz.Close()
        proofWiz.Dispose()
        proofWiz = Nothing

    End Sub

    ''' <summary>
    ''' Either resumes a stored order or starts a new one for the active album; in both cases
    ''' OrderWizard gets the current ordrDetails, which is Nothing while no account is connected.
    ''' </summary>
    Private Sub MIFileOrder_Click(sender As Object, e As EventArgs) Handles MIFileOrder.Click

        Dim minon As Long = 0
        Try
            ' The LastOrder setting is read with EnCodeUTF32("0") as its default, passed through
            ' DeCodeUTF32 and parsed by Val, which takes the leading number ("12x" gives 12, text
            ' without one gives 0). Any exception, including a value too large for Long, is
            ' swallowed and minon stays 0.
            minon = Val(DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastOrder", EnCodeUTF32("0"))))
        Catch ex As Exception

        End Try

        ' A positive stored order number opens the wizard with no album to continue that order; 0
        ' or a negative number starts a new order from the active album instead.
        If minon > 0 Then
            Dim ContinueOrderWizard As New OrderWizard(Nothing, ordrDetails)
            ContinueOrderWizard.ShowDialog(Me)
            ContinueOrderWizard.Dispose()
            ContinueOrderWizard = Nothing

        Else


            If MdiChildren.Length > 0 Then
                Dim activeFrm As Object = ActiveMdiChild
                If activeFrm Is Nothing Then Exit Sub

                ' The album is saved before the wizard receives its ActiveObject; both calls are
                ' late bound because activeFrm is declared as Object.
                activeFrm.Save()
                Dim orderWiz As New OrderWizard(activeFrm.ActiveObject, ordrDetails)
                orderWiz.ShowDialog(Me)
                orderWiz.Dispose()
                orderWiz = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Imports an album file chosen by the user into a new window, accepting .exalb files by first
    ''' turning them into an .epan path.
    ''' </summary>
    Private Sub MIFileImport_Click(sender As Object, e As EventArgs) Handles MIFileImport.Click

        OpenFileDialog.Filter = "Photo Room designer Transfer Album (*.epan, *.exalb)|*.epan; *.exalb"
        OpenFileDialog.Title = TRE("Import")
        If OpenFileDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Application.DoEvents()

        Dim epanPath As String = OpenFileDialog.FileName
        If String.IsNullOrWhiteSpace(epanPath) Then
            Exit Sub
        End If

        Dim importEpan As Boolean = False
        If Path.GetExtension(epanPath).ToLower = ".exalb" Then
            ' GetImportEpan returns the path used from here on, and importEpan remembers that the
            ' source was an .exalb.
            epanPath = CommonUtil.GetImportEpan(epanPath)
            importEpan = True
        End If

        ' Anything still not ending in .epan, including an .exalb whose conversion gave another
        ' extension, ends the import silently.
        If Path.GetExtension(epanPath).ToLower <> ".epan" Then
            Exit Sub
        End If

        ' The album type read from the file decides which kind of window is created; product types
        ' not listed in either Case are ignored.
        Dim albumType As AlbumProperty = GetAlbumType(epanPath)
        Select Case albumType.AlbumID
            Case ProductTypeID.Folio, ProductTypeID.Twixt, ProductTypeID.Window,
                 ProductTypeID.Cascade, ProductTypeID.CascadeCloned, ProductTypeID.WallArt,
                 ProductTypeID.CardTriptych, ProductTypeID.Mounting

                ' NewAlbum is expected to leave the new window as ActiveMdiChild, which is why the
                ' form is taken from there right after it returns True.
                If NewAlbum(albumType) Then
                    Dim importFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
                    ' A failed load closes the just-created window so no empty album stays open.
                    If Not importFrm.ActiveObject.LoadImportAlbum(epanPath) Then
                        importFrm.Close()
                    Else
                        AddDirectoryList(Path.GetDirectoryName(epanPath), False, False)


                        importFrm.ActiveObject.IsExalbImported = importEpan
                        ' ImportEpanPath keeps the converted .epan path only for .exalb imports
                        ' and is empty for direct .epan imports.
                        importFrm.ActiveObject.ImportEpanPath = If(importEpan = True, epanPath, String.Empty)


                        ' Removing before adding keeps at most one subscription of
                        ' AddDirectoryRequire on this form, even if it was attached earlier.
                        RemoveHandler importFrm.AddDirectoryRequire, AddressOf AddDirectoryRequire
                        AddHandler importFrm.AddDirectoryRequire, AddressOf AddDirectoryRequire

                    End If
                End If

            ' Cards go through newCard and the same load-or-close step, without the import flags
            ' and handler hookup of the album branch.
            Case ProductTypeID.Card, ProductTypeID.CardClosed

                If newCard(albumType) Then
                    Dim importFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)

                    If Not importFrm.ActiveObject.LoadImportAlbum(epanPath) Then
                        importFrm.Close()
                    Else
                        AddDirectoryList(Path.GetDirectoryName(epanPath), False, False)
                    End If

                End If

        End Select

    End Sub

    Private Sub MIFileProperties_Click(sender As Object, e As EventArgs) Handles MIFileProperties.Click

        Dim oForm As New PropertiesPage
        Application.DoEvents()
        oForm.ShowDialog()
        oForm.Dispose()
        oForm = Nothing

        ' After the properties dialog closes, the current flagBasicMode is pushed into every open
        ' album window so a change made there applies at once.
        For Each item As BaseFrm In MdiChildren
            If item Is Nothing Then Continue For
            item.ActiveObject.BasicMode(flagBasicMode)
        Next

    End Sub

    Private Sub MIFileExit_Click(sender As Object, e As EventArgs) Handles MIFileExit.Click
        Me.Close()
    End Sub

    Private Sub MIViewRefresh_Click(sender As Object, e As EventArgs) Handles MIViewRefresh.Click

        ' Each entry of directorySet reloads its photos, in list order.
        For i As Integer = 0 To directorySet.Count - 1
            directorySet(i).RefreshPhotos()
        Next

    End Sub

    Private Sub MIViewLanguage_DropDownOpening(sender As Object, e As EventArgs) Handles MIView.DropDownOpening

        ' Hooked to the View menu's DropDownOpening, so the language check marks are refreshed
        ' from the saved ProgramLanguage setting, default English, each time that menu opens. At
        ' most one item matches; a saved name matching none leaves all unchecked. The German item
        ' tests "German" and the Chinese one "China", the same strings their click handlers save.
        Dim lang As String = GetSetting("CalvezaPro", "Config", "ProgramLanguage", "English")
        MIViewLanguageEnglish.Checked = (lang = "English")
        MIViewLanguageFlemish.Checked = (lang = "Flemish")
        MIViewLanguageFrench.Checked = (lang = "French")
        MIViewLanguageDeutsch.Checked = (lang = "German")
        MIViewLanguageHebrew.Checked = (lang = "Hebrew")
        MIViewLanguageChina.Checked = (lang = "China")
        MIViewLanguageTurkish.Checked = (lang = "Turkish")
        MIViewLanguageSpanish.Checked = (lang = "Spanish")
        MIViewLanguagePortuguese.Checked = (lang = "Portuguese")
        MIViewLanguageGreek.Checked = (lang = "Greek")
        MIViewLanguageRussian.Checked = (lang = "Russian")
        MIViewLanguageItalian.Checked = (lang = "Italian")

    End Sub

    Private Sub MIViewLanguageHebrew_Click(sender As Object, e As EventArgs) Handles MIViewLanguageHebrew.Click
        ' Each language item passes one fixed name to UpdateAndSaveLanguage; these names must stay
        ' equal to the ones tested when the View menu opens, or the check mark will not follow the
        ' choice.
        UpdateAndSaveLanguage("Hebrew")
    End Sub

    ''' <summary>
    ''' Logs in through OrderLoginAndPassword and, on OK, replaces ordrDetails with a new
    ''' OrderDetails holding the client and the region, product and shipping method lists from the
    ''' dialog.
    ''' </summary>
    Private Sub ConnectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConnectToolStripMenuItem.Click
        Dim login As New OrderLoginAndPassword(True)
        If login.ShowDialog() = DialogResult.OK Then
            ordrDetails = New Order.OrderDetails
            With ordrDetails
                .Client = login.Client
                .RegionList = login.RegionList
                .ProductList = login.ProductList
                .ShippingmethodList = login.ShippingmethodList
            End With
            ' Account items appear and Connect hides, so the account commands are only reachable
            ' while ordrDetails is set.
            UpdateDetailsToolStripMenuItem.Visible = True
            MyOrdersToolStripMenuItem.Visible = True
            LogoutToolStripMenuItem.Visible = True
            ConnectToolStripMenuItem.Visible = False
        End If
        ' The dialog is disposed whatever its result, after its lists have been copied.
        login.Dispose()

    End Sub

    Private Sub LogoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogoutToolStripMenuItem.Click
        ' Clearing ordrDetails means a later order wizard receives Nothing; the menu visibility
        ' returns to its state before Connect.
        ordrDetails = Nothing
        ConnectToolStripMenuItem.Visible = True
        UpdateDetailsToolStripMenuItem.Visible = False
        MyOrdersToolStripMenuItem.Visible = False
        LogoutToolStripMenuItem.Visible = False
    End Sub

    Private Sub UpdateDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateDetailsToolStripMenuItem.Click
        Dim clientDetFrm As New ClientDetailsFrm
        clientDetFrm.ShowDialog()
        clientDetFrm.Dispose()

    End Sub

    Private Sub MyOrdersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MyOrdersToolStripMenuItem.Click
        Dim orderLFrm As New OrderListFrm
        ' ordrDetails.Client is set only after a successful Connect, and this item is shown only
        ' then. The client code is set before GetOrders so the list is loaded for that client
        ' before the dialog opens.
        orderLFrm.ClientCode = ordrDetails.Client.ClientCode
        orderLFrm.GetOrders()
        orderLFrm.ShowDialog()
        orderLFrm.Dispose()

    End Sub

    Private Sub MIViewLanguageEnglish_Click(sender As Object, e As EventArgs) Handles MIViewLanguageEnglish.Click
        UpdateAndSaveLanguage("English")
    End Sub

    Private Sub MIViewLanguageFrench_Click(sender As Object, e As EventArgs) Handles MIViewLanguageFrench.Click
        UpdateAndSaveLanguage("French")
    End Sub

    Private Sub MIViewLanguageDeutsch_Click(sender As Object, e As EventArgs) Handles MIViewLanguageDeutsch.Click
        UpdateAndSaveLanguage("German")
    End Sub

    Private Sub MIViewLanguageFlemish_Click(sender As Object, e As EventArgs) Handles MIViewLanguageFlemish.Click
        UpdateAndSaveLanguage("Flemish")
    End Sub

    Private Sub MIViewLanguageChina_Click(sender As Object, e As EventArgs) Handles MIViewLanguageChina.Click
        UpdateAndSaveLanguage("China")
    End Sub

    Private Sub MIViewLanguageTurkish_Click(sender As Object, e As EventArgs) Handles MIViewLanguageTurkish.Click
        UpdateAndSaveLanguage("Turkish")
    End Sub

    Private Sub MIViewLanguageSpanish_Click(sender As Object, e As EventArgs) Handles MIViewLanguageSpanish.Click
        UpdateAndSaveLanguage("Spanish")
    End Sub

    Private Sub MIViewLanguagePortuguese_Click(sender As Object, e As EventArgs) Handles MIViewLanguagePortuguese.Click
        UpdateAndSaveLanguage("Portuguese")
    End Sub

    Private Sub MIViewLanguageGreek_Click(sender As Object, e As EventArgs) Handles MIViewLanguageGreek.Click
        UpdateAndSaveLanguage("Greek")
    End Sub

    Private Sub MIViewLanguageItalian_Click(sender As Object, e As EventArgs) Handles MIViewLanguageItalian.Click
        UpdateAndSaveLanguage("Italian")
    End Sub

    Private Sub MIViewLanguageRussian_Click(sender As Object, e As EventArgs) Handles MIViewLanguageRussian.Click
        UpdateAndSaveLanguage("Russian")
    End Sub

    Private Sub MIWindowTileHorizontally_Click(sender As Object, e As EventArgs) Handles MIWindowTileHorizontally.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub MIWindowTileVertically_Click(sender As Object, e As EventArgs) Handles MIWindowTileVertically.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub MIWindowCascade_Click(sender As Object, e As EventArgs) Handles MIWindowCascade.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub MIWindowCloseAllWindows_Click(sender As Object, e As EventArgs) Handles MIWindowCloseAllWindows.Click

        ' Closes the active child repeatedly; each Close removes one window from MdiChildren,
        ' which is what ends the loop.
        While MdiChildren.Length > 0
            ActiveMdiChild.Close()
        End While
    End Sub

#Region "Help menu"

    Private Sub MIHelp_DropDownOpening(sender As Object, e As EventArgs) Handles MIHelp.DropDownOpening
        ' The register item is hidden every time the Help menu opens.
        MIHelpRegisterNow.Visible = False
    End Sub

    Private Sub MIHelpContents_Click(sender As Object, e As EventArgs) Handles MIHelpContents.Click
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        ' The help file is expected in the Help folder under CommonUtil.GetSaveAppDir(); the wait
        ' cursor covers the call and is reset to Arrow afterwards.
        Help.ShowHelp(Me, CommonUtil.GetSaveAppDir() & "\Help\Help.chm")
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub MIHelpIndex_Click(sender As Object, e As EventArgs) Handles MIHelpIndex.Click
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        Help.ShowHelpIndex(Me, CommonUtil.GetSaveAppDir() & "\Help\Help.chm")
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub MIHelpSearch_Click(sender As Object, e As EventArgs) Handles MIHelpSearch.Click
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        ' HelpNavigator.Find with an empty parameter opens the help file on its search page.
        Help.ShowHelp(Me, CommonUtil.GetSaveAppDir() & "\Help\Help.chm", HelpNavigator.Find, "")
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub MIHelpUserGuide_Click(sender As Object, e As EventArgs) Handles MIHelpUserGuide.Click
        Dim userGuidePath As String = CommonUtil.GetSaveAppDir() & "\Help\UserGuide.pdf"
        ' Nothing happens when the PDF user guide is missing; otherwise the external reader is
        ' started by executable name with the path wrapped in Chr(34) quotes so spaces in the
        ' folder survive.
        If File.Exists(userGuidePath) Then
            Try
                System.Diagnostics.Process.Start("acrord32.exe", Chr(34) & userGuidePath & Chr(34))
            Catch ex As Exception
                ' If the reader cannot be started, Process.Start throws and the user gets a
                ' critical message box with right-to-left reading flags.
                MsgBox(TRE("Programm Adobe Reader not found!"), MsgBoxStyle.MsgBoxRight + MsgBoxStyle.MsgBoxRtlReading + MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    Private Sub MIHelpCalvezaHomePage_Click(sender As Object, e As EventArgs) Handles MIHelpCalvezaHomePage.Click
        ' The address goes through TRE, so the translation table can supply a different page per
        ' language.
        Process.Start(TRE("https://www.lordarix.co.il"))
    End Sub

    Private Sub MIHelpDAPHomePage_Click(sender As Object, e As EventArgs) Handles MIHelpDAPHomePage.Click
        Process.Start("http://www.viewer-tools.example")
    End Sub

    Private Sub MIHelpGeneralProductsHomePage_Click(sender As Object, e As EventArgs) Handles MIHelpGeneralProductsHomePage.Click
        Process.Start("http://www.partner-lab.example")
    End Sub

    Private Sub MIHelpRegisterNow_Click(sender As Object, e As EventArgs) Handles MIHelpRegisterNow.Click
        Dim registed As New Registered
        registed.ShowDialog(Me)

        ' After the registration dialog closes, whatever its result, the save, order, export,
        ' proof and import menu items are enabled and the matching toolbar buttons and separators
        ' shown.
        MIFileSave.Enabled = True
        MIFileSaveAs.Enabled = True
        MIFileSaveAll.Enabled = True
        MIFileOrder.Enabled = True
        MIFileExport.Enabled = True
        MIFileProof.Enabled = True
        MIFileImport.Enabled = True

        TBSave.Visible = True
        TBSaveAll.Visible = True
        TBSep1.Visible = True
        TBSep2.Visible = True
        TBExport.Visible = True

    End Sub

    Private Sub MIHelpWhatIsNew_Click(sender As Object, e As EventArgs) Handles MIHelpWhatIsNew.Click
        Application.DoEvents()

        Dim newVersion As New WhatIsNew
        newVersion.ShowDialog(Me)
        newVersion.Dispose()
    End Sub

    Private Sub MIHelpAbout_Click(sender As Object, e As EventArgs) Handles MIHelpAbout.Click
        Dim aboutFrm As New About
        aboutFrm.ShowDialog(Me)
        aboutFrm.Dispose()

        ' Closing the About dialog enables the same file commands and toolbar items as the
        ' registration handler does.
        MIFileSave.Enabled = True
        MIFileSaveAs.Enabled = True
        MIFileSaveAll.Enabled = True
        MIFileOrder.Enabled = True
        MIFileExport.Enabled = True
        MIFileProof.Enabled = True
        MIFileImport.Enabled = True

        TBSave.Visible = True
        TBSaveAll.Visible = True
        TBSep1.Visible = True
        TBSep2.Visible = True
        TBExport.Visible = True

    End Sub

#End Region


#Region "Button Toolbar"

    ''' <summary>
    ''' Toolbar buttons forward to the matching menu handlers with their own sender and arguments,
    ''' so both paths share one behavior.
    ''' </summary>
    Private Sub TBNew_Click(sender As Object, e As EventArgs) Handles TBNew.Click
        MIFileNew_Click(sender, e)
    End Sub

    Private Sub TBOpen_Click(sender As Object, e As EventArgs) Handles TBOpen.Click
        MIFileOpen_Click(sender, e)
    End Sub

    Private Sub TBPhotos_Click(sender As Object, e As EventArgs) Handles TBPhotos.Click
        MIFileAddPhotos_Click(sender, e)
    End Sub

    Private Sub TBSave_Click(sender As Object, e As EventArgs) Handles TBSave.Click
        MIFileSave_Click(sender, e)
    End Sub

    Private Sub TBSaveAll_Click(sender As Object, e As EventArgs) Handles TBSaveAll.Click
        MIFileSaveAll_Click(sender, e)
    End Sub

    Private Sub TBOrder_Click(sender As Object, e As EventArgs) Handles TBOrder.Click
        MIFileOrder_Click(sender, e)
    End Sub

    Private Sub TBExport_Click(sender As Object, e As EventArgs) Handles TBExport.Click
        MIFileExport_Click(sender, e)
    End Sub

    Private Sub TBProof_Click(sender As Object, e As EventArgs) Handles TBProof.Click
        MIFileProof_Click(sender, e)
    End Sub

    Private Sub TBOrganizer_Click(sender As Object, e As EventArgs) Handles TBOrganizer.Click
        If MdiChildren.Length = 0 Then Exit Sub
        Dim album As Object = CType(ActiveMdiChild, BaseFrm).ActiveObject
        ' Passes the album's four template and background lists to the organizer and, only on OK,
        ' applies its images per page, page reuse, image selection, same-template flag and
        ' background path. All calls are late bound through the Object variable.
        Dim orgWiz As New OrganizerWizard(album.TemplatesList, album.MyTemplatesList, album.BackgroundsList, album.MyBackgroundsList)
        If orgWiz.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then album.OrganizerAlbum(orgWiz.imagesPerPage, orgWiz.existingPages, orgWiz.imagesToUse, orgWiz.sameTemplate, orgWiz.backgroundPath)
        orgWiz.Dispose()
    End Sub

    Private Sub TBPagesInsertPageRightPage_Click(sender As Object, e As EventArgs) Handles TBPagesInsertPageRightPage.Click
        ' Page insert and delete buttons act on the active BaseFrm and do nothing when no child
        ' window is open.
        If MdiChildren.Length = 0 Then Exit Sub
        Dim activeFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
        activeFrm.AddRightPage()
    End Sub

    Private Sub TBPagesInsertPageLeftPage_Click(sender As Object, e As EventArgs) Handles TBPagesInsertPageLeftPage.Click
        If MdiChildren.Length = 0 Then Exit Sub
        Dim activeFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
        activeFrm.AddLeftPage()
    End Sub

    Private Sub TBPagesInsertPageCenterfold_Click(sender As Object, e As EventArgs) Handles TBPagesInsertPageCenterfold.Click
        If MdiChildren.Length = 0 Then Exit Sub
        Dim activeFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
        activeFrm.AddCenterfoldPage()
    End Sub

    Private Sub TBPagesInsertPageMultiplePages_Click(sender As Object, e As EventArgs) Handles TBPagesInsertPageMultiplePages.Click
        If MdiChildren.Length = 0 Then Exit Sub

        Dim multiPages As New MultiplePages
        ' Position and page count come from this dialog; on any result but OK it is disposed and
        ' no pages are added.
        If multiPages.ShowDialog(Me) <> DialogResult.OK Then
            multiPages.Dispose()
            multiPages = Nothing
            Exit Sub
        End If

        Dim activeFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
        activeFrm.AddMultiplePages(multiPages.Position, multiPages.Pages)

        multiPages.Dispose()
        multiPages = Nothing
    End Sub

    Private Sub TBPagesDeletePageRightPage_Click(sender As Object, e As EventArgs) Handles TBPagesDeletePageRightPage.Click
        If MdiChildren.Length = 0 Then Exit Sub
        Dim activeFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
        activeFrm.DeleteRightPage()
    End Sub

    Private Sub TBPagesDeletePageLeftPage_Click(sender As Object, e As EventArgs) Handles TBPagesDeletePageLeftPage.Click
        If MdiChildren.Length = 0 Then Exit Sub
        Dim activeFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
        activeFrm.DeleteLeftPage()
    End Sub

    Private Sub TBPagesDeletePageCenterfold_Click(sender As Object, e As EventArgs) Handles TBPagesDeletePageCenterfold.Click
        If MdiChildren.Length = 0 Then Exit Sub
        Dim activeFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
        activeFrm.DeleteCenterfoldPage()
    End Sub

    Private Sub TBPagesDeletePageEmpty_Click(sender As Object, e As EventArgs) Handles TBPagesDeletePageEmpty.Click
        If MdiChildren.Length = 0 Then Exit Sub
        Dim activeFrm As BaseFrm = CType(ActiveMdiChild, BaseFrm)
        activeFrm.DeleteEmptyPage()
    End Sub

    Private Sub TBTemplates_Click(sender As Object, e As EventArgs) Handles TBTemplates.Click

        ' Shows the template sets and makes this the only checked tab. templFlag picks built-in
        ' ("Templ") or user ("UserTempl") templates and flips only when the button was unchecked
        ' on entry: with templFlag True and another tab active, a click sets it False and shows
        ' the user set; further clicks while checked keep it.
        Panel1.Visible = True
        Panel2.Visible = True
        If TBTemplates.Checked = False Then
            templFlag = Not templFlag
        End If

        TBTemplates.Checked = True
        ' The old button image is disposed before the new one replaces it, releasing its GDI
        ' resources.
        If Not TBTemplates.Image Is Nothing Then
            TBTemplates.Image.Dispose()
        End If
        If templFlag Then
            ' Bitmap(Type, name) loads the picture from a manifest resource scoped to this form
            ' type's namespace.
            TBTemplates.Image = New Bitmap(Me.GetType(), "Templates.png")
        Else
            TBTemplates.Image = New Bitmap(Me.GetType(), "TemplatesUser.ico")
        End If
        TBBackgrounds.Checked = False
        TBForegrounds.Checked = False
        TBLayouts.Checked = False
        TBThumbnails.Checked = False
        TBEffects.Checked = False

        ILTThumb.Visible = False
        ILTEffects.Visible = False

        UpdateCombosVisibility()

        Dim counter As Integer
        ' Afterwards exactly one of the two template sets is visible; every other control,
        ' including one with no Tag, is hidden. Tag is an Object, so = is late bound and, under
        ' Option Compare Text, ignores case.
        For counter = 0 To Panel1.Controls.Count - 1
            If Panel1.Controls(counter).Tag = "Templ" Then
                Panel1.Controls(counter).Visible = templFlag
            ElseIf Panel1.Controls(counter).Tag = "UserTempl" Then
                Panel1.Controls(counter).Visible = Not templFlag
            Else
                Panel1.Controls(counter).Visible = False
            End If
        Next counter

        For counter = 0 To Panel2.Controls.Count - 1
            If Panel2.Controls(counter).Tag = "Templ" Then
                Panel2.Controls(counter).Visible = templFlag
            ElseIf Panel2.Controls(counter).Tag = "UserTempl" Then
                Panel2.Controls(counter).Visible = Not templFlag
            Else
                Panel2.Controls(counter).Visible = False
            End If
        Next counter

        UpdateDoubleVisibility()
    End Sub

    Private Sub TBBackgrounds_Click(sender As Object, e As EventArgs) Handles TBBackgrounds.Click

        ' Same pattern as the Templates button, with backFlag choosing between controls tagged
        ' "Back" and "UserBack" and between the two Backgrounds icons.
        Panel1.Visible = True
        Panel2.Visible = True
        If TBBackgrounds.Checked = False Then
            backFlag = Not backFlag
        End If

        TBBackgrounds.Checked = True
        If Not TBBackgrounds.Image Is Nothing Then
            TBBackgrounds.Image.Dispose()
        End If
        If backFlag Then
            TBBackgrounds.Image = New Bitmap(Me.GetType(), "Backgrounds.png")
        Else
            TBBackgrounds.Image = New Bitmap(Me.GetType(), "BackgroundsUser.ico")
        End If
        TBTemplates.Checked = False
        TBForegrounds.Checked = False
        TBLayouts.Checked = False
        TBThumbnails.Checked = False
        TBEffects.Checked = False

        ILTThumb.Visible = False
        ILTEffects.Visible = False

        UpdateCombosVisibility()

        Dim counter As Integer
        ' Controls tagged for neither background set are hidden in both panels, so only one
        ' background set remains visible.
        For counter = 0 To Panel1.Controls.Count - 1
            If Panel1.Controls(counter).Tag = "Back" Then
                Panel1.Controls(counter).Visible = backFlag
            ElseIf Panel1.Controls(counter).Tag = "UserBack" Then
                Panel1.Controls(counter).Visible = Not backFlag
            Else
                Panel1.Controls(counter).Visible = False
            End If
        Next counter

        For counter = 0 To Panel2.Controls.Count - 1
            If Panel2.Controls(counter).Tag = "Back" Then
                Panel2.Controls(counter).Visible = backFlag
            ElseIf Panel2.Controls(counter).Tag = "UserBack" Then
                Panel2.Controls(counter).Visible = Not backFlag
            Else
                Panel2.Controls(counter).Visible = False
            End If
        Next counter

        UpdateDoubleVisibility()

    End Sub


#End Region

End Class
