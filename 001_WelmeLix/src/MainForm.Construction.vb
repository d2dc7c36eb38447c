Imports MySql.Data.MySqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Xml.Serialization
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Imports System.Threading.Tasks


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Define global variables

    Public maxImageX, maxImageY As Single
    ''' <summary>
    ''' These three flags start as True, and nothing in this file reads or changes them.
    ''' </summary>
    Dim templFlag As Boolean = True
    Dim backFlag As Boolean = True
    Dim forgFlag As Boolean = True

    Public selectedPath As String = ""
    ''' <summary>
    ''' The Close Photos and Close All Photos menu items do nothing while this list is empty.
    ''' </summary>
    Dim directorySet As ArrayList = New ArrayList()
    ''' <summary>
    ''' It starts at -1, which is below any valid list index.
    ''' </summary>
    Dim directoryIndex As Integer = -1

    ''' <summary>
    ''' Main1_Load checks this flag first, and when it is True it closes the form, starts the
    ''' executable again and ends the process.
    ''' </summary>
    Public hasToRestart As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run before anything here touches the designer controls, such as
    ''' TSDesigner, the panels or cmbOptions.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = "Photo Room designer"
        ResourceDataManager.WriteVersionTxt()

        GetSavedLanguage()

        Me.TSDesigner.Visible = False
        ' The top and bottom panels, the menu and the tool strip stay disabled behind
        ' lblInitialize until the background chain below calls this with False.
        UpdateInitializingStatus(True)

        ' These resource writes run one after another on the UI thread before the form is first
        ' shown.
        ResourceDataManager.WriteSharpCodeSharpZipLibDll()
        ResourceDataManager.WriteIonicZipDll()
        ResourceDataManager.WriteMySqlDataDll()
        ResourceDataManager.WriteVBTabletDll()

        ResourceDataManager.WritePdfSharpDll()

        ResourceDataManager.WriteSlideShowDat()

        ' The result is acted on only later, in Main1_Load.
        hasToRestart = ResourceDataManager.IfNeedWriteWelmeLixWxeConfig()

        ' Initialize resource managers in the background
        Task.Factory.StartNew(Sub() BackgroundDataManager.IfNeedPopulateBackgroundsDir()) _
            .ContinueWith(Sub(t) ForegroundDataManager.IfNeedPopulateForegroundsDir()) _
            .ContinueWith(Sub(t) MasksDataManager.IfNeedPopulateMasksDir()) _
            .ContinueWith(Sub(t) FramesDataManager.IfNeedPopulateFramesDir()) _
            .ContinueWith(Sub(t) EffectsDataManager.IfNeedPopulateEffectsDir()) _
            .ContinueWith(Sub(t) UpdateInitializingStatus(False), TaskScheduler.FromCurrentSynchronizationContext())

        ' The populate chain runs on pool threads, one step after another. Each ContinueWith step
        ' starts even if the step before it threw, and only the last step is posted back to the UI
        ' thread. The calls from here on run while that chain may still be working.
        InitSlipInDesigner()
        InitComboOptions()
        appUpdate = New AppVersionUpdaterDialog("Photo Room designer", "Photo Room designer")
        bckRunner = New BackgroundRunner()
    End Sub
    ''' <summary>
    ''' The handler is attached before InitComboOptionsValue runs, so setting index 0 there also
    ''' runs it.
    ''' </summary>
    Private Sub InitComboOptions()
        AddHandler cmbOptions.SelectedIndexChanged, Sub(o, e)
                                                        Try
                                                            ' The combo index is stored directly as AlbumOption,
                                                            ' so the combo items must follow the order of the
                                                            ' AlbumOption values.
                                                            MainDataManager.AlbumMainProperty.AlbumOption = cmbOptions.SelectedIndex
                                                            If instanceFlipPages IsNot Nothing Then
                                                                instanceFlipPages.UpdateAlbumOption(MainDataManager.AlbumMainProperty.AlbumOption)
                                                            End If
                                                            Dim activeFrm As BaseFrm = Me.ActiveMdiChild
                                                            If activeFrm IsNot Nothing Then
                                                                Me.Cursor = Cursors.WaitCursor
                                                                ' The task only waits 500 ms and then restores the
                                                                ' default cursor on the UI thread.
                                                                ' RefreshTemplatesByAlbumOption runs at once,
                                                                ' without waiting for it.
                                                                Task.Factory.StartNew(
                                                        Sub()
                                                            Thread.Sleep(500)
                                                        End Sub
                                                    ).ContinueWith(
                                                        Sub()
                                                            UpdateInitializingStatus(False)
                                                        End Sub,
                                                        TaskScheduler.FromCurrentSynchronizationContext()
                                                    )
                                                                activeFrm.RefreshTemplatesByAlbumOption()
                                                            End If
                                                        Catch ex As Exception

                                                        End Try
                                                    End Sub
        InitComboOptionsValue()
    End Sub
    ''' <summary>
    ''' This is called from New, MIFileNew and MIFileOpen. The explicit Basic assignment covers the
    ''' case where the index is already 0, because then no change event fires.
    ''' </summary>
    Private Sub InitComboOptionsValue()
        Try
            cmbOptions.SelectedIndex = 0
            MainDataManager.AlbumMainProperty.AlbumOption = AlbumOption.Basic
        Catch ex As Exception

        End Try
    End Sub
    Private Sub InitSlipInDesigner()
        slipInDesigner = New SlipInDesigner()
        ' The Auto Mode Properties page buttons act on the active album like the Pages toolbar.
        AddHandler slipInDesigner.AddPage, AddressOf SlipInDesignerAddPage
        AddHandler slipInDesigner.RemovePage, AddressOf SlipInDesignerRemovePage
    End Sub
    ''' <summary>
    ''' Right and Left map to their own insert buttons, and any other side inserts a centrefold.
    ''' Nothing and EventArgs.Empty stand in for the event arguments.
    ''' </summary>
    Private Sub SlipInDesignerAddPage(side As PageControl.PageSideType)
        Select Case side
            Case PageControl.PageSideType.Right : TBPagesInsertPageRightPage_Click(Nothing, EventArgs.Empty)
            Case PageControl.PageSideType.Left : TBPagesInsertPageLeftPage_Click(Nothing, EventArgs.Empty)
            Case Else : TBPagesInsertPageCenterfold_Click(Nothing, EventArgs.Empty)
        End Select
    End Sub
    Private Sub SlipInDesignerRemovePage(side As PageControl.PageSideType)
        Select Case side
            Case PageControl.PageSideType.Right : TBPagesDeletePageRightPage_Click(Nothing, EventArgs.Empty)
            Case PageControl.PageSideType.Left : TBPagesDeletePageLeftPage_Click(Nothing, EventArgs.Empty)
            Case Else : TBPagesDeletePageCenterfold_Click(Nothing, EventArgs.Empty)
        End Select
    End Sub
    ''' <summary>
    ''' Any exception on this path is caught, and the splash is still disposed at the end.
    ''' SplashDlgThread must therefore have created it before this runs.
    ''' </summary>
    Private Sub CheckUpdate()
        Try
            Dim results As String
            Dim client As System.Net.WebClient = New System.Net.WebClient
            results = client.DownloadString(New Uri("https://files.example/Update/AlbumDesignerPro/db.txt"))
            client.Dispose()
            ' Val reads only a leading number and gives 0 for text without one. For example, a
            ' downloaded "1.10" gives 1.1, which is below a local "1.9", so no update is offered.
            If Val(results) > Val(MainInit.AlbumVersion) Then
                Dim res As DialogResult = MsgBox(TRE("New Updates are available!") + vbCrLf + vbCrLf + TRE("Run Update?"), MsgBoxStyle.YesNo + MsgBoxStyle.Information)
                Application.DoEvents()
                If res = Windows.Forms.DialogResult.Yes Then

                    client = New System.Net.WebClient
                    splashDlg.SetMessage(TRE("Downloading New Updates..."))
                    client.DownloadFile(New Uri("https://files.example/Update/AlbumDesignerPro/Update.exe"), CommonUtil.GetSaveAppDir() & "\Update.exe")
                    client.Dispose()

                    Dim myDB As New MYSQLDBConnection()
                    myDB.Server = "sql.example"
                    myDB.Database = Registered.Tag
                    myDB.UserID = Registered.Tag
                    myDB.Password = Me.Tag
                    myDB.UpdateVersion(Val(results))

                    ' End stops the process at once, without the FormClosing handler, which would
                    ' otherwise delete Update.exe.
                    Process.Start(CommonUtil.GetSaveAppDir() & "\Update.exe")
                    End
                End If
            End If
            Application.DoEvents()
            For i As Integer = 0 To 620000000
            Next
        Catch ex As Exception

        End Try
        splashDlg.Dispose()
        splashDlg = Nothing
    End Sub
    ''' <summary>
    ''' This runs on the calling thread. It places the splash on top of the form's controls, and
    ''' DoEvents lets it paint before the caller blocks.
    ''' </summary>
    Private Sub SplashDlgThread()
        splashDlg = New Splash
        Me.Controls.Add(splashDlg)
        splashDlg.BringToFront()
        Application.DoEvents()

    End Sub


    ''' <summary>
    ''' True shows lblInitialize, sets the wait cursor and disables the panels, menu and tool strip.
    ''' False reverses all of these.
    ''' </summary>
    Private Sub UpdateInitializingStatus(ByVal isInitializing As Boolean)
        Me.Cursor = If(isInitializing, Cursors.WaitCursor, Cursors.Default)
        lblInitialize.Visible = isInitializing
        Me.pnlTop.Enabled = Not isInitializing
        Me.pnlBottom.Enabled = Not isInitializing
        Me.MenuStrip1.Enabled = Not isInitializing
        Me.ToolStrip1.Enabled = Not isInitializing
    End Sub

End Class
