Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Friend WithEvents btnVideosImageFiling As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosDigitalLoupe As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosPriorityTags As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosPublish As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents ctlIdleTimer As System.Windows.Forms.Timer
    Friend WithEvents NaturePhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents EditorialPhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents EditorialResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents EventPhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents SportsPhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents EventResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents SportsResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents btnImageAlternateEdit As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnMailImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnRecordEvent As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents cDockCategories As DevExpress.XtraBars.BarDockWindow
    Friend WithEvents menuCatContext As System.Windows.Forms.ContextMenu
    Friend WithEvents menuAddCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuDeleteCategory As System.Windows.Forms.MenuItem
    Friend WithEvents cDockKeywords As DevExpress.XtraBars.BarDockWindow
    Friend WithEvents treeKeywords As RalroMex.cTree
    Friend WithEvents menuAddTopCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuCatRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents btnSortPriority As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortCaptureDate As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents lstGlyphs As System.Windows.Forms.ImageList
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents subCatalog As DevExpress.XtraBars.BarSubItem
    Friend WithEvents subUtilities As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuDBCompact As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBBackup As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBRestore As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBStats As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents comImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents btnReportEvents As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subReports As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnReportEventList As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRunSetupWizard As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnToolConvertRaw As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents treeCategories As RalroMex.cTree
    Friend WithEvents btnViewJPEGRAW As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditRaw As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents cHistoViewer As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents cmnuProjectDelete As System.Windows.Forms.MenuItem
    Friend WithEvents btnLightTableStyleFixed200 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents helpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuGettingStartedPDF As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuUserGuidePDF As DevExpress.XtraBars.BarLargeButtonItem
#End Region

End Class
