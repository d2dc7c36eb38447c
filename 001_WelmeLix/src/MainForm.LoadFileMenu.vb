' Runs the main MDI window's startup, shutdown, drag-and-drop, resize and File menu handlers. Load
' reads saved options from the registry into shared fields, enables menu and toolbar items, and
' removes the temp folder and any project folder without a .pan file. Shown then closes the
' splash, checks screen DPI, and either offers to resume a pending order or opens a .pan file
' given on the command line. Every way of opening a project takes the same path: GetAlbumType
' reads the product type, NewAlbum or newCard creates the child window, the active child's Loads
' reads the file, and on success the photo folder picker follows. FormClosing writes selectedPath
' and the ruler and grid flags back to the registry.
Option Compare Text

Imports PdfSharp
Imports System.IO
Imports System.ServiceModel

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Private Variables"

#End Region

#Region "Main Open, Close and Resize"
    Private Sub Main1_Load(ByVal sender As System.Object,
                           ByVal e As System.EventArgs) _
                           Handles MyBase.Load

        ' End stops the process at once, so once the new instance is launched none of the rest of
        ' Load runs in this one.
        If (hasToRestart = True) Then
            Me.Close()
            System.Diagnostics.Process.Start(Application.ExecutablePath)
            End
        End If

        ' The serial number is reset to "0" on every start, whatever was held before.
        MainInit.RegistrationSerialNumber = "0"


        ' Each read passes the field's current value or a fixed default, so a missing key leaves
        ' the default; the returned string is converted implicitly, e.g. "True" becomes a Boolean.
        MainInit.flagRTL = GetSetting("CalvezaPro", "Config", "FlagRTL", MainInit.flagRTL)


        selectedPath = GetSetting("CalvezaPro", "Config", "LastFolder", "")
        projectPath = GetSetting("CalvezaPro", "Config", "ProjectPath", CommonUtil.GetSaveAppDir() & "\Projects\")
        userDblClickEditor = GetSetting("CalvezaPro", "Config", "UserDblClickEditor", EditorSet.Normal)

        flagSpaceWarning = GetSetting("CalvezaPro", "Config", "FlagSpaceWarning", True)

        flagLowresWarning = GetSetting("CalvezaPro", "Config", "FlagLowresWarning", True)

        flagOpenSubFolders = GetSetting("CalvezaPro", "Config", "FlagOpenSubFolders", False)
        flagRotationMode = GetSetting("CalvezaPro", "Config", "FlagRotationMode", False)
        flagRotationWindow = GetSetting("CalvezaPro", "Config", "FlagRotationWindow", False)
        flagAutoRotation = GetSetting("CalvezaPro", "Config", "FlagAutoRotation", False)
        flagRuler = GetSetting("CalvezaPro", "Config", "FlagRuler", False)
        flagSnapRuler = GetSetting("CalvezaPro", "Config", "FlagSnapRuler", False)
        flagGrid = GetSetting("CalvezaPro", "Config", "FlagGrid", False)

        ' This flag is forced on at each start and is not read from the registry.
        flagNotCreateForegrounds = True
        flagSavePassword = GetSetting("CalvezaPro", "Config", "FlagSavePassword", False)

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

        wac.Initialize(Me)

        ' The temp folder is cleared at startup, so nothing left by an earlier run carries over.
        CommonUtil.TryDeleteDirectory(CommonUtil.GetTempDir())

        ' Each top-level folder under projectPath that holds no *.pan file is deleted with its
        ' contents; Dir returns an empty string when nothing matches, and a folder that cannot be
        ' deleted is skipped silently.
        If Directory.Exists(projectPath) Then
            Dim dirs As Object
            dirs = Directory.GetDirectories(projectPath, "*.*", SearchOption.TopDirectoryOnly)
            For ii As Integer = 0 To dirs.Length - 1
                If FileSystem.Dir(dirs(ii) & "\*.pan").Length = 0 Then
                    Try
                        Directory.Delete(dirs(ii), True)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
        ' Runs the layout once by hand so the panels are sized before the first Resize event.
        Main_Resize(Nothing, Nothing)
    End Sub

    Private Sub Main1_Shown(ByVal sender As System.Object,
                            ByVal e As System.EventArgs) _
                            Handles Me.Shown
        Application.DoEvents()
        SplashDlgThread()

        ' The one-second sleep blocks the UI thread while the splash is up; splashDlg is then
        ' disposed and the field cleared.
        Threading.Thread.Sleep(1000)
        splashDlg.Dispose()
        splashDlg = Nothing

        Dim ga As Graphics
        ga = CreateGraphics()
        ' Any setting other than 96 DPI only shows a warning; startup goes on.
        If ga.DpiX <> 96 Then
            MsgBox(TRE("Font size must be 96 DPI!"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        End If
        ga.Dispose()

        ' These defaults mean that failed decoding or parsing shows no reminder, because the check
        ' below needs an ID above zero.
        Dim lastorderID As Long = 0
        Dim lastOrderdate As Date = Now

        Try
            ' The defaults are encoded too, so a missing key decodes to "0" or today's date. If
            ' decoding or the dd/MM/yyyy date conversion fails, lastorderID stays 0 and no reminder
            ' is shown.
            lastorderID = Val(DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastOrder", EnCodeUTF32("0"))))
            ' Both the stored default and ParseExact use the current culture, so the "/" in the
            ' format is that culture's date separator and the round trip matches only while the
            ' culture stays the same.
            lastOrderdate = Date.ParseExact(DeCodeUTF32(GetSetting("CalvezaPro", "Config", "LastOrderDate", _
                                            EnCodeUTF32(Now.ToString("dd/MM/yyyy")))), "dd/MM/yyyy", Nothing)
        Catch ex As Exception

        End Try


        ' A pending order is raised only within seven days, e.g. saved 3 days ago gives 3 < 7 and
        ' a prompt, while 8 days goes to the command-line branch; when the prompt shows, a .pan
        ' file given on the command line is not opened.
        If lastorderID > 0 AndAlso DateAndTime.Now.Subtract(lastOrderdate).TotalDays < 7 Then
            If MsgBox(TRE("Payment is not done yet! Continue?"),
                        MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "Photo Room designer") = MsgBoxResult.Yes Then
                Dim ordrWiz As New OrderWizard(Nothing, ordrDetails)
                ordrWiz.ShowDialog(Me)
                ordrWiz.Dispose()
                ordrWiz = Nothing
            Else
                ' Declining clears the stored order, so LastOrder decodes to 0 and the prompt does
                ' not return on the next start.
                SaveSetting("CalvezaPro", "Config", "LastOrder", EnCodeUTF32("0"))
                SaveSetting("CalvezaPro", "Config", "LastTotalPay", EnCodeUTF32(""))
                SaveSetting("CalvezaPro", "Config", "LastName", EnCodeUTF32(""))
                SaveSetting("CalvezaPro", "Config", "LastAddress", EnCodeUTF32(""))
            End If
        Else
            Dim parameters As String()
            parameters = Environment.GetCommandLineArgs()
            ' Only exactly one argument after the executable path is handled; with two or more
            ' files nothing is opened.
            If parameters.Length = 2 Then
                If Path.GetExtension(parameters(1)).ToLower = ".pan" Then
                    Dim pdk As AlbumProperty
                    pdk = GetAlbumType(parameters(1))
                    ' Product types outside these two groups match no case and open nothing.
                    Select Case pdk.AlbumID
                        Case ProductTypeID.Album, ProductTypeID.Album2, ProductTypeID.Album3, _
                             ProductTypeID.NewProduct, ProductTypeID.NewProduct2, ProductTypeID.NewProduct3
                            If NewAlbum(pdk) Then
                                ' The cast relies on NewAlbum having made the new window the
                                ' active MDI child; the folder picker opens only if Loads returns
                                ' True.
                                With CType(Me.ActiveMdiChild, BaseFrm)
                                    If .Loads(parameters(1)) Then Me.MIFileAddPhotos_Click(sender, e)
                                End With
                            End If
                        Case ProductTypeID.Card, ProductTypeID.Ppcard
                            If newCard(pdk) Then
                                With CType(Me.ActiveMdiChild, BaseFrm)
                                    If .Loads(parameters(1)) Then Me.MIFileAddPhotos_Click(sender, e)
                                End With
                            End If
                    End Select
                End If
            End If
        End If
        MIFileSave.Enabled = True
        MIFileSaveAs.Enabled = True
        MIFileExport.Enabled = True
    End Sub

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' When the close has already been cancelled, nothing is saved and bckRunner stays open.
        If e.Cancel Then Exit Sub

        ' Only these four settings are written here; the other flags read at Load are not saved on
        ' exit.
        SaveSetting("CalvezaPro", "Config", "LastFolder", selectedPath)


        SaveSetting("CalvezaPro", "Config", "FlagRuler", flagRuler)
        SaveSetting("CalvezaPro", "Config", "FlagSnapRuler", flagSnapRuler)
        SaveSetting("CalvezaPro", "Config", "FlagGrid", flagGrid)

        ' Update.exe is removed from both the startup folder and the save folder.
        CommonUtil.TryDeleteFile(Application.StartupPath & "\Update.exe")
        CommonUtil.TryDeleteFile(CommonUtil.GetSaveAppDir() & "\Update.exe")

        bckRunner.Close()

    End Sub


    ''' <summary>
    ''' Only the first dropped file is checked; for anything else Effect stays None and the drop is
    ''' refused.
    ''' </summary>
    Private Sub Main_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files As String()
            files = e.Data.GetData(DataFormats.FileDrop)
            If Path.GetExtension(files(0)).ToLower = ".pan" Then e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub Main_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim files() As String
        files = e.Data.GetData(DataFormats.FileDrop)
        ' A drop follows the same type switch and load path as a command-line file, and any
        ' further dropped files are ignored.
        If Path.GetExtension(files(0)).ToLower = ".pan" Then
                Dim producttype As AlbumProperty
                producttype = GetAlbumType(files(0))
                Select Case producttype.AlbumID
                    Case ProductTypeID.Album, ProductTypeID.Album2, ProductTypeID.Album3, _
                         ProductTypeID.NewProduct, ProductTypeID.NewProduct2, ProductTypeID.NewProduct3
                        If NewAlbum(producttype) Then
                            With CType(Me.ActiveMdiChild, BaseFrm)
                                If .Loads(files(0)) Then Me.MIFileAddPhotos_Click(sender, e)
                            End With
                        End If
                    Case ProductTypeID.Card, ProductTypeID.Ppcard
                        If newCard(producttype) Then
                            With CType(Me.ActiveMdiChild, BaseFrm)
                                If .Loads(files(0)) Then Me.MIFileAddPhotos_Click(sender, e)
                            End With
                        End If
                End Select
        End If
    End Sub

    Private Sub Main_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' pnlTop is split into two equal panels with a 4-pixel gap; Integer assignment rounds half
        ' to even, so a width of 805 gives 801 / 2 = 400.5, stored as 400.
        Panel1.Width = (pnlTop.Width - 4) / 2
        Panel2.Width = Panel1.Width
        Panel2.Left = Panel1.Left + Panel1.Width + 4
        If ttb IsNot Nothing Then
            ' ttb takes the main window's state only when that state is normal or minimized, never
            ' maximized.
            If WindowState <> FormWindowState.Maximized Then
                ttb.WindowState = WindowState
            End If
        End If
        ' Centers lblInitialize against the form's outer size, borders included.
        lblInitialize.Left = (Me.Width - lblInitialize.Width) / 2
        lblInitialize.Top = (Me.Height - lblInitialize.Height) / 2

    End Sub

    Private Sub ToolStrip1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1.MouseEnter
        ' The main form is given focus as soon as the pointer enters the toolbar, so it already
        ' holds focus when an item is clicked.
        Me.Select()
        Me.Focus()
    End Sub
#End Region

#Region "Main File Menu"
    Private Sub MIFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileNew.Click
        Dim newdlg As New NewAlbumWizard
        If newdlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        'Update some toolstrip combos
        UpdateTemplateGroups(MainDataManager.AlbumMainProperty)
        ' The combos are refreshed from MainDataManager.AlbumMainProperty rather than from
        ' newdlg's property.
        UpdateForegGroups(MainDataManager.AlbumMainProperty)
        UpdateCombosVisibility()
        InitComboOptionsValue()

        Select Case newdlg.AlbumMainProperty.AlbumID
            Case ProductTypeID.Album, ProductTypeID.Album2, ProductTypeID.Album3, _
                 ProductTypeID.NewProduct, ProductTypeID.NewProduct2, ProductTypeID.NewProduct3
                If NewAlbum(newdlg.AlbumMainProperty) Then

                    'Set pagecount
                    With CType(Me.ActiveMdiChild, BaseFrm)
                        Dim pgcnt As Integer
                        ' Val gives 0 for text that is not a number, and then no pages are added.
                        pgcnt = Val(newdlg.AlbumMainProperty.PageCount)
                        If pgcnt > 3 Then
                            ' Rounds the count up to even and subtracts 2; e.g. 7 gives
                            ' Ceiling(3.5)*2-2 = 6 and 10 gives 8, while counts of 3 or less add
                            ' nothing.
                            .ActiveObject.AddPages(Math.Ceiling(pgcnt / 2) * 2 - 2, .ActiveObject.PageCount)
                        End If
                        .ActiveObject.RefreshPageMenu()
                        ' Each transparent flag adds one more right page after the even count, so
                        ' both flags add two.
                        If newdlg.AlbumMainProperty.FirstTransparent Then
                            .ActiveObject.AddRightPage()
                        End If
                        If newdlg.AlbumMainProperty.LastTransparent Then
                            .ActiveObject.AddRightPage()
                        End If
                        .ActiveObject.AlbumDescription = newdlg.AlbumMainProperty
                        .ActiveObject.SetPage(1, False)
                        ' UndoRedo runs only after all page changes, the description and the page
                        ' selection are done.
                        .ActiveObject.UndoRedo()
                    End With
                End If
            Case ProductTypeID.Card, ProductTypeID.Ppcard
                If newCard(newdlg.AlbumMainProperty) Then
                    With CType(Me.ActiveMdiChild, CardsFrm)


                        ' Cards always get a page count of 2, written into the property before it
                        ' is handed to the document.
                        newdlg.AlbumMainProperty.PageCount = 2

                        .ActiveObject.AlbumDescription = newdlg.AlbumMainProperty
                        .ActiveObject.SetPage(1, False)
                        .ActiveObject.UndoRedo()
                    End With
                End If
        End Select

        newdlg.Dispose()
        newdlg = Nothing
    End Sub

    Private Sub MIFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileOpen.Click
        Dim newdlg As New OpenWizard
        If newdlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        ' An OK with no file name chosen also returns without opening anything.
        If newdlg.selectedName.Length = 0 Then Exit Sub
        Application.DoEvents()

        Dim pdk As AlbumProperty
        pdk = GetAlbumType(newdlg.selectedName)
        ' The shared property is set before the combos are updated, so they read the opened file's
        ' type.
        MainDataManager.AlbumMainProperty = pdk


        'Update some toolstrip combos
        UpdateCombosVisibility()
        ' The template groups are rebuilt here, but the foreground groups are not, unlike New.
        UpdateTemplateGroups(pdk)
        ' The opened album's Main data carries no mode, so the mode combo is reset with it as New does.
        InitComboOptionsValue()

        Select Case pdk.AlbumID
            Case ProductTypeID.Album, ProductTypeID.Album2, ProductTypeID.Album3, _
                 ProductTypeID.NewProduct, ProductTypeID.NewProduct2, ProductTypeID.NewProduct3
                If NewAlbum(pdk) Then
                    With CType(Me.ActiveMdiChild, BaseFrm)
                        If .Loads(newdlg.selectedName) Then Me.MIFileAddPhotos_Click(sender, e)
                    End With
                End If
            Case ProductTypeID.Card, ProductTypeID.Ppcard
                If newCard(pdk) Then
                    With CType(Me.ActiveMdiChild, BaseFrm)
                        If .Loads(newdlg.selectedName) Then Me.MIFileAddPhotos_Click(sender, e)
                    End With
                End If
        End Select

        newdlg.Dispose()
        newdlg = Nothing
    End Sub


    Private Sub MIFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileClose.Click
        If Me.MdiChildren.Length = 0 Then
            Exit Sub
        End If
        Me.ActiveMdiChild.Close()
    End Sub

    Private Sub MIFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileSave.Click
        If Me.MdiChildren.Length = 0 Then
            Exit Sub
        End If
        ' Save is called late-bound, so it works for any child type that has a Save method; a
        ' child without one throws at run time.
        CObj(Me.ActiveMdiChild).Save()
    End Sub
    Private Sub MIFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileSaveAs.Click
        If Me.MdiChildren.Length = 0 Then
            Exit Sub
        End If
        CObj(Me.ActiveMdiChild).SaveAs("")
    End Sub
    Private Sub MIFileSaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileSaveAll.Click
        ' Every open child is saved in MdiChildren order; with none open the loop does nothing.
        For ii As Integer = 0 To Me.MdiChildren.Length - 1
            CObj(Me.MdiChildren(ii)).Save()
        Next
    End Sub

    Private Sub MIFileAddPhotos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileAddPhotos.Click
        Application.DoEvents()
        FBD.Description = TRE("Select")
        ' A remembered folder that no longer exists is cleared, so the dialog opens at its default
        ' location.
        If Not Directory.Exists(selectedPath) Then
            selectedPath = ""
        End If
        FBD.SelectedPath = selectedPath
        Dim dgresult As System.Windows.Forms.DialogResult
        dgresult = FBD.ShowDialog(Me)
        If dgresult = System.Windows.Forms.DialogResult.OK Then
            ' Folders inside the application's own save folder are refused without a message.
            If FBD.SelectedPath = "" OrElse FBD.SelectedPath.IndexOf(CommonUtil.GetSaveAppDir()) >= 0 Then
                Exit Sub
            End If

            If Not FBD.SelectedPath.EndsWith("\") Then
                FBD.SelectedPath &= "\"
            End If

            ' The trailing backslash makes the path at least two characters long, so Substring is
            ' in range; UNC paths start with "\\" and skip the drive check.
            If FBD.SelectedPath.Substring(0, 2) <> "\\" Then


                Dim dr As System.IO.DriveType = My.Computer.FileSystem.GetDriveInfo(FBD.SelectedPath).DriveType
                ' Any drive that is not fixed is rejected and the picker opens again by a
                ' recursive call; each rejection nests one more call, which Exit Sub then unwinds.
                If (dr <> DriveType.Fixed) Then
                    MsgBox(TRE("You must select local hard disk on your computer!"), MsgBoxStyle.Exclamation Or CType(IIf(Me.RightToLeft = Windows.Forms.RightToLeft.Yes, MsgBoxStyle.MsgBoxRtlReading, 0), MsgBoxStyle), "Photo Room designer")
                    Me.MIFileAddPhotos_Click(sender, e)
                    Exit Sub
                End If
            End If


            ' The appended backslash lets a final LOWRES folder match too; IndexOf is
            ' case-sensitive and a match must start after the first character, e.g. D:\LOWRES\
            ' matches at 2.
            If FBD.SelectedPath.Replace("/", "\").IndexOf("\LOWRES\") > 0 Then
                MsgBox(TRE("The chosen directory contains low resolution images!"), MsgBoxStyle.Exclamation Or CType(IIf(Me.RightToLeft = Windows.Forms.RightToLeft.Yes, MsgBoxStyle.MsgBoxRtlReading, 0), MsgBoxStyle), "Photo Room designer")
                Me.MIFileAddPhotos_Click(sender, e)
                Exit Sub
            End If
            ' selectedPath is updated only for an accepted folder, and that value is what
            ' FormClosing saves.
            selectedPath = FBD.SelectedPath
            Application.DoEvents()
            AddDirectoryList(selectedPath, flagOpenSubFolders, flagAutoRotation)
        End If
    End Sub

    Private Sub MIFileClosePhotos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileClosePhotos.Click
        If directorySet.Count = 0 Then
            Exit Sub
        End If
        Dim dgrslt As DialogResult
        ' MsgBox returns a MsgBoxResult, which is compared with DialogResult.Yes; both have the
        ' value 6.
        dgrslt = MsgBox(TRE("Do you want to close the current Photos?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or CType(IIf(Me.RightToLeft = Windows.Forms.RightToLeft.Yes, MsgBoxStyle.MsgBoxRtlReading, 0), MsgBoxStyle), "Photo Room designer")
        If dgrslt = System.Windows.Forms.DialogResult.Yes Then
            ' Closes only the current photo folder, while Close All Photos uses
            ' RemoveAllDirectoryLists.
            RemoveDirectoryList()
        End If
    End Sub
    Private Sub MIFileCloseAllPhotos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileCloseAllPhotos.Click
        If directorySet.Count = 0 Then
            Exit Sub
        End If
        Dim dgrslt As DialogResult
        dgrslt = MsgBox(TRE("Do you want to close All Photos?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or CType(IIf(Me.RightToLeft = Windows.Forms.RightToLeft.Yes, MsgBoxStyle.MsgBoxRtlReading, 0), MsgBoxStyle), "Photo Room designer")
        If dgrslt = System.Windows.Forms.DialogResult.Yes Then
            RemoveAllDirectoryLists()
        End If
    End Sub

    Private Sub MIFileExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIFileExport.Click
        If Me.MdiChildren.Length = 0 Then
            Exit Sub
        End If
        Dim actfrm As Object
        actfrm = Me.ActiveMdiChild
        If actfrm Is Nothing Then Exit Sub
        Try
            ' The document is saved before the wizard opens, so the export starts from the saved
            ' state.
            actfrm.Save()
            Dim newdlg As New ExportWizard(CType(actfrm, BaseFrm).ActiveObject)
            newdlg.TransferName = Path.GetFileNameWithoutExtension(CStr(CType(actfrm, BaseFrm).ActiveObject.FileName))
            If newdlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim fname As String
                ' The target is location\name plus .epan or .exalb, set by the wizard's IsEpan
                ' choice.
                fname = newdlg.TransferLocation & "\" & newdlg.TransferName & If(newdlg.IsEpan, ".epan", ".exalb")
                ' The background path passes the form to bckRunner, while the other path exports
                ' on the UI thread after DoEvents.
                If newdlg.IsRunInBackground Then
                    bckRunner.ExportTransferAlbumAsync(CType(actfrm, BaseFrm), fname, newdlg.IsFitImagesToPrint)
                Else
                    Application.DoEvents()
                    CType(actfrm, BaseFrm).ActiveObject.ExportTransferAlbum(fname, String.Empty, newdlg.IsFitImagesToPrint)
                End If
            End If
            newdlg.Close()
            newdlg.Dispose()
            newdlg = Nothing
        Catch ex As Exception
            ' Any exception from the save, the wizard or a synchronous export ends up in this one
            ' message.
            MsgBox(TRE("Export failed"), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Photo Room designer")
        End Try
    End Sub
#End Region

End Class
