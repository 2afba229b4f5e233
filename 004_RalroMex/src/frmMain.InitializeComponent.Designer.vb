Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.tipTool = New System.Windows.Forms.ToolTip(Me.components)
        Me.treeKeywords = New RalroMex.cTree()
        Me.ctlDirTree = New AxEvreVan.AxDorraFenShTree()
        Me.treeCategories = New RalroMex.cTree()
        Me.menuCatContext = New System.Windows.Forms.ContextMenu()
        Me.menuAddCategory = New System.Windows.Forms.MenuItem()
        Me.menuDeleteCategory = New System.Windows.Forms.MenuItem()
        Me.menuAddTopCategory = New System.Windows.Forms.MenuItem()
        Me.menuCatRefresh = New System.Windows.Forms.MenuItem()
        Me.cBarLargeImages = New System.Windows.Forms.ImageList(Me.components)
        Me.cBarImages = New System.Windows.Forms.ImageList(Me.components)
        Me.menuMain = New System.Windows.Forms.MainMenu()
        Me.Projects = New DevExpress.XtraBars.BarDockWindow()
        Me.cProjects = New DevExpress.XtraNavBar.NavBarControl()
        Me.gShoots = New DevExpress.XtraNavBar.NavBarGroup()
        Me.gSubmissions = New DevExpress.XtraNavBar.NavBarGroup()
        Me.gBackups = New DevExpress.XtraNavBar.NavBarGroup()
        Me.gOffline = New DevExpress.XtraNavBar.NavBarGroup()
        Me.contextProjectMenu = New System.Windows.Forms.ContextMenu()
        Me.cmnuProjectDelete = New System.Windows.Forms.MenuItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.popupImageMenu = New DevExpress.XtraBars.PopupMenu()
        Me.btnImageEdit = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnRenameImage = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnDelete = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subPriority = New DevExpress.XtraBars.BarSubItem()
        Me.btnPriority1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority2 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority3 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority4 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority5 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority6 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority7 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority8 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority9 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPriority0 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subRotatePreview = New DevExpress.XtraBars.BarSubItem()
        Me.btnImageRotateLeft = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImageRotateRight = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnSetAsWallpaper = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnRecreateThumbnail = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.barMGR = New DevExpress.XtraBars.BarManager()
        Me.barMainMenu = New DevExpress.XtraBars.Bar()
        Me.subFile = New DevExpress.XtraBars.BarSubItem()
        Me.btnNewFilingFolder = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnFileOpenExternalFolder = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnFileSave = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnFileSaveAs = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnFileCopyImage = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLoadCard = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnToolConvertRaw = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnFileImages = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnSubmitImages = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPageSetup = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPrintPreview = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPrintProofSheets = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnRunSetupWizard = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnExit = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subEdit = New DevExpress.XtraBars.BarSubItem()
        Me.btnCut = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnCopy = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPaste = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnEditMooseMode = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnEditSelectAll = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnEditClearSelection = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subColorCorrection = New DevExpress.XtraBars.BarSubItem()
        Me.btnColorMgmtOff = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnColorMgmtMonitor = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnColorMgmtProof = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnDigitalLoupe = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnUndo = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subView = New DevExpress.XtraBars.BarSubItem()
        Me.btnShowMarked = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnStatisticsWindow = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subSortedby = New DevExpress.XtraBars.BarSubItem()
        Me.btnDateOldestFirst = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnDateNewestFirst = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnNameAZ = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnNameZA = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnSortPriority = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnSortCaptureDate = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnViewJPEGRAW = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnToolbar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subLightTableStyle = New DevExpress.XtraBars.BarSubItem()
        Me.btnLightTableStyle5x4 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableStyle4x3 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableStyle2x2 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableStyle5x3 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableStyle4x2 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableStyleThumbnails = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableStylePano = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableStyleFixed200 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subThumbnailCaptions = New DevExpress.XtraBars.BarSubItem()
        Me.btnLightTableCaption1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableCaption2 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableCaption3 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subLightTableLook = New DevExpress.XtraBars.BarSubItem()
        Me.btnLightTableLookPlain = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableLook3D = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLightTableLookSlides = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnViewRefresh = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subImage = New DevExpress.XtraBars.BarSubItem()
        Me.btnRecordEvent = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnShowHistogram = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImageAlternateEdit = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImageEditRaw = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImageEditRawAlernate = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnViewSlideshow = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subLosslessJPEGtransforms = New DevExpress.XtraBars.BarSubItem()
        Me.btnJPEGClockwise = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnJPEGCounterclockwise = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnJPEG180degrees = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnJPEGFlipHorizontal = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnJPEGFlipVertical = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnJPEGMatchOriginal = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImagePropertiesEXIF = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImagePropertiesIPTC = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImagePropertiesBatch = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnMailImages = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImageDeleteRaw = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnShowPreviewwithonly4stopsofLight = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subTools = New DevExpress.XtraBars.BarSubItem()
        Me.btnToolsAutoRenameimages = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnFind = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnToolsDeliveryMemo = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnToolsTravelReturn = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnCatalogOfflineMediaforArchiving = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.chkWatchImages = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnToolsOptions = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnToolsClearPreviewCache = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subCatalog = New DevExpress.XtraBars.BarSubItem()
        Me.subReports = New DevExpress.XtraBars.BarSubItem()
        Me.btnReportEvents = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnReportEventList = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnReportKeywords = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnReportCategories = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subUtilities = New DevExpress.XtraBars.BarSubItem()
        Me.mnuDBCompact = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnCatalogUtilitiesOrphans = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.mnuDBBackup = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.mnuDBRestore = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subCatalogImport = New DevExpress.XtraBars.BarSubItem()
        Me.btnImportKeywords = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnImportCategories = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subWebSites = New DevExpress.XtraBars.BarSubItem()
        Me.btnRalroMexProductPage = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnRalroMexSupportResources = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnTorsaBex = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnZalbeZaLLC = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnObviDex = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnNikonUSATechSupportSite = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnwwwnikondigitalorg = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subWindow = New DevExpress.XtraBars.BarSubItem()
        Me.listDockWindows = New DevExpress.XtraBars.BarToolbarsListItem()
        Me.btnWindowLoad = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnWindowSave = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnWindowSaveAsDefault = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnWindowResetUser = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnWindowReset = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subHelp = New DevExpress.XtraBars.BarSubItem()
        Me.btnHelpContents = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnHelpSearch = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnHelpIndex = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.mnuGettingStartedPDF = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.mnuUserGuidePDF = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnHelpVideos = New DevExpress.XtraBars.BarSubItem()
        Me.btnVideosLayout = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVideosOptions = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVideosCardLoading = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVideosViewingImages = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVideosRenamingImages = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVideosImageFiling = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVideosDigitalLoupe = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVideosPriorityTags = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVideosPublish = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnHelpReadMe = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnIHAVELOSTIMAGESONMYCARD = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.NaturePhotoResources = New DevExpress.XtraBars.BarSubItem()
        Me.btnBirdFilingGuidelines = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnHelpMammals = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.EditorialPhotoResources = New DevExpress.XtraBars.BarSubItem()
        Me.EditorialResources = New DevExpress.XtraBars.BarListItem()
        Me.EventPhotoResources = New DevExpress.XtraBars.BarSubItem()
        Me.EventResources = New DevExpress.XtraBars.BarListItem()
        Me.SportsPhotoResources = New DevExpress.XtraBars.BarSubItem()
        Me.SportsResources = New DevExpress.XtraBars.BarListItem()
        Me.btnHelpCheckUpdates = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnHelpAbout = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.barStatusBar = New DevExpress.XtraBars.Bar()
        Me.LeftStatus = New DevExpress.XtraBars.BarStaticItem()
        Me.StatusCenter = New DevExpress.XtraBars.BarStaticItem()
        Me.StatusRight = New DevExpress.XtraBars.BarStaticItem()
        Me.barRalroMex = New DevExpress.XtraBars.Bar()
        Me.btnLoadCardLarge = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnFileImagesLarge = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.listRecentFolders = New DevExpress.XtraBars.BarListItem()
        Me.btnSubmitImagesLarge = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnPrintProofSheetLarge = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarPrevious = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarNext = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnEXIFInfo = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnGoto = New DevExpress.XtraBars.BarEditItem()
        Me.repGotoImage = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.btnFindLarge = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.btnOpen = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.Sep1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.Sep2 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnLexarMedia = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.Sep3 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnCascade1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnTileHorizontal1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnTileVertical1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnArrangeIcons1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.cmdDeleteProject = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subProjectMenu = New DevExpress.XtraBars.BarSubItem()
        Me.btnQuickFind = New DevExpress.XtraBars.BarEditItem()
        Me.repBtnQuickFind = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.btnDeleteLarge = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.subWindowList = New DevExpress.XtraBars.BarSubItem()
        Me.listWindowLayouts = New DevExpress.XtraBars.BarListItem()
        Me.mnuDBStats = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.popupProjectMenu = New DevExpress.XtraBars.PopupMenu()
        Me.subLosslessJPEGtransforms1 = New DevExpress.XtraBars.BarSubItem()
        Me.cDockPreview = New DevExpress.XtraBars.BarDockWindow()
        Me.comImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer()
        Me.cDockSBS1 = New DevExpress.XtraBars.BarDockWindow()
        Me.cFloatViewerPicture = New Atalasoft.Imaging.WinControls.WorkspaceViewer()
        Me.cDockInfo = New DevExpress.XtraBars.BarDockWindow()
        Me.CtlProps1 = New RalroMex.ctlProps()
        Me.cDockFileCabinet = New DevExpress.XtraBars.BarDockWindow()
        Me.cDockCategories = New DevExpress.XtraBars.BarDockWindow()
        Me.cDockKeywords = New DevExpress.XtraBars.BarDockWindow()
        Me.cDockHistogram = New DevExpress.XtraBars.BarDockWindow()
        Me.cHistoViewer = New Atalasoft.Imaging.WinControls.WorkspaceViewer()
        Me.cDockLightTable = New DevExpress.XtraBars.BarDockWindow()
        Me.ImgList = New AxIMGLISTLib.AxImgList()
        Me.cDockProjects = New DevExpress.XtraBars.BarDockWindow()
        Me.ctlRasterView = New Atalasoft.Imaging.WinControls.WorkspaceViewer()
        Me.ctlFolderBrowser = New AxEvreVan.AxDorraFenShFolderBrowseDlg()
        Me.ctlIdleTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.lstGlyphs = New System.Windows.Forms.ImageList(Me.components)
        Me.helpProvider = New System.Windows.Forms.HelpProvider()
        Me.fsWatchImages = New System.IO.FileSystemWatcher()
        Me.barDockingController = New DevExpress.XtraBars.DefaultBarAndDockingController(Me.components)
        Me.lafDefault = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.KeyTree = New DevExpress.XtraTreeList.TreeList()
        CType(Me.treeKeywords, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDirTree, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Projects, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repGotoImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repBtnQuickFind, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupProjectMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cDockPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockPreview.SuspendLayout()
        CType(Me.cDockSBS1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockSBS1.SuspendLayout()
        CType(Me.cDockInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockInfo.SuspendLayout()
        CType(Me.cDockFileCabinet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockFileCabinet.SuspendLayout()
        CType(Me.cDockCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockCategories.SuspendLayout()
        CType(Me.cDockKeywords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockKeywords.SuspendLayout()
        CType(Me.cDockHistogram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockHistogram.SuspendLayout()
        CType(Me.cDockLightTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockLightTable.SuspendLayout()
        CType(Me.ImgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cDockProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cDockProjects.SuspendLayout()
        CType(Me.ctlFolderBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fsWatchImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barDockingController.Controller,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.KeyTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout
        '
        'treeKeywords
        '
        Me.treeKeywords.AllowDrop = true
        Me.treeKeywords.BehaviorOptions = CType(103668, DevExpress.XtraTreeList.BehaviorOptionsFlags)
        Me.treeKeywords.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeKeywords.Location = New System.Drawing.Point(0, 0)
        Me.treeKeywords.Name = "treeKeywords"
        Me.treeKeywords.RootValue = "-1"
        Me.treeKeywords.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowAlways
        Me.treeKeywords.Size = New System.Drawing.Size(145, 162)
        Me.treeKeywords.Styles.AddReplace("Preview", New DevExpress.Utils.ViewStyle("Preview", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Bold), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, true, false, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("FooterPanel", New DevExpress.Utils.ViewStyle("FooterPanel", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Far, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(204,Byte),Integer), CType(CType(187,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("GroupButton", New DevExpress.Utils.ViewStyle("GroupButton", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(253,Byte),Integer), CType(CType(244,Byte),Integer), CType(CType(227,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("EvenRow", New DevExpress.Utils.ViewStyle("EvenRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(204,Byte),Integer), CType(CType(187,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("TreeLine", New DevExpress.Utils.ViewStyle("TreeLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("PressedColumn", New DevExpress.Utils.ViewStyle("PressedColumn", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Bold), "HeaderPanel", CType(35, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("HideSelectionRow", New DevExpress.Utils.ViewStyle("HideSelectionRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", CType(187, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(208,Byte),Integer), CType(CType(200,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("GroupFooter", New DevExpress.Utils.ViewStyle("GroupFooter", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Far, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(223,Byte),Integer), CType(CType(214,Byte),Integer), CType(CType(197,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("HorzLine", New DevExpress.Utils.ViewStyle("HorzLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(204,Byte),Integer), CType(CType(187,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(162,Byte),Integer), CType(CType(141,Byte),Integer), CType(CType(104,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("HeaderPanel", New DevExpress.Utils.ViewStyle("HeaderPanel", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Bold), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(204,Byte),Integer), CType(CType(187,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("Empty", New DevExpress.Utils.ViewStyle("Empty", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(233,Byte),Integer), CType(CType(224,Byte),Integer), CType(CType(207,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("VertLine", New DevExpress.Utils.ViewStyle("VertLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(204,Byte),Integer), CType(CType(187,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(162,Byte),Integer), CType(CType(141,Byte),Integer), CType(CType(104,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("FocusedCell", New DevExpress.Utils.ViewStyle("FocusedCell", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", CType(187, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("OddRow", New DevExpress.Utils.ViewStyle("OddRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(234,Byte),Integer), CType(CType(230,Byte),Integer), CType(CType(221,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("SelectedRow", New DevExpress.Utils.ViewStyle("SelectedRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", CType(187, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(138,Byte),Integer), CType(CType(138,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("FocusedRow", New DevExpress.Utils.ViewStyle("FocusedRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", CType(187, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))))
        Me.treeKeywords.Styles.AddReplace("Row", New DevExpress.Utils.ViewStyle("Row", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeKeywords.TabIndex = dp_IMAGE_INDEX_OFFLINE
        Me.treeKeywords.Text = "Keywords"
        Me.tipTool.SetToolTip(Me.treeKeywords, "Drop an image here from the Light Table to add a keyword. Double-click a keyword"& _
        " to see all images assigned that keyword.")
        Me.treeKeywords.ViewOptions = CType(7886, DevExpress.XtraTreeList.ViewOptionsFlags)
        '
        'ctlDirTree
        '
        Me.ctlDirTree.ContainingControl = Me
        Me.ctlDirTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlDirTree.Location = New System.Drawing.Point(0, 0)
        Me.ctlDirTree.Name = "ctlDirTree"
        Me.ctlDirTree.OcxState = CType(resources.GetObject("ctlDirTree.OcxState"),System.Windows.Forms.AxHost.State)
        Me.ctlDirTree.Size = New System.Drawing.Size(202, 184)
        Me.ctlDirTree.TabIndex = 0
        Me.tipTool.SetToolTip(Me.ctlDirTree, "File Cabinet for your Images")
        '
        'treeCategories
        '
        Me.treeCategories.AllowDrop = true
        Me.treeCategories.BehaviorOptions = CType(263204, DevExpress.XtraTreeList.BehaviorOptionsFlags)
        Me.treeCategories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeCategories.Location = New System.Drawing.Point(0, 0)
        Me.treeCategories.MenuOptions = CType(0, DevExpress.XtraTreeList.MenuOptionsFlags)
        Me.treeCategories.Name = "treeCategories"
        Me.treeCategories.Size = New System.Drawing.Size(145, 162)
        Me.treeCategories.Styles.AddReplace("Preview", New DevExpress.Utils.ViewStyle("Preview", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, true, false, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(36,Byte),Integer), CType(CType(106,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("FooterPanel", New DevExpress.Utils.ViewStyle("FooterPanel", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Far, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(208,Byte),Integer), CType(CType(200,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("GroupButton", New DevExpress.Utils.ViewStyle("GroupButton", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(252,Byte),Integer), CType(CType(248,Byte),Integer), CType(CType(240,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("EvenRow", New DevExpress.Utils.ViewStyle("EvenRow", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(208,Byte),Integer), CType(CType(200,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("TreeLine", New DevExpress.Utils.ViewStyle("TreeLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("PressedColumn", New DevExpress.Utils.ViewStyle("PressedColumn", "TreeList", New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Bold), "HeaderPanel", CType(35, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(36,Byte),Integer), CType(CType(106,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("HideSelectionRow", New DevExpress.Utils.ViewStyle("HideSelectionRow", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", CType(187, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(208,Byte),Integer), CType(CType(200,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("GroupFooter", New DevExpress.Utils.ViewStyle("GroupFooter", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Far, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(222,Byte),Integer), CType(CType(218,Byte),Integer), CType(CType(210,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("HorzLine", New DevExpress.Utils.ViewStyle("HorzLine", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(208,Byte),Integer), CType(CType(200,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("HeaderPanel", New DevExpress.Utils.ViewStyle("HeaderPanel", "TreeList", New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Bold), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(208,Byte),Integer), CType(CType(200,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("Empty", New DevExpress.Utils.ViewStyle("Empty", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(232,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(220,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("VertLine", New DevExpress.Utils.ViewStyle("VertLine", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(208,Byte),Integer), CType(CType(200,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("FocusedCell", New DevExpress.Utils.ViewStyle("FocusedCell", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", CType(187, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(225,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("OddRow", New DevExpress.Utils.ViewStyle("OddRow", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("SelectedRow", New DevExpress.Utils.ViewStyle("SelectedRow", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", CType(187, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(20,Byte),Integer), CType(CType(46,Byte),Integer), CType(CType(116,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("FocusedRow", New DevExpress.Utils.ViewStyle("FocusedRow", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", CType(187, DevExpress.Utils.StyleOptions), true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(10,Byte),Integer), CType(CType(36,Byte),Integer), CType(CType(106,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))))
        Me.treeCategories.Styles.AddReplace("Row", New DevExpress.Utils.ViewStyle("Row", "TreeList", New System.Drawing.Font("Tahoma", 8!), "", DevExpress.Utils.StyleOptions.StyleEnabled, true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer)), System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))))
        Me.treeCategories.TabIndex = 0
        Me.treeCategories.Text = "Collection List"
        Me.tipTool.SetToolTip(Me.treeCategories, "Drop images here to add it to a collection. Double-click on a collection to displ"& _
        "ay it.")
        '
        'menuCatContext
        '
        Me.menuCatContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAddCategory, Me.menuDeleteCategory, Me.menuAddTopCategory, Me.menuCatRefresh})
        '
        'menuAddCategory
        '
        Me.menuAddCategory.Index = 0
        Me.menuAddCategory.Text = "Add Sub-Category"
        '
        'menuDeleteCategory
        '
        Me.menuDeleteCategory.Index = 1
        Me.menuDeleteCategory.Text = "Delete Category"
        '
        'menuAddTopCategory
        '
        Me.menuAddTopCategory.Index = 2
        Me.menuAddTopCategory.Text = "Add Top Level Category"
        '
        'menuCatRefresh
        '
        Me.menuCatRefresh.Index = 3
        Me.menuCatRefresh.Text = "Refresh"
        '
        'cBarLargeImages
        '
        Me.cBarLargeImages.ImageSize = New System.Drawing.Size(32, 32)
        Me.cBarLargeImages.ImageStream = CType(resources.GetObject("cBarLargeImages.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.cBarLargeImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'cBarImages
        '
        Me.cBarImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.cBarImages.ImageStream = CType(resources.GetObject("cBarImages.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.cBarImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'Projects
        '
        Me.Projects.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Projects.DockCaption = "Projects"
        Me.Projects.DockCol = 0
        Me.Projects.DockedBorderColor = System.Drawing.SystemColors.ControlDark
        Me.Projects.DockedSize = New System.Drawing.Size(333, 100)
        Me.Projects.DockRow = 0
        Me.Projects.DockStyle = DevExpress.XtraBars.BarDockStyle.Left
        Me.Projects.DockWindowVisible = false
        Me.Projects.FloatLocation = New System.Drawing.Point(226, 397)
        Me.Projects.Location = New System.Drawing.Point(3, 21)
        Me.Projects.Name = "Projects"
        Me.Projects.Size = New System.Drawing.Size(324, 239)
        Me.Projects.TabCaption = "Projects"
        Me.Projects.TabIndex = 0
        '
        'cProjects
        '
        Me.cProjects.ActiveGroup = Me.gShoots
        Me.cProjects.AllowDrop = true
        Me.cProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cProjects.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.gShoots, Me.gSubmissions, Me.gBackups, Me.gOffline})
        Me.cProjects.LargeImages = Me.cBarLargeImages
        Me.cProjects.Location = New System.Drawing.Point(0, 0)
        Me.cProjects.Name = "cProjects"
        Me.cProjects.Size = New System.Drawing.Size(174, 184)
        Me.cProjects.SmallImages = Me.cBarImages
        Me.cProjects.Styles.AddReplace("DP Projects", New DevExpress.Utils.ViewStyleEx("DP Projects", "", New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte)), "", true, false, false, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.VertAlignment.Default, Nothing, System.Drawing.Color.CornflowerBlue, System.Drawing.SystemColors.WindowText, System.Drawing.Color.Blue, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.cProjects.TabIndex = 0
        Me.cProjects.Text = "Projects"
        Me.cProjects.View = New DevExpress.XtraNavBar.ViewInfo.AdvExplorerBarViewInfoRegistrator
        Me.cProjects.ViewStyles.AddReplace("GroupHeaderActive", "DP Projects")
        Me.cProjects.ViewStyles.AddReplace("GroupHeaderPressed", "DP Projects")
        Me.cProjects.ViewStyles.AddReplace("GroupHeader", "DP Projects")
        Me.cProjects.ViewStyles.AddReplace("GroupHeaderHotTracked", "DP Projects")
        '
        'gShoots
        '
        Me.gShoots.Caption = "Shoots"
        Me.gShoots.Expanded = true
        Me.gShoots.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gShoots.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gShoots.Name = "gShoots"
        Me.gShoots.SmallImageIndex = 3
        '
        'gSubmissions
        '
        Me.gSubmissions.Caption = "Submissions"
        Me.gSubmissions.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gSubmissions.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gSubmissions.Name = "gSubmissions"
        Me.gSubmissions.SmallImageIndex = 2
        '
        'gBackups
        '
        Me.gBackups.Caption = "Backups"
        Me.gBackups.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gBackups.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gBackups.Name = "gBackups"
        Me.gBackups.SmallImageIndex = dp_IMAGE_INDEX_BACKUPS
        '
        'gOffline
        '
        Me.gOffline.Caption = "Offline"
        Me.gOffline.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gOffline.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gOffline.Name = "gOffline"
        Me.gOffline.SmallImageIndex = dp_IMAGE_INDEX_OFFLINE
        '
        'contextProjectMenu
        '
        Me.contextProjectMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnuProjectDelete})
        '
        'cmnuProjectDelete
        '
        Me.cmnuProjectDelete.Index = 0
        Me.cmnuProjectDelete.Text = "Delete Project and Images to the Recycle Bin"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AllowFocused = false
        Me.RepositoryItemTextEdit1.BorderStyle = CType(2, DevExpress.XtraEditors.Controls.BorderStyles)
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'popupImageMenu
        '
        Me.popupImageMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRenameImage), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDelete), New DevExpress.XtraBars.LinkPersistInfo(Me.subPriority, true), New DevExpress.XtraBars.LinkPersistInfo(Me.subRotatePreview, true), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSetAsWallpaper, true), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecreateThumbnail)})
        Me.popupImageMenu.Manager = Me.barMGR
        Me.popupImageMenu.Name = "popupImageMenu"
        '
        'btnImageEdit
        '
        Me.btnImageEdit.Caption = "Edit Image..."
        Me.btnImageEdit.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnImageEdit.Hint = "Edit the current image(s)"
        Me.btnImageEdit.Id = 94
        Me.btnImageEdit.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E))
        Me.btnImageEdit.Name = "btnImageEdit"
        Me.btnImageEdit.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnRenameImage
        '
        Me.btnRenameImage.Caption = "Rename Single Image"
        Me.btnRenameImage.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnRenameImage.Id = 78
        Me.btnRenameImage.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F3)
        Me.btnRenameImage.Name = "btnRenameImage"
        '
        'btnDelete
        '
        Me.btnDelete.Caption = "Delete"
        Me.btnDelete.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnDelete.Description = "Delete Current Image(s)"
        Me.btnDelete.Glyph = CType(resources.GetObject("btnDelete.Glyph"),System.Drawing.Image)
        Me.btnDelete.Id = 28
        Me.btnDelete.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Delete)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'subPriority
        '
        Me.subPriority.Caption = "Priority"
        Me.subPriority.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subPriority.Id = 66
        Me.subPriority.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority6), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority7), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority8), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority9), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority0, true)})
        Me.subPriority.Name = "subPriority"
        '
        'btnPriority1
        '
        Me.btnPriority1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority1.Caption = "1 - Urgent"
        Me.btnPriority1.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority1.GroupIndex = 1
        Me.btnPriority1.Id = 67
        Me.btnPriority1.ImageIndex = 33
        Me.btnPriority1.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1))
        Me.btnPriority1.Name = "btnPriority1"
        Me.btnPriority1.Tag = 1
        '
        'btnPriority2
        '
        Me.btnPriority2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority2.Caption = "2 - In Progress"
        Me.btnPriority2.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority2.GroupIndex = 1
        Me.btnPriority2.Id = 68
        Me.btnPriority2.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2))
        Me.btnPriority2.Name = "btnPriority2"
        Me.btnPriority2.Tag = 2
        '
        'btnPriority3
        '
        Me.btnPriority3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority3.Caption = "3 - Best Seller"
        Me.btnPriority3.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority3.GroupIndex = 1
        Me.btnPriority3.Id = 69
        Me.btnPriority3.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3))
        Me.btnPriority3.Name = "btnPriority3"
        Me.btnPriority3.Tag = 3
        '
        'btnPriority4
        '
        Me.btnPriority4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority4.Caption = "4 - Published"
        Me.btnPriority4.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority4.Description = "Set Image Priority to 4"
        Me.btnPriority4.GroupIndex = 1
        Me.btnPriority4.Id = 70
        Me.btnPriority4.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4))
        Me.btnPriority4.Name = "btnPriority4"
        Me.btnPriority4.Tag = 4
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

#End Region

End Class
