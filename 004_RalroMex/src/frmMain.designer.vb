Option Strict Off
Option Explicit On
Imports AxEvreVan
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
	Public Sub New()
		MyBase.New
		keywords = New DevExpress.Xpo.XPCollection
		dp_BACKUP_DAYS = 0
		imgListLock = New Object
		m_Magnifier = New Atalasoft.Imaging.WinControls.Magnifier
		fOffline = New frmOffline
		fOptions = New frmOptions
		folderCache = New System.Collections.SortedList
		lastCell = -1
		bInPreview = False
		Me.Height = 600
        Me.Width = 800
        resCode.tracePrint("After main form base class new")
        IsInitializing = True
        '  This call is required by the Windows Form Designer.
        InitializeComponent()
        treeCategories.BindingContext = BindingContext
        treeKeywords.BindingContext = BindingContext
        resCode.tracePrint("Before creating additional AtalaImage for licensing.")
        '  Add any initialization after the InitializeComponent() call.
        Dim mg As New Atalasoft.Imaging.AtalaImage
        mg.Dispose()
        resCode.tracePrint("After main form initialize component.")
        IsInitializing = False
    End Sub
	
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	Friend WithEvents cBarImages As System.Windows.Forms.ImageList
    Public WithEvents menuMain As System.Windows.Forms.MainMenu
	Friend WithEvents ImgList As AxIMGLISTLib.AxImgList
	Friend WithEvents Projects As DevExpress.XtraBars.BarDockWindow
	
    Friend WithEvents popupImageMenu As DevExpress.XtraBars.PopupMenu
	Friend WithEvents cBarLargeImages As System.Windows.Forms.ImageList

    Friend WithEvents popupProjectMenu As DevExpress.XtraBars.PopupMenu
	Friend WithEvents contextProjectMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents cProjects As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents gShoots As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents gSubmissions As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents gBackups As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents gOffline As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents subLosslessJPEGtransforms1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barMGR As DevExpress.XtraBars.BarManager
    Friend WithEvents subFile As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnNewFilingFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileOpenExternalFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOpen As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileSave As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileSaveAs As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSubmitImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPageSetup As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPrintPreview As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPrintProofSheets As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnExit As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subEdit As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnCut As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCopy As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPaste As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditMooseMode As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditSelectAll As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditClearSelection As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subColorCorrection As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnColorMgmtOff As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnColorMgmtMonitor As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnColorMgmtProof As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnDigitalLoupe As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnUndo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subView As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnShowMarked As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStatisticsWindow As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnToolbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subSortedby As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnDateOldestFirst As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnDateNewestFirst As DevExpress.XtraBars.BarLargeButtonItem
End Class
