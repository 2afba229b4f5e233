Partial Class frmImageProperties
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Overloads Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents btnApply As System.Windows.Forms.Button
    Public WithEvents btnHelp As System.Windows.Forms.Button
    Public WithEvents btnPrevious As System.Windows.Forms.Button
    Public WithEvents btnNext As System.Windows.Forms.Button
    Public WithEvents lblLensInfo As System.Windows.Forms.Label
    Public WithEvents _lblComments_20 As System.Windows.Forms.Label
    Public WithEvents lblTone As System.Windows.Forms.Label
    Public WithEvents _lblComments_19 As System.Windows.Forms.Label
    Public WithEvents lblDPI As System.Windows.Forms.Label
    Public WithEvents lblAFSensor As System.Windows.Forms.Label
    Public WithEvents lblFocusMode As System.Windows.Forms.Label
    Public WithEvents lblSharpening As System.Windows.Forms.Label
    Public WithEvents lblColor As System.Windows.Forms.Label
    Public WithEvents lblQuality As System.Windows.Forms.Label
    Public WithEvents lblWB As System.Windows.Forms.Label
    Public WithEvents _lblComments_18 As System.Windows.Forms.Label
    Public WithEvents _lblComments_17 As System.Windows.Forms.Label
    Public WithEvents _lblComments_16 As System.Windows.Forms.Label
    Public WithEvents _lblComments_15 As System.Windows.Forms.Label
    Public WithEvents _lblComments_14 As System.Windows.Forms.Label
    Public WithEvents _lblComments_12 As System.Windows.Forms.Label
    Public WithEvents _lblComments_11 As System.Windows.Forms.Label
    Public WithEvents lblWidth As System.Windows.Forms.Label
    Public WithEvents lblISO As System.Windows.Forms.Label
    Public WithEvents _lblComments_2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblAperture As System.Windows.Forms.Label
    Public WithEvents lblFocalLength As System.Windows.Forms.Label
    Public WithEvents lblFlash As System.Windows.Forms.Label
    Public WithEvents lblExposureComp As System.Windows.Forms.Label
    Public WithEvents lblMeteringMode As System.Windows.Forms.Label
    Public WithEvents lblOrigDate As System.Windows.Forms.Label
    Public WithEvents lblCamera As System.Windows.Forms.Label
    Public WithEvents _lblComments_4 As System.Windows.Forms.Label
    Public WithEvents _lblComments_13 As System.Windows.Forms.Label
    Public WithEvents _lblComments_10 As System.Windows.Forms.Label
    Public WithEvents _lblComments_9 As System.Windows.Forms.Label
    Public WithEvents _lblComments_8 As System.Windows.Forms.Label
    Public WithEvents _lblComments_7 As System.Windows.Forms.Label
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnLiberty As System.Windows.Forms.Button
    Friend WithEvents lblFullPath As System.Windows.Forms.Label
    Friend WithEvents btnLoadIPTC As System.Windows.Forms.Button
    Friend WithEvents lblDistance As System.Windows.Forms.Label
    Friend WithEvents btnSaveIPTC As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ctlImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents gridHistoryControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridHistory As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents tabHistory As System.Windows.Forms.TabPage
#End Region 
    Private ctlIPTCEdit As New ctlIPTCEditor()
    Private m_ctlImage As New dpWorkspace()
    Private bChanged As Boolean
    Private pImageFileName As String
    Private pImage As clImage
    Private propsCollection As New System.Collections.SortedList()
    Private bSelectedMode As Boolean
    Private lCurImageIndex As Integer
    Private lCurImage As Integer
    Private ctlEdited As System.Windows.Forms.Control
    Private bEditing As Boolean
    Private bEdited As Boolean
    Private mvar_Tab As Short
End Class
