' Declares the fields of the main form's partial class: toolbar buttons and submenus, child window
' references, XPO data collections, imaging objects, and the flags, counters and menu IDs that the
' rest of the class reads and sets. No methods appear here, and no field is initialized at its
' declaration, so every Boolean starts False, every Integer starts at 0 and every object or String
' reference starts as Nothing until it is assigned. The public constants supply fixed numbers for
' four folder groups and their image indexes.
Option Explicit On 

Imports DevExpress.Utils
Imports DevExpress.XtraTreeList

Imports ADODB
Imports DevExpress.XtraEditors
Imports System.Data.OleDb
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Word
Imports System.Threading
Imports Microsoft.Win32

Imports EvreVan
Imports RalroMex.DP
Imports AxDPWEBLib.AxDPWeb
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Data

Imports Atalasoft.Imaging
Imports AtalaImagingLoader
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports System.Management

Imports RalroMex.VideoFileNames

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend WithEvents lets methods of this class bind to these bar items' events through Handles
    ''' clauses, and assigning a new item to a field moves those bindings to that item.
    ''' </summary>
    Friend WithEvents btnViewSlideshow As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnPriority2 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnPriority1 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnShowHistogram As DevExpress.XtraBars.BarLargeButtonItem

    ''' <summary>
    ''' BarSubItem fields such as this one are submenu containers; the priority buttons numbered 0
    ''' to 5 are separate BarLargeButtonItem fields declared around it.
    ''' </summary>
    Friend WithEvents subPriority As DevExpress.XtraBars.BarSubItem

    Friend WithEvents btnRenameImage As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnPriority3 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents subRotatePreview As DevExpress.XtraBars.BarSubItem

    Friend WithEvents subImage As DevExpress.XtraBars.BarSubItem

    Friend WithEvents btnPriority4 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableLookSlides As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents subLosslessJPEGtransforms As DevExpress.XtraBars.BarSubItem

    Friend WithEvents btnLightTableLook3D As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnPriority5 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnJPEGClockwise As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnPriority0 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableLookPlain As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnJPEGCounterclockwise As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnJPEG180degrees As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnJPEGFlipHorizontal As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents subLightTableLook As DevExpress.XtraBars.BarSubItem

    Friend WithEvents btnJPEGFlipVertical As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableCaption3 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnJPEGMatchOriginal As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableCaption2 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableCaption1 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents subThumbnailCaptions As DevExpress.XtraBars.BarSubItem

    Friend WithEvents btnLightTableStyleThumbnails As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableStyle4x2 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnImagePropertiesEXIF As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableStyle5x3 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnImagePropertiesIPTC As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnImagePropertiesBatch As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableStyle2x2 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnImageEdit As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableStyle4x3 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnShowPreviewwithonly4stopsofLight As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnSetAsWallpaper As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnLightTableStyle5x4 As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents subLightTableStyle As DevExpress.XtraBars.BarSubItem

    Friend WithEvents btnNameZA As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnNameAZ As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnProShootersLLC As DevExpress.XtraBars.BarLargeButtonItem

    ''' <summary>
    ''' Stays Nothing unless initialization creates a container for the form's components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#Region " Constants "

    ''' <summary>
    ''' Each XPCollection here is paired with the XpoXtraDataAdapter declared after it, and keywords
    ''' and xKeywords follow the same pattern.
    ''' </summary>
    Private categories As DevExpress.Xpo.XPCollection

    Private xCategory As DevExpress.Xpo.XtraData.XpoXtraDataAdapter

    Private keywords As DevExpress.Xpo.XPCollection

    Private xKeywords As DevExpress.Xpo.XtraData.XpoXtraDataAdapter

    ''' <summary>
    ''' Atalasoft histogram object, Nothing until assigned.
    ''' </summary>
    Private pHist As Atalasoft.Imaging.ImageProcessing.Histogram

    Private bPreviewOkay As Boolean

    ''' <summary>
    ''' The four group values run from 0 to 3 with no gaps, so each one is distinct and can be used
    ''' as a Select Case value or a zero-based index.
    ''' </summary>
    Public Const DP_GROUP_SHOOTS As Integer = 0

    Public Const DP_GROUP_SUBMISSIONS As Integer = 1

    Public Const DP_GROUP_ARCHIVES As Integer = 2

    Public Const DP_GROUP_OFFLINE As Integer = 3

    ''' <summary>
    ''' Image index values do not follow the group numbers: the shoots group is 0 but its image
    ''' index is 3, and the submissions group is 1 while its index is 2.
    ''' </summary>
    Public Const dp_IMAGE_INDEX_SHOOTS As Integer = 3

    Public Const dp_IMAGE_INDEX_SUBMISSIONS As Integer = 2

    Public Const dp_IMAGE_INDEX_BACKUPS As Integer = 19

    Public Const dp_IMAGE_INDEX_OFFLINE As Integer = 26

#End Region

#Region " Public Variables "

    ''' <summary>
    ''' Public and not initialized here, so the backup day count reads 0 until something assigns it.
    ''' </summary>
    Public dp_BACKUP_DAYS As Integer

    ''' <summary>
    ''' Typed as Object and left as Nothing here; SyncLock on a Nothing reference raises an
    ''' exception, so an instance must be assigned before it is used as a lock.
    ''' </summary>
    Friend imgListLock As Object

