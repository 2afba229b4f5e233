Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnImageDeleteRaw As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents fsWatchImages As System.IO.FileSystemWatcher
    Friend WithEvents chkWatchImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents barDockingController As DevExpress.XtraBars.DefaultBarAndDockingController
    Friend WithEvents CtlProps1 As ctlProps
    Friend WithEvents btnViewRefresh As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subCatalogImport As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnReportKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnReportCategories As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportCategories As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority6 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority7 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority8 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority9 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditRawAlernate As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCatalogUtilitiesOrphans As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpCheckUpdates As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents lafDefault As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents KeyTree As DevExpress.XtraTreeList.TreeList
End Class
