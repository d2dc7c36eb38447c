Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MIFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileSaveAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIFileAddPhotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileClosePhotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileCloseAllPhotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIFileExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileProof = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIFileImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIFileProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIView = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIViewLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageHebrew = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageFrench = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageDeutsch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageFlemish = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageChina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageTurkish = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageSpanish = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguagePortuguese = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageGreek = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageItalian = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIViewLanguageRussian = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIWindowTileHorizontally = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIWindowTileVertically = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIWindowCascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIWindowCloseAllWindows = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIHelpContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIHelpIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIHelpSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIHelpUserGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIHelpCalvezaHomePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIHelpDAPHomePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIHelpGeneralProductsHomePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIHelpRegisterNow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MIHelpWhatIsNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MIHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TBNew = New System.Windows.Forms.ToolStripButton()
        Me.TBOpen = New System.Windows.Forms.ToolStripButton()
        Me.TBPhotos = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBSave = New System.Windows.Forms.ToolStripButton()
        Me.TBSaveAll = New System.Windows.Forms.ToolStripButton()
        Me.TBSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBOrder = New System.Windows.Forms.ToolStripButton()
        Me.TBExport = New System.Windows.Forms.ToolStripButton()
        Me.TBProof = New System.Windows.Forms.ToolStripButton()
        Me.TBSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBPages = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TBPagesInsertPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBPagesInsertPageRightPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBPagesInsertPageLeftPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBPagesInsertPageCenterfold = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBPagesInsertPageMultiplePages = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBPagesDeletePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBPagesDeletePageRightPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBPagesDeletePageLeftPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBPagesDeletePageCenterfold = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBPagesDeletePageEmpty = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBTemplates = New System.Windows.Forms.ToolStripButton()
        Me.TBBackgrounds = New System.Windows.Forms.ToolStripButton()
        Me.TBForegrounds = New System.Windows.Forms.ToolStripButton()
        Me.TBLayouts = New System.Windows.Forms.ToolStripButton()
        Me.TBThumbnailsDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TBThumbnailsRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBThumbnails = New System.Windows.Forms.ToolStripButton()
        Me.TBEffects = New System.Windows.Forms.ToolStripButton()
        Me.TBOrganizer = New System.Windows.Forms.ToolStripButton()
        Me.TBTablet = New System.Windows.Forms.ToolStripButton()
        Me.TBCreateForegrounds = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmbForegGroup = New System.Windows.Forms.ToolStripComboBox()
        Me.cmbTemplatesGroup = New System.Windows.Forms.ToolStripComboBox()
        Me.TSDesigner = New System.Windows.Forms.ToolStripSeparator()
        Me.cmbOptions = New System.Windows.Forms.ToolStripComboBox()
        Me.SBar = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TBZoomNext = New System.Windows.Forms.ToolStripSplitButton()
        Me.TBZoom400 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBZoom200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBZoom150 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBZoom125 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBZoom100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBZoom75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBZoom50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblOpenImages = New System.Windows.Forms.Label()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblInitialize = New System.Windows.Forms.Label()
        Me.ILTLayoutDbl = New ImageLstTempl()
        Me.ILTLayout = New ImageLstTempl()
        Me.ILTEffects = New EffectsTable()
        Me.ILTThumb = New ImageLst()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SBar.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIFile, Me.MIView, Me.MIWindow, Me.AccountToolStripMenuItem, Me.MIHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1481, 30)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MIFile
        '
        Me.MIFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIFileNew, Me.MIFileOpen, Me.MIFileClose, Me.ToolStripSeparator1, Me.MIFileSave, Me.MIFileSaveAs, Me.MIFileSaveAll, Me.ToolStripSeparator2, Me.MIFileAddPhotos, Me.MIFileClosePhotos, Me.MIFileCloseAllPhotos, Me.ToolStripSeparator3, Me.MIFileExport, Me.MIFileProof, Me.MIFileOrder, Me.MIFileImport, Me.ToolStripSeparator4, Me.MIFileProperties, Me.ToolStripSeparator5, Me.MIFileExit})
        Me.MIFile.MergeIndex = 0
        Me.MIFile.Name = "MIFile"
        Me.MIFile.Size = New System.Drawing.Size(46, 26)
        Me.MIFile.Text = "File"
        '
        'MIFileNew
        '
        Me.MIFileNew.Name = "MIFileNew"
        Me.MIFileNew.Size = New System.Drawing.Size(197, 26)
        Me.MIFileNew.Text = "New..."
        '
        'MIFileOpen
        '
        Me.MIFileOpen.Name = "MIFileOpen"
        Me.MIFileOpen.Size = New System.Drawing.Size(197, 26)
        Me.MIFileOpen.Text = "Open..."
        '
        'MIFileClose
        '
        Me.MIFileClose.Name = "MIFileClose"
        Me.MIFileClose.Size = New System.Drawing.Size(197, 26)
        Me.MIFileClose.Text = "Close"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(194, 6)
        '
        'MIFileSave
        '
        Me.MIFileSave.Name = "MIFileSave"
        Me.MIFileSave.Size = New System.Drawing.Size(197, 26)
        Me.MIFileSave.Text = "Save"
        '
        'MIFileSaveAs
        '
        Me.MIFileSaveAs.Name = "MIFileSaveAs"
        Me.MIFileSaveAs.Size = New System.Drawing.Size(197, 26)
        Me.MIFileSaveAs.Text = "Save As..."
        '
        'MIFileSaveAll
        '
        Me.MIFileSaveAll.Name = "MIFileSaveAll"
        Me.MIFileSaveAll.Size = New System.Drawing.Size(197, 26)
        Me.MIFileSaveAll.Text = "Save All"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(194, 6)
        '
        'MIFileAddPhotos
        '
        Me.MIFileAddPhotos.Name = "MIFileAddPhotos"
        Me.MIFileAddPhotos.Size = New System.Drawing.Size(197, 26)
        Me.MIFileAddPhotos.Text = "Add Photos..."
        '
        'MIFileClosePhotos
        '
        Me.MIFileClosePhotos.Name = "MIFileClosePhotos"
        Me.MIFileClosePhotos.Size = New System.Drawing.Size(197, 26)
        Me.MIFileClosePhotos.Text = "Close Photos"
        '
        'MIFileCloseAllPhotos
        '
        Me.MIFileCloseAllPhotos.Name = "MIFileCloseAllPhotos"
        Me.MIFileCloseAllPhotos.Size = New System.Drawing.Size(197, 26)
        Me.MIFileCloseAllPhotos.Text = "Close all Photos"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(194, 6)
        '
        'MIFileExport
        '
        Me.MIFileExport.Name = "MIFileExport"
        Me.MIFileExport.Size = New System.Drawing.Size(197, 26)
        Me.MIFileExport.Text = "Export..."
        '
        'MIFileProof
        '
        Me.MIFileProof.Name = "MIFileProof"
        Me.MIFileProof.Size = New System.Drawing.Size(197, 26)
        Me.MIFileProof.Text = "Proof..."
        '
        'MIFileOrder
        '
        Me.MIFileOrder.Name = "MIFileOrder"
        Me.MIFileOrder.Size = New System.Drawing.Size(197, 26)
        Me.MIFileOrder.Text = "Order..."
        Me.MIFileOrder.Visible = False
        '
        'MIFileImport
        '
        Me.MIFileImport.Name = "MIFileImport"
        Me.MIFileImport.Size = New System.Drawing.Size(197, 26)
        Me.MIFileImport.Text = "Import..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(194, 6)
        '
        'MIFileProperties
        '
        Me.MIFileProperties.Name = "MIFileProperties"
        Me.MIFileProperties.Size = New System.Drawing.Size(197, 26)
        Me.MIFileProperties.Text = "Properties..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(194, 6)
        '
        'MIFileExit
        '
        Me.MIFileExit.MergeIndex = 99
        Me.MIFileExit.Name = "MIFileExit"
        Me.MIFileExit.Size = New System.Drawing.Size(197, 26)
        Me.MIFileExit.Text = "Exit"
        '
        'MIView
        '
        Me.MIView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIViewRefresh, Me.ToolStripSeparator6, Me.MIViewLanguage})
        Me.MIView.MergeIndex = 2
        Me.MIView.Name = "MIView"
        Me.MIView.Size = New System.Drawing.Size(55, 26)
        Me.MIView.Text = "View"
        '
        'MIViewRefresh
        '
        Me.MIViewRefresh.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIViewRefresh.MergeIndex = 8
        Me.MIViewRefresh.Name = "MIViewRefresh"
        Me.MIViewRefresh.Size = New System.Drawing.Size(163, 26)
        Me.MIViewRefresh.Text = "Refresh"
        Me.MIViewRefresh.Visible = False
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator6.MergeIndex = 9
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(160, 6)
        Me.ToolStripSeparator6.Visible = False
        '
        'MIViewLanguage
        '
        Me.MIViewLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIViewLanguageHebrew, Me.MIViewLanguageEnglish, Me.MIViewLanguageFrench, Me.MIViewLanguageDeutsch, Me.MIViewLanguageFlemish, Me.MIViewLanguageChina, Me.MIViewLanguageTurkish, Me.MIViewLanguageSpanish, Me.MIViewLanguagePortuguese, Me.MIViewLanguageGreek, Me.MIViewLanguageItalian, Me.MIViewLanguageRussian})
        Me.MIViewLanguage.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MIViewLanguage.MergeIndex = 10
        Me.MIViewLanguage.Name = "MIViewLanguage"
        Me.MIViewLanguage.Size = New System.Drawing.Size(163, 26)
        Me.MIViewLanguage.Text = "Languages"
        '
        'MIViewLanguageHebrew
        '
        Me.MIViewLanguageHebrew.Name = "MIViewLanguageHebrew"
        Me.MIViewLanguageHebrew.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageHebrew.Text = "עברית"
        '
        'MIViewLanguageEnglish
        '
        Me.MIViewLanguageEnglish.Name = "MIViewLanguageEnglish"
        Me.MIViewLanguageEnglish.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageEnglish.Text = "English"
        '
        'MIViewLanguageFrench
        '
        Me.MIViewLanguageFrench.Name = "MIViewLanguageFrench"
        Me.MIViewLanguageFrench.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageFrench.Text = "Français"
        '
        'MIViewLanguageDeutsch
        '
        Me.MIViewLanguageDeutsch.Name = "MIViewLanguageDeutsch"
        Me.MIViewLanguageDeutsch.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageDeutsch.Text = "Deutsch"
        '
        'MIViewLanguageFlemish
        '
        Me.MIViewLanguageFlemish.Name = "MIViewLanguageFlemish"
        Me.MIViewLanguageFlemish.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageFlemish.Text = "Dutch"
        '
        'MIViewLanguageChina
        '
        Me.MIViewLanguageChina.Name = "MIViewLanguageChina"
        Me.MIViewLanguageChina.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageChina.Text = "汉语"
        '
        'MIViewLanguageTurkish
        '
        Me.MIViewLanguageTurkish.Name = "MIViewLanguageTurkish"
        Me.MIViewLanguageTurkish.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageTurkish.Text = "Türkçe"
        '
        'MIViewLanguageSpanish
        '
        Me.MIViewLanguageSpanish.Name = "MIViewLanguageSpanish"
        Me.MIViewLanguageSpanish.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageSpanish.Text = "Español"
        '
        'MIViewLanguagePortuguese
        '
        Me.MIViewLanguagePortuguese.Name = "MIViewLanguagePortuguese"
        Me.MIViewLanguagePortuguese.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguagePortuguese.Text = "Português"
        '
        'MIViewLanguageGreek
        '
        Me.MIViewLanguageGreek.Name = "MIViewLanguageGreek"
        Me.MIViewLanguageGreek.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageGreek.Text = "Ελληνικά"
        '
        'MIViewLanguageItalian
        '
        Me.MIViewLanguageItalian.Name = "MIViewLanguageItalian"
        Me.MIViewLanguageItalian.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageItalian.Text = "Italiano"
        '
        'MIViewLanguageRussian
        '
        Me.MIViewLanguageRussian.Name = "MIViewLanguageRussian"
        Me.MIViewLanguageRussian.Size = New System.Drawing.Size(157, 26)
        Me.MIViewLanguageRussian.Text = "Русский"
        '
        'MIWindow
        '
        Me.MIWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIWindowTileHorizontally, Me.MIWindowTileVertically, Me.MIWindowCascade, Me.ToolStripSeparator7, Me.MIWindowCloseAllWindows})
        Me.MIWindow.MergeIndex = 3
        Me.MIWindow.Name = "MIWindow"
        Me.MIWindow.Size = New System.Drawing.Size(78, 26)
        Me.MIWindow.Text = "Window"
        '
        'MIWindowTileHorizontally
        '
        Me.MIWindowTileHorizontally.Name = "MIWindowTileHorizontally"
        Me.MIWindowTileHorizontally.Size = New System.Drawing.Size(215, 26)
        Me.MIWindowTileHorizontally.Text = "Tile Horizontally"
        '
        'MIWindowTileVertically
        '
        Me.MIWindowTileVertically.Name = "MIWindowTileVertically"
        Me.MIWindowTileVertically.Size = New System.Drawing.Size(215, 26)
        Me.MIWindowTileVertically.Text = "Tile Vertically"
        '
        'MIWindowCascade
        '
        Me.MIWindowCascade.Name = "MIWindowCascade"
        Me.MIWindowCascade.Size = New System.Drawing.Size(215, 26)
        Me.MIWindowCascade.Text = "Cascade"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(212, 6)
        '
        'MIWindowCloseAllWindows
        '
        Me.MIWindowCloseAllWindows.Name = "MIWindowCloseAllWindows"
        Me.MIWindowCloseAllWindows.Size = New System.Drawing.Size(215, 26)
        Me.MIWindowCloseAllWindows.Text = "Close All Windows"
        '
        'AccountToolStripMenuItem
        '
        Me.AccountToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectToolStripMenuItem, Me.LogoutToolStripMenuItem, Me.UpdateDetailsToolStripMenuItem, Me.MyOrdersToolStripMenuItem})
        Me.AccountToolStripMenuItem.Name = "AccountToolStripMenuItem"
        Me.AccountToolStripMenuItem.Size = New System.Drawing.Size(77, 26)
        Me.AccountToolStripMenuItem.Text = "Account"
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        Me.ConnectToolStripMenuItem.Size = New System.Drawing.Size(191, 26)
        Me.ConnectToolStripMenuItem.Text = "Login"
        '
        'LogoutToolStripMenuItem
        '
        Me.LogoutToolStripMenuItem.Name = "LogoutToolStripMenuItem"
        Me.LogoutToolStripMenuItem.Size = New System.Drawing.Size(191, 26)
        Me.LogoutToolStripMenuItem.Text = "Logout"
        Me.LogoutToolStripMenuItem.Visible = False
        '
        'UpdateDetailsToolStripMenuItem
        '
        Me.UpdateDetailsToolStripMenuItem.Name = "UpdateDetailsToolStripMenuItem"
        Me.UpdateDetailsToolStripMenuItem.Size = New System.Drawing.Size(191, 26)
        Me.UpdateDetailsToolStripMenuItem.Text = "Update Details"
        Me.UpdateDetailsToolStripMenuItem.Visible = False
        '
        'MyOrdersToolStripMenuItem
        '
        Me.MyOrdersToolStripMenuItem.Name = "MyOrdersToolStripMenuItem"
        Me.MyOrdersToolStripMenuItem.Size = New System.Drawing.Size(191, 26)
        Me.MyOrdersToolStripMenuItem.Text = "My Orders"
        Me.MyOrdersToolStripMenuItem.Visible = False
        '
        'MIHelp
        '
        Me.MIHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MIHelpContents, Me.MIHelpIndex, Me.MIHelpSearch, Me.MIHelpUserGuide, Me.ToolStripSeparator8, Me.MIHelpCalvezaHomePage, Me.MIHelpDAPHomePage, Me.MIHelpGeneralProductsHomePage, Me.ToolStripSeparator9, Me.MIHelpRegisterNow, Me.MIHelpWhatIsNew, Me.ToolStripSeparator10, Me.MIHelpAbout, Me.CheckForUpdatesToolStripMenuItem})
        Me.MIHelp.MergeIndex = 4
        Me.MIHelp.Name = "MIHelp"
        Me.MIHelp.Size = New System.Drawing.Size(55, 26)
        Me.MIHelp.Text = "Help"
        '
        'MIHelpContents
        '
        Me.MIHelpContents.Name = "MIHelpContents"
        Me.MIHelpContents.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.MIHelpContents.ShowShortcutKeys = False
        Me.MIHelpContents.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpContents.Text = "Contents..."
        '
        'MIHelpIndex
        '
        Me.MIHelpIndex.Name = "MIHelpIndex"
        Me.MIHelpIndex.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpIndex.Text = "Index..."
        '
        'MIHelpSearch
        '
        Me.MIHelpSearch.Name = "MIHelpSearch"
        Me.MIHelpSearch.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpSearch.Text = "Search..."
        '
        'MIHelpUserGuide
        '
        Me.MIHelpUserGuide.Name = "MIHelpUserGuide"
        Me.MIHelpUserGuide.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpUserGuide.Text = "User Guide"
        Me.MIHelpUserGuide.Visible = False
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(282, 6)
        '
        'MIHelpCalvezaHomePage
        '
        Me.MIHelpCalvezaHomePage.Name = "MIHelpCalvezaHomePage"
        Me.MIHelpCalvezaHomePage.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpCalvezaHomePage.Text = "Photo Room Page"
        '
        'MIHelpDAPHomePage
        '
        Me.MIHelpDAPHomePage.Name = "MIHelpDAPHomePage"
        Me.MIHelpDAPHomePage.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpDAPHomePage.Text = "RaldaVik Home Page"
        Me.MIHelpDAPHomePage.Visible = False
        '
        'MIHelpGeneralProductsHomePage
        '
        Me.MIHelpGeneralProductsHomePage.Name = "MIHelpGeneralProductsHomePage"
        Me.MIHelpGeneralProductsHomePage.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpGeneralProductsHomePage.Text = "General Products Home Page"
        Me.MIHelpGeneralProductsHomePage.Visible = False
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(282, 6)
        '
        'MIHelpRegisterNow
        '
        Me.MIHelpRegisterNow.Name = "MIHelpRegisterNow"
        Me.MIHelpRegisterNow.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpRegisterNow.Text = "Register Now!"
        '
        'MIHelpWhatIsNew
        '
        Me.MIHelpWhatIsNew.Name = "MIHelpWhatIsNew"
        Me.MIHelpWhatIsNew.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpWhatIsNew.Text = "What Is New?"
        Me.MIHelpWhatIsNew.Visible = False
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(282, 6)
        Me.ToolStripSeparator10.Visible = False
        '
        'MIHelpAbout
        '
        Me.MIHelpAbout.Name = "MIHelpAbout"
        Me.MIHelpAbout.Size = New System.Drawing.Size(285, 26)
        Me.MIHelpAbout.Text = "About..."
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(285, 26)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBNew, Me.TBOpen, Me.TBPhotos, Me.ToolStripSeparator11, Me.TBSave, Me.TBSaveAll, Me.TBSep1, Me.TBOrder, Me.TBExport, Me.TBProof, Me.TBSep2, Me.TBPages, Me.ToolStripSeparator12, Me.TBTemplates, Me.TBBackgrounds, Me.TBForegrounds, Me.TBLayouts, Me.TBThumbnailsDown, Me.TBThumbnails, Me.TBEffects, Me.TBOrganizer, Me.TBTablet, Me.TBCreateForegrounds, Me.ToolStripSeparator13, Me.cmbForegGroup, Me.cmbTemplatesGroup, Me.TSDesigner, Me.cmbOptions})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 30)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1481, 51)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TBNew
        '
        Me.TBNew.Image = CType(resources.GetObject("TBNew.Image"), System.Drawing.Image)
        Me.TBNew.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBNew.Name = "TBNew"
        Me.TBNew.Size = New System.Drawing.Size(43, 48)
        Me.TBNew.Text = "New"
        Me.TBNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBOpen
        '
        Me.TBOpen.Image = CType(resources.GetObject("TBOpen.Image"), System.Drawing.Image)
        Me.TBOpen.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBOpen.Name = "TBOpen"
        Me.TBOpen.Size = New System.Drawing.Size(49, 48)
        Me.TBOpen.Text = "Open"
        Me.TBOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBPhotos
        '
        Me.TBPhotos.Image = CType(resources.GetObject("TBPhotos.Image"), System.Drawing.Image)
        Me.TBPhotos.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBPhotos.Name = "TBPhotos"
        Me.TBPhotos.Size = New System.Drawing.Size(58, 48)
        Me.TBPhotos.Text = "Photos"
        Me.TBPhotos.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 51)
        '
        'TBSave
        '
        Me.TBSave.Image = CType(resources.GetObject("TBSave.Image"), System.Drawing.Image)
        Me.TBSave.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBSave.Name = "TBSave"
        Me.TBSave.Size = New System.Drawing.Size(44, 48)
        Me.TBSave.Text = "Save"
        Me.TBSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBSaveAll
        '
        Me.TBSaveAll.Image = CType(resources.GetObject("TBSaveAll.Image"), System.Drawing.Image)
        Me.TBSaveAll.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBSaveAll.Name = "TBSaveAll"
        Me.TBSaveAll.Size = New System.Drawing.Size(66, 48)
        Me.TBSaveAll.Text = "Save All"
        Me.TBSaveAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBSep1
        '
        Me.TBSep1.Name = "TBSep1"
        Me.TBSep1.Size = New System.Drawing.Size(6, 51)
        '
        'TBOrder
        '
        Me.TBOrder.Image = CType(resources.GetObject("TBOrder.Image"), System.Drawing.Image)
        Me.TBOrder.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBOrder.Name = "TBOrder"
        Me.TBOrder.Size = New System.Drawing.Size(60, 48)
        Me.TBOrder.Text = "Order..."
        Me.TBOrder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBExport
        '
        Me.TBExport.Image = CType(resources.GetObject("TBExport.Image"), System.Drawing.Image)
        Me.TBExport.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBExport.Name = "TBExport"
        Me.TBExport.Size = New System.Drawing.Size(56, 48)
        Me.TBExport.Text = "Export"
        Me.TBExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBProof
        '
        Me.TBProof.Image = CType(resources.GetObject("TBProof.Image"), System.Drawing.Image)
        Me.TBProof.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBProof.Name = "TBProof"
        Me.TBProof.Size = New System.Drawing.Size(49, 48)
        Me.TBProof.Text = "Proof"
        Me.TBProof.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBSep2
        '
        Me.TBSep2.Name = "TBSep2"
        Me.TBSep2.Size = New System.Drawing.Size(6, 51)
        '
        'TBPages
        '
        Me.TBPages.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBPagesInsertPage, Me.TBPagesDeletePage})
        Me.TBPages.Image = CType(resources.GetObject("TBPages.Image"), System.Drawing.Image)
        Me.TBPages.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBPages.Name = "TBPages"
        Me.TBPages.Size = New System.Drawing.Size(61, 48)
        Me.TBPages.Text = "Pages"
        Me.TBPages.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBPagesInsertPage
        '
        Me.TBPagesInsertPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBPagesInsertPageRightPage, Me.TBPagesInsertPageLeftPage, Me.TBPagesInsertPageCenterfold, Me.ToolStripMenuItem16, Me.TBPagesInsertPageMultiplePages})
        Me.TBPagesInsertPage.Name = "TBPagesInsertPage"
        Me.TBPagesInsertPage.Size = New System.Drawing.Size(172, 26)
        Me.TBPagesInsertPage.Text = "Insert Page"
        '
        'TBPagesInsertPageRightPage
        '
        Me.TBPagesInsertPageRightPage.Name = "TBPagesInsertPageRightPage"
        Me.TBPagesInsertPageRightPage.Size = New System.Drawing.Size(198, 26)
        Me.TBPagesInsertPageRightPage.Text = "Right Page"
        '
        'TBPagesInsertPageLeftPage
        '
        Me.TBPagesInsertPageLeftPage.Name = "TBPagesInsertPageLeftPage"
        Me.TBPagesInsertPageLeftPage.Size = New System.Drawing.Size(198, 26)
        Me.TBPagesInsertPageLeftPage.Text = "Left Page"
        '
        'TBPagesInsertPageCenterfold
        '
        Me.TBPagesInsertPageCenterfold.Name = "TBPagesInsertPageCenterfold"
        Me.TBPagesInsertPageCenterfold.Size = New System.Drawing.Size(198, 26)
        Me.TBPagesInsertPageCenterfold.Text = "Centerfold"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(195, 6)
        '
        'TBPagesInsertPageMultiplePages
        '
        Me.TBPagesInsertPageMultiplePages.Name = "TBPagesInsertPageMultiplePages"
        Me.TBPagesInsertPageMultiplePages.Size = New System.Drawing.Size(198, 26)
        Me.TBPagesInsertPageMultiplePages.Text = "Multiple Pages..."
        '
        'TBPagesDeletePage
        '
        Me.TBPagesDeletePage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBPagesDeletePageRightPage, Me.TBPagesDeletePageLeftPage, Me.TBPagesDeletePageCenterfold, Me.TBPagesDeletePageEmpty})
        Me.TBPagesDeletePage.Name = "TBPagesDeletePage"
        Me.TBPagesDeletePage.Size = New System.Drawing.Size(172, 26)
        Me.TBPagesDeletePage.Text = "Delete Page"
        '
        'TBPagesDeletePageRightPage
        '
        Me.TBPagesDeletePageRightPage.Name = "TBPagesDeletePageRightPage"
        Me.TBPagesDeletePageRightPage.Size = New System.Drawing.Size(163, 26)
        Me.TBPagesDeletePageRightPage.Text = "Right Page"
        '
        'TBPagesDeletePageLeftPage
        '
        Me.TBPagesDeletePageLeftPage.Name = "TBPagesDeletePageLeftPage"
        Me.TBPagesDeletePageLeftPage.Size = New System.Drawing.Size(163, 26)
        Me.TBPagesDeletePageLeftPage.Text = "Left Page"
        '
        'TBPagesDeletePageCenterfold
        '
        Me.TBPagesDeletePageCenterfold.Name = "TBPagesDeletePageCenterfold"
        Me.TBPagesDeletePageCenterfold.Size = New System.Drawing.Size(163, 26)
        Me.TBPagesDeletePageCenterfold.Text = "Centerfold"
        '
        'TBPagesDeletePageEmpty
        '
        Me.TBPagesDeletePageEmpty.Name = "TBPagesDeletePageEmpty"
        Me.TBPagesDeletePageEmpty.Size = New System.Drawing.Size(163, 26)
        Me.TBPagesDeletePageEmpty.Text = "Empty"
        Me.TBPagesDeletePageEmpty.Visible = False
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 51)
        '
        'TBTemplates
        '
        Me.TBTemplates.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TBTemplates.Checked = True
        Me.TBTemplates.CheckOnClick = True
        Me.TBTemplates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TBTemplates.Image = CType(resources.GetObject("TBTemplates.Image"), System.Drawing.Image)
        Me.TBTemplates.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBTemplates.Name = "TBTemplates"
        Me.TBTemplates.Size = New System.Drawing.Size(81, 48)
        Me.TBTemplates.Text = "Templates"
        Me.TBTemplates.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBBackgrounds
        '
        Me.TBBackgrounds.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.TBBackgrounds.CheckOnClick = True
        Me.TBBackgrounds.Image = CType(resources.GetObject("TBBackgrounds.Image"), System.Drawing.Image)
        Me.TBBackgrounds.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBBackgrounds.Name = "TBBackgrounds"
        Me.TBBackgrounds.Size = New System.Drawing.Size(98, 48)
        Me.TBBackgrounds.Text = "Backgrounds"
        Me.TBBackgrounds.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBForegrounds
        '
        Me.TBForegrounds.CheckOnClick = True
        Me.TBForegrounds.Image = CType(resources.GetObject("TBForegrounds.Image"), System.Drawing.Image)
        Me.TBForegrounds.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBForegrounds.Name = "TBForegrounds"
        Me.TBForegrounds.Size = New System.Drawing.Size(96, 48)
        Me.TBForegrounds.Text = "Foregrounds"
        Me.TBForegrounds.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBLayouts
        '
        Me.TBLayouts.CheckOnClick = True
        Me.TBLayouts.Image = CType(resources.GetObject("TBLayouts.Image"), System.Drawing.Image)
        Me.TBLayouts.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBLayouts.Name = "TBLayouts"
        Me.TBLayouts.Size = New System.Drawing.Size(63, 48)
        Me.TBLayouts.Text = "Layouts"
        Me.TBLayouts.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TBLayouts.Visible = False
        '
        'TBThumbnailsDown
        '
        Me.TBThumbnailsDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.TBThumbnailsDown.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBThumbnailsRefresh})
        Me.TBThumbnailsDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBThumbnailsDown.Name = "TBThumbnailsDown"
        Me.TBThumbnailsDown.Size = New System.Drawing.Size(14, 48)
        '
        'TBThumbnailsRefresh
        '
        Me.TBThumbnailsRefresh.Name = "TBThumbnailsRefresh"
        Me.TBThumbnailsRefresh.Size = New System.Drawing.Size(141, 26)
        Me.TBThumbnailsRefresh.Text = "Refresh"
        '
        'TBThumbnails
        '
        Me.TBThumbnails.CheckOnClick = True
        Me.TBThumbnails.Image = CType(resources.GetObject("TBThumbnails.Image"), System.Drawing.Image)
        Me.TBThumbnails.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBThumbnails.Name = "TBThumbnails"
        Me.TBThumbnails.Size = New System.Drawing.Size(89, 48)
        Me.TBThumbnails.Text = "Thumbnails"
        Me.TBThumbnails.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBEffects
        '
        Me.TBEffects.CheckOnClick = True
        Me.TBEffects.Image = CType(resources.GetObject("TBEffects.Image"), System.Drawing.Image)
        Me.TBEffects.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBEffects.Name = "TBEffects"
        Me.TBEffects.Size = New System.Drawing.Size(57, 48)
        Me.TBEffects.Text = "Effects"
        Me.TBEffects.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TBOrganizer
        '
        Me.TBOrganizer.Image = CType(resources.GetObject("TBOrganizer.Image"), System.Drawing.Image)
        Me.TBOrganizer.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBOrganizer.Name = "TBOrganizer"
        Me.TBOrganizer.Size = New System.Drawing.Size(78, 48)
        Me.TBOrganizer.Text = "Organizer"
        Me.TBOrganizer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TBOrganizer.Visible = False
        '
        'TBTablet
        '
        Me.TBTablet.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TBTablet.CheckOnClick = True
        Me.TBTablet.Image = CType(resources.GetObject("TBTablet.Image"), System.Drawing.Image)
        Me.TBTablet.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBTablet.Name = "TBTablet"
        Me.TBTablet.Size = New System.Drawing.Size(53, 48)
        Me.TBTablet.Text = "Tablet"
        Me.TBTablet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TBTablet.Visible = False
        '
        'TBCreateForegrounds
        '
        Me.TBCreateForegrounds.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TBCreateForegrounds.Image = CType(resources.GetObject("TBCreateForegrounds.Image"), System.Drawing.Image)
        Me.TBCreateForegrounds.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBCreateForegrounds.Name = "TBCreateForegrounds"
        Me.TBCreateForegrounds.Size = New System.Drawing.Size(29, 48)
        Me.TBCreateForegrounds.Text = "Create Foregrounds"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 51)
        '
        'cmbForegGroup
        '
        Me.cmbForegGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbForegGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbForegGroup.Items.AddRange(New Object() {"Group1", "Group2", "Group3"})
        Me.cmbForegGroup.Name = "cmbForegGroup"
        Me.cmbForegGroup.Size = New System.Drawing.Size(121, 51)
        Me.cmbForegGroup.Visible = False
        '
        'cmbTemplatesGroup
        '
        Me.cmbTemplatesGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplatesGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbTemplatesGroup.Items.AddRange(New Object() {"Group1", "Group2", "Group3"})
        Me.cmbTemplatesGroup.Name = "cmbTemplatesGroup"
        Me.cmbTemplatesGroup.Size = New System.Drawing.Size(121, 51)
        Me.cmbTemplatesGroup.Visible = False
        '
        'TSDesigner
        '
        Me.TSDesigner.Name = "TSDesigner"
        Me.TSDesigner.Size = New System.Drawing.Size(6, 51)
        '
        'cmbOptions
        '
        Me.cmbOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbOptions.Items.AddRange(New Object() {"Auto Mode", "Advanced Mode"})
        Me.cmbOptions.Name = "cmbOptions"
        Me.cmbOptions.Size = New System.Drawing.Size(121, 51)
        Me.cmbOptions.Visible = False
        '
        'SBar
        '
        Me.SBar.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.SBar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.SBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel7, Me.ToolStripStatusLabel5, Me.TBZoomNext})
        Me.SBar.Location = New System.Drawing.Point(0, 439)
        Me.SBar.Name = "SBar"
        Me.SBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SBar.ShowItemToolTips = True
        Me.SBar.Size = New System.Drawing.Size(1481, 22)
        Me.SBar.TabIndex = 3
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(200, 16)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel1.ToolTipText = "Work directory"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(1000, 18)
        Me.ToolStripStatusLabel2.Spring = True
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel2.ToolTipText = "File name"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel3.ForeColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel3.Image = CType(resources.GetObject("ToolStripStatusLabel3.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(108, 20)
        Me.ToolStripStatusLabel3.Text = "0, 0 mm"
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel4.ForeColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel4.Image = CType(resources.GetObject("ToolStripStatusLabel4.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(108, 16)
        Me.ToolStripStatusLabel4.Text = "0 x 0 mm"
        Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.AutoSize = False
        Me.ToolStripStatusLabel7.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabel7.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel7.ForeColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel7.Image = CType(resources.GetObject("ToolStripStatusLabel7.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel7.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(50, 16)
        Me.ToolStripStatusLabel7.Text = "0°"
        Me.ToolStripStatusLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.AutoSize = False
        Me.ToolStripStatusLabel5.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabel5.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel5.ForeColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel5.Image = CType(resources.GetObject("ToolStripStatusLabel5.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(160, 16)
        Me.ToolStripStatusLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel5.ToolTipText = "Warnings"
        '
        'TBZoomNext
        '
        Me.TBZoomNext.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TBZoomNext.AutoSize = False
        Me.TBZoomNext.AutoToolTip = False
        Me.TBZoomNext.BackColor = System.Drawing.Color.Transparent
        Me.TBZoomNext.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBZoom400, Me.TBZoom200, Me.TBZoom150, Me.TBZoom125, Me.TBZoom100, Me.TBZoom75, Me.TBZoom50})
        Me.TBZoomNext.ForeColor = System.Drawing.Color.Black
        Me.TBZoomNext.Image = CType(resources.GetObject("TBZoomNext.Image"), System.Drawing.Image)
        Me.TBZoomNext.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TBZoomNext.Name = "TBZoomNext"
        Me.TBZoomNext.Size = New System.Drawing.Size(67, 20)
        Me.TBZoomNext.Text = "100%"
        Me.TBZoomNext.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBZoom400
        '
        Me.TBZoom400.Name = "TBZoom400"
        Me.TBZoom400.Size = New System.Drawing.Size(124, 26)
        Me.TBZoom400.Text = "400%"
        '
        'TBZoom200
        '
        Me.TBZoom200.Name = "TBZoom200"
        Me.TBZoom200.Size = New System.Drawing.Size(124, 26)
        Me.TBZoom200.Text = "200%"
        '
        'TBZoom150
        '
        Me.TBZoom150.Name = "TBZoom150"
        Me.TBZoom150.Size = New System.Drawing.Size(124, 26)
        Me.TBZoom150.Text = "150%"
        '
        'TBZoom125
        '
        Me.TBZoom125.Name = "TBZoom125"
        Me.TBZoom125.Size = New System.Drawing.Size(124, 26)
        Me.TBZoom125.Text = "125%"
        '
        'TBZoom100
        '
        Me.TBZoom100.Name = "TBZoom100"
        Me.TBZoom100.Size = New System.Drawing.Size(124, 26)
        Me.TBZoom100.Text = "100%"
        '
        'TBZoom75
        '
        Me.TBZoom75.Name = "TBZoom75"
        Me.TBZoom75.Size = New System.Drawing.Size(124, 26)
        Me.TBZoom75.Text = "75%"
        '
        'TBZoom50
        '
        Me.TBZoom50.Name = "TBZoom50"
        Me.TBZoom50.Size = New System.Drawing.Size(124, 26)
        Me.TBZoom50.Text = "50%"
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.DimGray
        Me.pnlTop.Controls.Add(Me.Panel2)
        Me.pnlTop.Controls.Add(Me.Panel1)
        Me.pnlTop.Controls.Add(Me.ILTEffects)
        Me.pnlTop.Controls.Add(Me.ILTThumb)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 81)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(1481, 96)
        Me.pnlTop.TabIndex = 78
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ILTLayoutDbl)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(965, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(516, 96)
        Me.Panel2.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ILTLayout)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(408, 96)
        Me.Panel1.TabIndex = 8
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.DimGray
        Me.pnlBottom.Controls.Add(Me.lblOpenImages)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 289)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1481, 150)
        Me.pnlBottom.TabIndex = 79
        '
        'lblOpenImages
        '
        Me.lblOpenImages.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOpenImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOpenImages.ForeColor = System.Drawing.Color.White
        Me.lblOpenImages.Location = New System.Drawing.Point(0, 0)
        Me.lblOpenImages.Name = "lblOpenImages"
        Me.lblOpenImages.Size = New System.Drawing.Size(1481, 150)
        Me.lblOpenImages.TabIndex = 2
        Me.lblOpenImages.Text = "Click here to load images!"
        Me.lblOpenImages.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FBD
        '
        Me.FBD.ShowNewFolderButton = False
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.CheckOnClick = True
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(170, 22)
        Me.ToolStripMenuItem6.Text = "ToolStripMenuItem1"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.CheckOnClick = True
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(170, 22)
        Me.ToolStripMenuItem7.Text = "ToolStripMenuItem2"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.CheckOnClick = True
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(170, 22)
        Me.ToolStripMenuItem8.Text = "ToolStripMenuItem3"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.CheckOnClick = True
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(170, 22)
        Me.ToolStripMenuItem9.Text = "ToolStripMenuItem4"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.CheckOnClick = True
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(170, 22)
        Me.ToolStripMenuItem10.Text = "ToolStripMenuItem5"
        '
        'lblInitialize
        '
        Me.lblInitialize.AutoSize = True
        Me.lblInitialize.BackColor = System.Drawing.Color.Transparent
        Me.lblInitialize.Font = New System.Drawing.Font("Arial", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInitialize.ForeColor = System.Drawing.Color.Blue
        Me.lblInitialize.Location = New System.Drawing.Point(670, 209)
        Me.lblInitialize.Name = "lblInitialize"
        Me.lblInitialize.Size = New System.Drawing.Size(173, 39)
        Me.lblInitialize.TabIndex = 81
        Me.lblInitialize.Text = "Initialize..."
        Me.lblInitialize.Visible = False
        '
        'ILTLayoutDbl
        '
        Me.ILTLayoutDbl.AllowDrop = True
        Me.ILTLayoutDbl.AutoScroll = True
        Me.ILTLayoutDbl.BackColor = System.Drawing.Color.DimGray
        Me.ILTLayoutDbl.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ILTLayoutDbl.DblPage = True
        Me.ILTLayoutDbl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ILTLayoutDbl.Location = New System.Drawing.Point(0, 0)
        Me.ILTLayoutDbl.Name = "ILTLayoutDbl"
        Me.ILTLayoutDbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ILTLayoutDbl.Size = New System.Drawing.Size(516, 96)
        Me.ILTLayoutDbl.TabIndex = 7
        Me.ILTLayoutDbl.Tag = "Layout"
        Me.ILTLayoutDbl.Visible = False
        '
        'ILTLayout
        '
        Me.ILTLayout.AllowDrop = True
        Me.ILTLayout.AutoScroll = True
        Me.ILTLayout.BackColor = System.Drawing.Color.DimGray
        Me.ILTLayout.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ILTLayout.DblPage = False
        Me.ILTLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ILTLayout.Location = New System.Drawing.Point(0, 0)
        Me.ILTLayout.Name = "ILTLayout"
        Me.ILTLayout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ILTLayout.Size = New System.Drawing.Size(408, 96)
        Me.ILTLayout.TabIndex = 6
        Me.ILTLayout.Tag = "Layout"
        Me.ILTLayout.Visible = False
        '
        'ILTEffects
        '
        Me.ILTEffects.AllowDrop = True
        Me.ILTEffects.AutoScroll = True
        Me.ILTEffects.BackColor = System.Drawing.Color.DimGray
        Me.ILTEffects.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ILTEffects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ILTEffects.Location = New System.Drawing.Point(0, 0)
        Me.ILTEffects.Name = "ILTEffects"
        Me.ILTEffects.Size = New System.Drawing.Size(1481, 96)
        Me.ILTEffects.TabIndex = 7
        Me.ILTEffects.Tag = "Layout"
        Me.ILTEffects.Visible = False
        '
        'ILTThumb
        '
        Me.ILTThumb.AllowDrop = True
        Me.ILTThumb.AutoScroll = True
        Me.ILTThumb.BackColor = System.Drawing.Color.DimGray
        Me.ILTThumb.ButtonColor = System.Drawing.Color.Silver
        Me.ILTThumb.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ILTThumb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ILTThumb.Location = New System.Drawing.Point(0, 0)
        Me.ILTThumb.Name = "ILTThumb"
        Me.ILTThumb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ILTThumb.Size = New System.Drawing.Size(1481, 96)
        Me.ILTThumb.TabIndex = 0
        Me.ILTThumb.Tag = "Thumb"
        Me.ILTThumb.Visible = False
        '
        'MainForm
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1481, 461)
        Me.Controls.Add(Me.lblInitialize)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.SBar)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "PA371b"
        Me.Text = "Photo Room designer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SBar.ResumeLayout(False)
        Me.SBar.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