#End Region

#Region " Private Declarations "

    Private m_Magnifier As Atalasoft.Imaging.WinControls.Magnifier

    Private IsInitializing As Boolean

    Private bLoupe As Boolean

    Private pMouse As MouseLocation

    Friend fGetPhotos As frmLoadCardWiz

    Friend fOffline As frmOffline

    Private fPrintDialog As frmPrintDialog

    Friend fImagePreview As frmImagePreview

    Private fOptions As frmOptions

    Private fDelivery As frmDelivery

    ''' <summary>
    ''' A SortedList keeps its entries ordered by key and throws on a duplicate key or a Nothing
    ''' key; the field itself is Nothing until a list is created.
    ''' </summary>
    Friend folderCache As SortedList

    Private fSubmission As frmSubmission

    Private fFileDialog As frmFileDialog

    Private fBatchCaption As frmBatchCaption

    Private m_ImageProperties As frmImageProperties

    Private pInItemClick As Boolean

    ''' <summary>
    ''' These file name strings start as Nothing, so calling an instance member such as Length on
    ''' one before it is set throws.
    ''' </summary>
    Private psLoadedFileName As String

    Private sCurrentImageFile As String

    Public sImageFileLoaded As String

    Private currentImage As clImage

    Private selectedLink As NavBarItemLink

#End Region

#Region " Browse Specific "

    ''' <summary>
    ''' Public browse state, so other classes can change it; gBrowseQuit starts False and
    ''' gBrowseIndex starts at 0.
    ''' </summary>
    Public gBrowseQuit As Boolean

    Public gBrowseIndex As Integer

#End Region

#Region " Moose Mode Specific "

    Private gfMooseMode As Boolean

#End Region

#Region " Message Output "

    Friend mBox As System.Windows.Forms.MessageBox

#End Region

#Region " Catalog Maintainence - Global Counters and Flags "

    Private glIndex As Integer

    Private bOkayToEnd As Boolean

    Public bMouseDown As Boolean

#End Region

#Region " 5.1 Constants "

    ''' <summary>
    ''' Typed as Short, so comparing it with an Integer widens it without any loss of value.
    ''' </summary>
    Private Const BUTTON_DIGITAL_LOUPE As Short = 16

#End Region

#Region " Edit Window Specific "

    Private m_bEditing As Boolean

    ''' <summary>
    ''' Both index fields start at 0, which is also a valid index, so 0 alone cannot show that
    ''' nothing has been chosen yet.
    ''' </summary>
    Private m_lngCurrIndex As Integer

    Private lastCell As Integer

    Private currentCursor As System.Windows.Forms.Cursor

#End Region

#Region " Folder Browser Menu Items "

    Private newFolderItem As IPTxMenuItem

    Private fileHereItem As IPTxMenuItem

    Private catalogFolderItem As IPTxMenuItem

    Private ReCatalogFolderItem As IPTxMenuItem

    Private printSFLItem As IPTxMenuItem

    Private generatePreviewsItem As IPTxMenuItem

    ''' <summary>
    ''' Each ID field matches one of the IPTxMenuItem fields above by name. All of them start at 0
    ''' until an ID is stored.
    ''' </summary>
    Private dp_fileHereItemID As Integer

    Private dp_newFolderItemID As Integer

    Private dp_catalogFolderItemID As Integer

    Private dp_ReCatalogFolderItemID As Integer

    Private dp_printSFLItemID As Integer

    Private dp_generatePreviewsItemID As Integer

#End Region

#Region " Safely switching back and forth between browser and preview "

    ''' <summary>
    ''' Public, so any code that holds the form can read or set it; it starts False.
    ''' </summary>
    Public bInPreview As Boolean

#End Region

End Class
