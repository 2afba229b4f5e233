Imports DevExpress.XtraReports.UI

''' <summary>
''' The report over Find results: one row for each image with its title, capture date, priority
''' and path, under a title header.
''' </summary>
Public Class frmReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only a true disposing call releases the component container; the base report is disposed in
    ''' both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    ''' <summary>
    ''' The report's DataSource and the source of all four detail label bindings, so it decides
    ''' which rows print.
    ''' </summary>
    Private WithEvents xAdapter As DevExpress.Xpo.XtraData.XpoXtraDataAdapter
    Private WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblFileTitle As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblCaptureDate As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblPriority As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents lblFullPath As DevExpress.XtraReports.UI.XRLabel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.xAdapter = New DevExpress.Xpo.XtraData.XpoXtraDataAdapter
        Me.lblTitle = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblFileTitle = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCaptureDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPriority = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblFullPath = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.xAdapter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblTitle})
        Me.PageHeader.Height = 33
        Me.PageHeader.Name = "PageHeader"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(745, 28)
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblFileTitle, Me.lblCaptureDate, Me.lblPriority, Me.lblFullPath})
        Me.Detail.Height = 21
        Me.Detail.Name = "Detail"
        '
        'lblFileTitle
        '
        Me.lblFileTitle.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xAdapter, "FileTitle", ""))
        Me.lblFileTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblFileTitle.Name = "lblFileTitle"
        Me.lblFileTitle.Size = New System.Drawing.Size(180, 21)
        '
        'lblCaptureDate
        '
        Me.lblCaptureDate.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xAdapter, "CaptureDate", ""))
        Me.lblCaptureDate.Location = New System.Drawing.Point(185, 0)
        Me.lblCaptureDate.Name = "lblCaptureDate"
        Me.lblCaptureDate.Size = New System.Drawing.Size(140, 21)
        '
        'lblPriority
        '
        Me.lblPriority.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xAdapter, "Priority", ""))
        Me.lblPriority.Location = New System.Drawing.Point(330, 0)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(40, 21)
        '
        'lblFullPath
        '
        Me.lblFullPath.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Me.xAdapter, "FullPath", ""))
        Me.lblFullPath.Location = New System.Drawing.Point(375, 0)
        Me.lblFullPath.Name = "lblFullPath"
        Me.lblFullPath.Size = New System.Drawing.Size(370, 21)
        '
        'frmReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader})
        Me.DataSource = Me.xAdapter
        CType(Me.xAdapter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Call before the report is created: the rows come from the images of the collection.
    ''' </summary>
    Friend Sub init(ByVal tCollection As DevExpress.Xpo.XPCollection, ByVal sTitle As String)
        ' lblTitle sits in the page header band, so this text repeats at the top of every page.
        lblTitle.Text = sTitle
        ' Each object in the collection becomes one detail row, with its FileTitle, CaptureDate,
        ' Priority and FullPath properties filling the four labels.
        xAdapter.Collection = tCollection
    End Sub
End Class
