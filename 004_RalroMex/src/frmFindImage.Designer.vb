Partial Class frmFindImage
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend keywords As DevExpress.Xpo.XPCollection
    Friend categories As DevExpress.Xpo.XPCollection
    Private cImages As DevExpress.Xpo.XPCollection
    Private dbImages As DevExpress.Xpo.XtraData.XpoXtraDataAdapter
    Private m_CurRow As Integer
    Private repCheckEdit As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()

    Private Const find_column_filetitle As Integer = 0
    Private Const find_column_capturedate As Integer = 1
    Private Const find_column_model As Integer = 2
    Private Const find_column_tone As Integer = 3
    Private Const find_column_wb As Integer = 4
    Private Const find_column_priority As Integer = 5
    Private Const find_column_caption As Integer = 6
    Private Const find_column_city As Integer = 7
    Private Const find_column_state As Integer = 8
    Private Const find_column_fullpath As Integer = 9
    Private Const find_column_max As Integer = 9

    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDisplay As System.Windows.Forms.Button
    Public WithEvents _Frame1_0 As System.Windows.Forms.GroupBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents txtSearchCamera As System.Windows.Forms.TextBox
    Public WithEvents txtSearchWB As System.Windows.Forms.TextBox
    Public WithEvents txtSearchKeywords As System.Windows.Forms.TextBox
    Public WithEvents txtSearchName As System.Windows.Forms.TextBox
    Public WithEvents txtSearchCaption As System.Windows.Forms.TextBox
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents _Label1_5 As System.Windows.Forms.Label
    Public WithEvents _Label1_4 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Frame2_1 As System.Windows.Forms.GroupBox
    Public WithEvents chkCalendarTo As System.Windows.Forms.CheckBox
    Friend WithEvents ctlCalendarTo As System.Windows.Forms.DateTimePicker
    Public WithEvents _Frame2_0 As System.Windows.Forms.GroupBox
    Friend WithEvents ctlCalendarFrom As System.Windows.Forms.DateTimePicker
    Public WithEvents chkCalendarFrom As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents treeCategories As DevExpress.XtraTreeList.TreeList
    Friend WithEvents PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents PersistentRepository2 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents gridImagesControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents btnViewCaptions As System.Windows.Forms.Button
    Friend WithEvents gridThumbs As DevExpress.XtraGrid.Views.Card.CardView = New DevExpress.XtraGrid.Views.Card.CardView(gridImagesControl)
    Friend WithEvents boxPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents PersistentRepository3 As DevExpress.XtraEditors.Repository.PersistentRepository

    Friend WithEvents bandAdditional As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents bandGPS As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bandEXIF As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bandImage As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridImages As DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView
    Friend WithEvents btnPrintReport As System.Windows.Forms.Button
    Friend WithEvents btnHTML As System.Windows.Forms.Button
    Friend WithEvents btnExportXLS As System.Windows.Forms.Button
    Friend WithEvents btnExportText As System.Windows.Forms.Button
    Friend WithEvents ctlSearchFolder As AxEvreVan.AxDorraFenShTree
    Friend WithEvents chkSearchFolder As System.Windows.Forms.CheckBox
    Friend WithEvents ctlDateFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents chkDateAfter As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents chkDateBefore As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents lblStatus As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnExportPDF As System.Windows.Forms.Button
    Friend WithEvents ctlDateTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnClearCategories As System.Windows.Forms.Button
    Friend WithEvents chkKeywords As System.Windows.Forms.CheckBox
    Friend WithEvents chkCategories As System.Windows.Forms.CheckBox
    Friend WithEvents barStatus As DevExpress.XtraBars.Bar
    Friend WithEvents lstKeywords As DevExpress.XtraTreeList.TreeList
    Friend WithEvents btnClearKeywords As System.Windows.Forms.Button
    Friend WithEvents txtInFileName As System.Windows.Forms.TextBox
    Friend WithEvents txtInCaption As System.Windows.Forms.TextBox
    Friend WithEvents chkPriority As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents bandIPTC As DevExpress.XtraGrid.Views.BandedGrid.GridBand
End Class
