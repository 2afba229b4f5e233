''' <summary>
''' A report whose detail band prints three pictures side by side, each with a caption label beneath
''' it, between an empty page header and footer. Both constructors run InitializeComponent, which
''' builds and places every control; no data source or images are set here.
''' </summary>
Public Class rptContactSheet
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, so the controls exist before the report joins
        ' the container.
        MyClass.New()
        ' The container then owns the report and disposes it along with itself.
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'XtraReport overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Base cleanup runs whether or not disposing is set, and only after the designer
        ' container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Private WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    ''' <summary>
    ''' Thumbnail columns start 210 apart (105, 315, 525). Captions sit at y=119, just below the
    ''' 112-high pictures.
    ''' </summary>
    Private WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
    ''' <summary>
    ''' The second picture is 196 wide, so it ends at 511, leaving 14 before the third column.
    ''' </summary>
    Private WithEvents XrPictureBox2 As DevExpress.XtraReports.UI.XRPictureBox
    Private WithEvents XrPictureBox3 As DevExpress.XtraReports.UI.XRPictureBox
    ''' <summary>
    ''' Captions are 168 wide and inset 14, so XrLabel1 spans 119 to 287 under a picture spanning
    ''' 105 to 294.
    ''' </summary>
    Private WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Private WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrPictureBox3 = New DevExpress.XtraReports.UI.XRPictureBox
        Me.XrPictureBox2 = New DevExpress.XtraReports.UI.XRPictureBox
        Me.XrPictureBox1 = New DevExpress.XtraReports.UI.XRPictureBox
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel2, Me.XrLabel1, Me.XrPictureBox3, Me.XrPictureBox2, Me.XrPictureBox1})
        Me.Detail.Height = 142
        Me.Detail.Name = "Detail"
        '
        'XrLabel3
        '
        Me.XrLabel3.Location = New System.Drawing.Point(532, 119)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Size = New System.Drawing.Size(168, 21)
        Me.XrLabel3.Text = "XrLabel3"
        '
        'XrLabel2
        '
        Me.XrLabel2.Location = New System.Drawing.Point(329, 119)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Size = New System.Drawing.Size(168, 21)
        Me.XrLabel2.Text = "XrLabel2"
        '
        'XrLabel1
        '
        Me.XrLabel1.Location = New System.Drawing.Point(119, 119)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Size = New System.Drawing.Size(168, 21)
        Me.XrLabel1.Text = "XrLabel1"
        '
        'XrPictureBox3
        '
        Me.XrPictureBox3.Location = New System.Drawing.Point(525, 0)
        Me.XrPictureBox3.Name = "XrPictureBox3"
        Me.XrPictureBox3.Size = New System.Drawing.Size(189, 112)
        '
        'XrPictureBox2
        '
        Me.XrPictureBox2.Location = New System.Drawing.Point(315, 0)
        Me.XrPictureBox2.Name = "XrPictureBox2"
        Me.XrPictureBox2.Size = New System.Drawing.Size(196, 112)
        '
        'XrPictureBox1
        '
        Me.XrPictureBox1.Location = New System.Drawing.Point(105, 0)
        Me.XrPictureBox1.Name = "XrPictureBox1"
        Me.XrPictureBox1.Size = New System.Drawing.Size(189, 112)
        '
        'PageHeader
        '
        Me.PageHeader.Height = 14
        Me.PageHeader.Name = "PageHeader"
        '
        'PageFooter
        '
        Me.PageFooter.Height = 30
        Me.PageFooter.Name = "PageFooter"
        '
        'rptContactSheet
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter})
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
