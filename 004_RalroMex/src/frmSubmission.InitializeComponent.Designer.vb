Partial Friend Class frmSubmission
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSubmission))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.btnImageList = New System.Windows.Forms.Button
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.btnStop = New System.Windows.Forms.Button
        Me.lblProgress = New System.Windows.Forms.Label
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.btnSaveSubmission = New System.Windows.Forms.Button
        Me.cmbSubmissions = New System.Windows.Forms.ComboBox
        Me.btnHelp = New System.Windows.Forms.Button
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.btnWebAdvanced = New System.Windows.Forms.Button
        Me.lstWebTemplates = New System.Windows.Forms.ComboBox
        Me.txtColumns = New System.Windows.Forms.TextBox
        Me.txtRows = New System.Windows.Forms.TextBox
        Me.chkPreview = New System.Windows.Forms.CheckBox
        Me.txtThumbnailSize = New System.Windows.Forms.TextBox
        Me._btnFolderLocation_2 = New System.Windows.Forms.Button
        Me._btnFolderLocation_0 = New System.Windows.Forms.Button
        Me.chkWebPages = New System.Windows.Forms.CheckBox
        Me.lblColumns = New System.Windows.Forms.Label
        Me.lblRows = New System.Windows.Forms.Label
        Me.lblThumbnailSize = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.chkCopyRaw = New System.Windows.Forms.CheckBox
        Me._optDest_1 = New System.Windows.Forms.RadioButton
        Me._optDest_2 = New System.Windows.Forms.RadioButton
        Me.ctlSubmissions = New System.Windows.Forms.ComboBox
        Me._txtDestFolder_1 = New System.Windows.Forms.TextBox
        Me._btnFolderLocation_1 = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.chkAutoLevel = New System.Windows.Forms.CheckBox
        Me.chkInterpolateLanczos = New DevExpress.XtraEditors.CheckEdit
        Me.chkSharpenAdaptive = New DevExpress.XtraEditors.CheckEdit
        Me.lblWatermarkFont = New System.Windows.Forms.Label
        Me.btnWatermarkFont = New System.Windows.Forms.Button
        Me.txtWatermark = New System.Windows.Forms.TextBox
        Me.chkConvertsRGB = New System.Windows.Forms.CheckBox
        Me.txtSharpenThreshhold = New System.Windows.Forms.TextBox
        Me.txtSharpenRadius = New System.Windows.Forms.TextBox
        Me.chkConvertFormat = New System.Windows.Forms.CheckBox
        Me.chkDPI = New System.Windows.Forms.CheckBox
        Me.txtMaxSize = New System.Windows.Forms.TextBox
        Me.chkResize = New System.Windows.Forms.CheckBox
        Me.lstFileFormats = New System.Windows.Forms.ListBox
        Me.txtDPI = New System.Windows.Forms.TextBox
        Me.chkConvert = New System.Windows.Forms.CheckBox
        Me.txtSharpenAmount = New System.Windows.Forms.TextBox
        Me.chkPhotoInfo = New System.Windows.Forms.CheckBox
        Me.lblWatermark = New System.Windows.Forms.Label
        Me.lblSharpening = New System.Windows.Forms.Label
        Me.lblThreshhold = New System.Windows.Forms.Label
        Me.lblRadius = New System.Windows.Forms.Label
        Me.lblAmount = New System.Windows.Forms.Label
        Me.lblPixels = New System.Windows.Forms.Label
        Me.ctlFolderBrowse = New AxEvreVan.AxDorraFenShFolderBrowseDlg
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.lstImages = New System.Windows.Forms.ListBox
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.ctlWeb = New AxDPWEBLib.AxDPWeb
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.btnFolderLocation = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.optDest = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.txtDestFolder = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.ctlImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.Frame6.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.chkInterpolateLanczos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSharpenAdaptive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlFolderBrowse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.ctlWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFolderLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optDest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDestFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctlImagePreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnImageList
        '
        Me.btnImageList.BackColor = System.Drawing.SystemColors.Control
        Me.btnImageList.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnImageList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImageList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImageList.Location = New System.Drawing.Point(896, 201)
        Me.btnImageList.Name = "btnImageList"
        Me.btnImageList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnImageList.Size = New System.Drawing.Size(64, 39)
        Me.btnImageList.TabIndex = 29
        Me.btnImageList.Text = "Image List..."
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.btnStop)
        Me.Frame6.Controls.Add(Me.lblProgress)
        Me.Frame6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(256, 608)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(592, 87)
        Me.Frame6.TabIndex = 43
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Progress"
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.SystemColors.Control
        Me.btnStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnStop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnStop.Location = New System.Drawing.Point(488, 30)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnStop.Size = New System.Drawing.Size(72, 27)
        Me.btnStop.TabIndex = 30
        Me.btnStop.Text = "Stop"
        Me.btnStop.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProgress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgress.Location = New System.Drawing.Point(26, 30)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProgress.Size = New System.Drawing.Size(454, 50)
        Me.lblProgress.TabIndex = 44
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.btnSaveSubmission)
        Me.Frame5.Controls.Add(Me.cmbSubmissions)
        Me.Frame5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(256, 112)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(568, 64)
        Me.Frame5.TabIndex = 39
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Pre-defined Submission types:"
        '
        'btnSaveSubmission
        '
        Me.btnSaveSubmission.BackColor = System.Drawing.SystemColors.Control
        Me.btnSaveSubmission.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSaveSubmission.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSubmission.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSaveSubmission.Location = New System.Drawing.Point(432, 30)
        Me.btnSaveSubmission.Name = "btnSaveSubmission"
        Me.btnSaveSubmission.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSaveSubmission.Size = New System.Drawing.Size(112, 27)
        Me.btnSaveSubmission.TabIndex = 6
        Me.btnSaveSubmission.Text = "Save As..."
        '
        'cmbSubmissions
        '
        Me.cmbSubmissions.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSubmissions.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSubmissions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubmissions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSubmissions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSubmissions.Location = New System.Drawing.Point(42, 30)
        Me.cmbSubmissions.Name = "cmbSubmissions"
        Me.cmbSubmissions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSubmissions.Size = New System.Drawing.Size(379, 24)
        Me.cmbSubmissions.TabIndex = 5
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Location = New System.Drawing.Point(848, 144)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHelp.Size = New System.Drawing.Size(112, 32)
        Me.btnHelp.TabIndex = 28
        Me.btnHelp.Text = "Help"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.btnWebAdvanced)
        Me.Frame4.Controls.Add(Me.lstWebTemplates)
        Me.Frame4.Controls.Add(Me.txtColumns)
        Me.Frame4.Controls.Add(Me.txtRows)
        Me.Frame4.Controls.Add(Me.chkPreview)
        Me.Frame4.Controls.Add(Me.txtThumbnailSize)
        Me.Frame4.Controls.Add(Me._btnFolderLocation_2)
        Me.Frame4.Controls.Add(Me._btnFolderLocation_0)
        Me.Frame4.Controls.Add(Me.chkWebPages)
        Me.Frame4.Controls.Add(Me.lblColumns)
        Me.Frame4.Controls.Add(Me.lblRows)
        Me.Frame4.Controls.Add(Me.lblThumbnailSize)
        Me.Frame4.Controls.Add(Me.Label3)
        Me.Frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(256, 464)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(592, 136)
        Me.Frame4.TabIndex = 34
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Frame4"
        '
        'btnWebAdvanced
        '
        Me.btnWebAdvanced.Location = New System.Drawing.Point(456, 32)
        Me.btnWebAdvanced.Name = "btnWebAdvanced"
        Me.btnWebAdvanced.Size = New System.Drawing.Size(110, 27)
        Me.btnWebAdvanced.TabIndex = 43
        Me.btnWebAdvanced.Text = "Advanced ..."
        '
        'lstWebTemplates
        '
        Me.lstWebTemplates.BackColor = System.Drawing.SystemColors.Window
        Me.lstWebTemplates.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstWebTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstWebTemplates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstWebTemplates.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstWebTemplates.Location = New System.Drawing.Point(184, 104)
        Me.lstWebTemplates.Name = "lstWebTemplates"
        Me.lstWebTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstWebTemplates.Size = New System.Drawing.Size(337, 24)
        Me.lstWebTemplates.TabIndex = 23
        '
        'txtColumns
        '
        Me.txtColumns.AcceptsReturn = True
        Me.txtColumns.AutoSize = False
        Me.txtColumns.BackColor = System.Drawing.SystemColors.Window
        Me.txtColumns.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtColumns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColumns.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtColumns.Location = New System.Drawing.Point(392, 72)
        Me.txtColumns.MaxLength = 0
        Me.txtColumns.Name = "txtColumns"
        Me.txtColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtColumns.Size = New System.Drawing.Size(42, 24)
        Me.txtColumns.TabIndex = 22
        Me.txtColumns.Text = ""
        '
        'txtRows
        '
        Me.txtRows.AcceptsReturn = True
        Me.txtRows.AutoSize = False
        Me.txtRows.BackColor = System.Drawing.SystemColors.Window
        Me.txtRows.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRows.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRows.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRows.Location = New System.Drawing.Point(392, 32)
        Me.txtRows.MaxLength = 0
        Me.txtRows.Name = "txtRows"
        Me.txtRows.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRows.Size = New System.Drawing.Size(42, 23)
        Me.txtRows.TabIndex = 21
        Me.txtRows.Text = ""
        '
        'chkPreview
        '
        Me.chkPreview.BackColor = System.Drawing.SystemColors.Control
        Me.chkPreview.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPreview.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPreview.Location = New System.Drawing.Point(56, 64)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPreview.Size = New System.Drawing.Size(192, 24)
        Me.chkPreview.TabIndex = 20
        Me.chkPreview.Text = "Preview in Browser"
        '
        'txtThumbnailSize
        '
        Me.txtThumbnailSize.AcceptsReturn = True
        Me.txtThumbnailSize.AutoSize = False
        Me.txtThumbnailSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtThumbnailSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtThumbnailSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtThumbnailSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtThumbnailSize.Location = New System.Drawing.Point(168, 32)
        Me.txtThumbnailSize.MaxLength = 0
        Me.txtThumbnailSize.Name = "txtThumbnailSize"
        Me.txtThumbnailSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtThumbnailSize.Size = New System.Drawing.Size(86, 23)
        Me.txtThumbnailSize.TabIndex = 19
        Me.txtThumbnailSize.Text = "200"
        '
        '_btnFolderLocation_2
        '
        Me._btnFolderLocation_2.BackColor = System.Drawing.SystemColors.Control
        Me._btnFolderLocation_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnFolderLocation_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnFolderLocation_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnFolderLocation_2.Image = CType(resources.GetObject("_btnFolderLocation_2.Image"), System.Drawing.Image)
        Me.btnFolderLocation.SetIndex(Me._btnFolderLocation_2, CType(2, Short))
        Me._btnFolderLocation_2.Location = New System.Drawing.Point(536, 96)
        Me._btnFolderLocation_2.Name = "_btnFolderLocation_2"
        Me._btnFolderLocation_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnFolderLocation_2.Size = New System.Drawing.Size(32, 32)
        Me._btnFolderLocation_2.TabIndex = 24
        Me._btnFolderLocation_2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._btnFolderLocation_2.Visible = False
        '
        '_btnFolderLocation_0
        '
        Me._btnFolderLocation_0.BackColor = System.Drawing.SystemColors.Control
        Me._btnFolderLocation_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnFolderLocation_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnFolderLocation_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnFolderLocation_0.Image = CType(resources.GetObject("_btnFolderLocation_0.Image"), System.Drawing.Image)
        Me.btnFolderLocation.SetIndex(Me._btnFolderLocation_0, CType(0, Short))
        Me._btnFolderLocation_0.Location = New System.Drawing.Point(536, 96)
        Me._btnFolderLocation_0.Name = "_btnFolderLocation_0"
        Me._btnFolderLocation_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnFolderLocation_0.Size = New System.Drawing.Size(32, 32)
        Me._btnFolderLocation_0.TabIndex = 36
        Me._btnFolderLocation_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._btnFolderLocation_0.Visible = False
        '
        'chkWebPages
        '
        Me.chkWebPages.BackColor = System.Drawing.SystemColors.Control
        Me.chkWebPages.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWebPages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWebPages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWebPages.Location = New System.Drawing.Point(8, 0)
        Me.chkWebPages.Name = "chkWebPages"
        Me.chkWebPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWebPages.Size = New System.Drawing.Size(425, 25)
        Me.chkWebPages.TabIndex = 18
        Me.chkWebPages.Text = "Create HTML pages and thumbnails for Web viewing"
        '
        'lblColumns
        '
        Me.lblColumns.BackColor = System.Drawing.SystemColors.Control
        Me.lblColumns.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColumns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColumns.Location = New System.Drawing.Point(312, 72)
        Me.lblColumns.Name = "lblColumns"
        Me.lblColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColumns.Size = New System.Drawing.Size(64, 25)
        Me.lblColumns.TabIndex = 42
        Me.lblColumns.Text = "Columns:"
        Me.lblColumns.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRows
        '
        Me.lblRows.BackColor = System.Drawing.SystemColors.Control
        Me.lblRows.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRows.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRows.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRows.Location = New System.Drawing.Point(320, 32)
        Me.lblRows.Name = "lblRows"
        Me.lblRows.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRows.Size = New System.Drawing.Size(57, 23)
        Me.lblRows.TabIndex = 41
        Me.lblRows.Text = "Rows:"
        Me.lblRows.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThumbnailSize
        '
        Me.lblThumbnailSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblThumbnailSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblThumbnailSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThumbnailSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThumbnailSize.Location = New System.Drawing.Point(16, 32)
        Me.lblThumbnailSize.Name = "lblThumbnailSize"
        Me.lblThumbnailSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThumbnailSize.Size = New System.Drawing.Size(140, 23)
        Me.lblThumbnailSize.TabIndex = 38
        Me.lblThumbnailSize.Text = "Thumbnail Size:"
        Me.lblThumbnailSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(40, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(136, 25)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Web Template:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkCopyRaw)
        Me.Frame3.Controls.Add(Me._optDest_1)
        Me.Frame3.Controls.Add(Me._optDest_2)
        Me.Frame3.Controls.Add(Me.ctlSubmissions)
        Me.Frame3.Controls.Add(Me._txtDestFolder_1)
        Me.Frame3.Controls.Add(Me._btnFolderLocation_1)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(256, 16)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(568, 89)
        Me.Frame3.TabIndex = 32
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Destination:"
        '
        'chkCopyRaw
        '
        Me.chkCopyRaw.BackColor = System.Drawing.SystemColors.Control
        Me.chkCopyRaw.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCopyRaw.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopyRaw.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCopyRaw.Location = New System.Drawing.Point(400, 24)
        Me.chkCopyRaw.Name = "chkCopyRaw"
        Me.chkCopyRaw.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCopyRaw.Size = New System.Drawing.Size(160, 16)
        Me.chkCopyRaw.TabIndex = 62
        Me.chkCopyRaw.Text = "Also Copy Raw Image"
        '
        '_optDest_1
        '
        Me._optDest_1.BackColor = System.Drawing.SystemColors.Control
        Me._optDest_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDest_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDest_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDest.SetIndex(Me._optDest_1, CType(1, Short))
        Me._optDest_1.Location = New System.Drawing.Point(24, 57)
        Me._optDest_1.Name = "_optDest_1"
        Me._optDest_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDest_1.Size = New System.Drawing.Size(96, 16)
        Me._optDest_1.TabIndex = 2
        Me._optDest_1.TabStop = True
        Me._optDest_1.Text = "Folder:"
        '
        '_optDest_2
        '
        Me._optDest_2.BackColor = System.Drawing.SystemColors.Control
        Me._optDest_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDest_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDest_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDest.SetIndex(Me._optDest_2, CType(2, Short))
        Me._optDest_2.Location = New System.Drawing.Point(24, 32)
        Me._optDest_2.Name = "_optDest_2"
        Me._optDest_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDest_2.Size = New System.Drawing.Size(96, 16)
        Me._optDest_2.TabIndex = 0
        Me._optDest_2.TabStop = True
        Me._optDest_2.Text = "Submission:"
        '
        'ctlSubmissions
        '
        Me.ctlSubmissions.BackColor = System.Drawing.SystemColors.Window
        Me.ctlSubmissions.Cursor = System.Windows.Forms.Cursors.Default
        Me.ctlSubmissions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlSubmissions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ctlSubmissions.Location = New System.Drawing.Point(128, 25)
        Me.ctlSubmissions.Name = "ctlSubmissions"
        Me.ctlSubmissions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ctlSubmissions.Size = New System.Drawing.Size(248, 24)
        Me.ctlSubmissions.TabIndex = 1
        '
        '_txtDestFolder_1
        '
        Me._txtDestFolder_1.AcceptsReturn = True
        Me._txtDestFolder_1.AutoSize = False
        Me._txtDestFolder_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtDestFolder_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtDestFolder_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtDestFolder_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDestFolder.SetIndex(Me._txtDestFolder_1, CType(1, Short))
        Me._txtDestFolder_1.Location = New System.Drawing.Point(128, 57)
        Me._txtDestFolder_1.MaxLength = 0
        Me._txtDestFolder_1.Name = "_txtDestFolder_1"
        Me._txtDestFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtDestFolder_1.Size = New System.Drawing.Size(378, 23)
        Me._txtDestFolder_1.TabIndex = 3
        Me._txtDestFolder_1.Text = ""
        '
        '_btnFolderLocation_1
        '
        Me._btnFolderLocation_1.BackColor = System.Drawing.SystemColors.Control
        Me._btnFolderLocation_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnFolderLocation_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnFolderLocation_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnFolderLocation_1.Image = CType(resources.GetObject("_btnFolderLocation_1.Image"), System.Drawing.Image)
        Me.btnFolderLocation.SetIndex(Me._btnFolderLocation_1, CType(1, Short))
        Me._btnFolderLocation_1.Location = New System.Drawing.Point(520, 57)
        Me._btnFolderLocation_1.Name = "_btnFolderLocation_1"
        Me._btnFolderLocation_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnFolderLocation_1.Size = New System.Drawing.Size(32, 23)
        Me._btnFolderLocation_1.TabIndex = 4
        Me._btnFolderLocation_1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.chkAutoLevel)
        Me.Frame2.Controls.Add(Me.chkInterpolateLanczos)
        Me.Frame2.Controls.Add(Me.chkSharpenAdaptive)
        Me.Frame2.Controls.Add(Me.lblWatermarkFont)
        Me.Frame2.Controls.Add(Me.btnWatermarkFont)
        Me.Frame2.Controls.Add(Me.txtWatermark)
        Me.Frame2.Controls.Add(Me.chkConvertsRGB)
        Me.Frame2.Controls.Add(Me.txtSharpenThreshhold)
        Me.Frame2.Controls.Add(Me.txtSharpenRadius)
        Me.Frame2.Controls.Add(Me.chkConvertFormat)
        Me.Frame2.Controls.Add(Me.chkDPI)
        Me.Frame2.Controls.Add(Me.txtMaxSize)
        Me.Frame2.Controls.Add(Me.chkResize)
        Me.Frame2.Controls.Add(Me.lstFileFormats)
        Me.Frame2.Controls.Add(Me.txtDPI)
        Me.Frame2.Controls.Add(Me.chkConvert)
        Me.Frame2.Controls.Add(Me.txtSharpenAmount)
        Me.Frame2.Controls.Add(Me.chkPhotoInfo)
        Me.Frame2.Controls.Add(Me.lblWatermark)
        Me.Frame2.Controls.Add(Me.lblSharpening)
        Me.Frame2.Controls.Add(Me.lblThreshhold)
        Me.Frame2.Controls.Add(Me.lblRadius)
        Me.Frame2.Controls.Add(Me.lblAmount)
        Me.Frame2.Controls.Add(Me.lblPixels)
        Me.Frame2.Controls.Add(Me.ctlFolderBrowse)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(256, 185)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(592, 271)
        Me.Frame2.TabIndex = 31
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Batch processing while copying:"
        '
        'chkAutoLevel
        '
        Me.chkAutoLevel.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoLevel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoLevel.Location = New System.Drawing.Point(368, 192)
        Me.chkAutoLevel.Name = "chkAutoLevel"
        Me.chkAutoLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoLevel.Size = New System.Drawing.Size(160, 16)
        Me.chkAutoLevel.TabIndex = 60
        Me.chkAutoLevel.Text = "Auto-Level Images"
        '
        'chkInterpolateLanczos
        '
        Me.chkInterpolateLanczos.Location = New System.Drawing.Point(80, 176)
        Me.chkInterpolateLanczos.Name = "chkInterpolateLanczos"
        Me.chkInterpolateLanczos.Properties.Caption = "Use Lanczos Interpolation (Slow)"
        Me.chkInterpolateLanczos.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Standard
        Me.chkInterpolateLanczos.Size = New System.Drawing.Size(240, 22)
        Me.chkInterpolateLanczos.TabIndex = 59
        '
        'chkSharpenAdaptive
        '
        Me.chkSharpenAdaptive.Location = New System.Drawing.Point(80, 152)
        Me.chkSharpenAdaptive.Name = "chkSharpenAdaptive"
        Me.chkSharpenAdaptive.Properties.Caption = "Use Adaptive Sharpening (Slow)"
        Me.chkSharpenAdaptive.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Standard
        Me.chkSharpenAdaptive.Size = New System.Drawing.Size(240, 22)
        Me.chkSharpenAdaptive.TabIndex = 58
        '
        'lblWatermarkFont
        '
        Me.lblWatermarkFont.BackColor = System.Drawing.SystemColors.Control
        Me.lblWatermarkFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWatermarkFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWatermarkFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWatermarkFont.Location = New System.Drawing.Point(368, 232)
        Me.lblWatermarkFont.Name = "lblWatermarkFont"
        Me.lblWatermarkFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWatermarkFont.Size = New System.Drawing.Size(192, 16)
        Me.lblWatermarkFont.TabIndex = 57
        '
        'btnWatermarkFont
        '
        Me.btnWatermarkFont.BackColor = System.Drawing.SystemColors.Control
        Me.btnWatermarkFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnWatermarkFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWatermarkFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnWatermarkFont.Location = New System.Drawing.Point(312, 224)
        Me.btnWatermarkFont.Name = "btnWatermarkFont"
        Me.btnWatermarkFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnWatermarkFont.Size = New System.Drawing.Size(40, 25)
        Me.btnWatermarkFont.TabIndex = 56
        Me.btnWatermarkFont.Text = "Font..."
        '
        'txtWatermark
        '
        Me.txtWatermark.AcceptsReturn = True
        Me.txtWatermark.AutoSize = False
        Me.txtWatermark.BackColor = System.Drawing.SystemColors.Window
        Me.txtWatermark.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWatermark.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWatermark.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWatermark.Location = New System.Drawing.Point(88, 224)
        Me.txtWatermark.MaxLength = 0
        Me.txtWatermark.Name = "txtWatermark"
        Me.txtWatermark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWatermark.Size = New System.Drawing.Size(208, 25)
        Me.txtWatermark.TabIndex = 53
        Me.txtWatermark.Text = ""
        '
        'chkConvertsRGB
        '
        Me.chkConvertsRGB.BackColor = System.Drawing.SystemColors.Control
        Me.chkConvertsRGB.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvertsRGB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvertsRGB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConvertsRGB.Location = New System.Drawing.Point(368, 168)
        Me.chkConvertsRGB.Name = "chkConvertsRGB"
        Me.chkConvertsRGB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConvertsRGB.Size = New System.Drawing.Size(189, 16)
        Me.chkConvertsRGB.TabIndex = 51
        Me.chkConvertsRGB.Text = "Convert to sRGB / Web"
        '
        'txtSharpenThreshhold
        '
        Me.txtSharpenThreshhold.AcceptsReturn = True
        Me.txtSharpenThreshhold.AutoSize = False
        Me.txtSharpenThreshhold.BackColor = System.Drawing.SystemColors.Window
        Me.txtSharpenThreshhold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSharpenThreshhold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharpenThreshhold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSharpenThreshhold.Location = New System.Drawing.Point(240, 112)
        Me.txtSharpenThreshhold.MaxLength = 0
        Me.txtSharpenThreshhold.Name = "txtSharpenThreshhold"
        Me.txtSharpenThreshhold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSharpenThreshhold.Size = New System.Drawing.Size(32, 25)
        Me.txtSharpenThreshhold.TabIndex = 14
        Me.txtSharpenThreshhold.Text = "0"
        Me.txtSharpenThreshhold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSharpenRadius
        '
        Me.txtSharpenRadius.AcceptsReturn = True
        Me.txtSharpenRadius.AutoSize = False
        Me.txtSharpenRadius.BackColor = System.Drawing.SystemColors.Window
        Me.txtSharpenRadius.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSharpenRadius.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharpenRadius.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSharpenRadius.Location = New System.Drawing.Point(152, 112)
        Me.txtSharpenRadius.MaxLength = 0
        Me.txtSharpenRadius.Name = "txtSharpenRadius"
        Me.txtSharpenRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSharpenRadius.Size = New System.Drawing.Size(32, 25)
        Me.txtSharpenRadius.TabIndex = 13
        Me.txtSharpenRadius.Text = "0"
        Me.txtSharpenRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkConvertFormat
        '
        Me.chkConvertFormat.BackColor = System.Drawing.SystemColors.Control
        Me.chkConvertFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvertFormat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvertFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConvertFormat.Location = New System.Drawing.Point(360, 24)
        Me.chkConvertFormat.Name = "chkConvertFormat"
        Me.chkConvertFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConvertFormat.Size = New System.Drawing.Size(200, 16)
        Me.chkConvertFormat.TabIndex = 15
        Me.chkConvertFormat.Text = "Convert to Format:"
        '
        'chkDPI
        '
        Me.chkDPI.BackColor = System.Drawing.SystemColors.Control
        Me.chkDPI.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDPI.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDPI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDPI.Location = New System.Drawing.Point(26, 73)
        Me.chkDPI.Name = "chkDPI"
        Me.chkDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDPI.Size = New System.Drawing.Size(110, 16)
        Me.chkDPI.TabIndex = 10
        Me.chkDPI.Text = "EXIF DPI:"
        '
        'txtMaxSize
        '
        Me.txtMaxSize.AcceptsReturn = True
        Me.txtMaxSize.AutoSize = False
        Me.txtMaxSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxSize.Location = New System.Drawing.Point(168, 32)
        Me.txtMaxSize.MaxLength = 0
        Me.txtMaxSize.Name = "txtMaxSize"
        Me.txtMaxSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxSize.Size = New System.Drawing.Size(56, 25)
        Me.txtMaxSize.TabIndex = 9
        Me.txtMaxSize.Text = ""
        Me.txtMaxSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkResize
        '
        Me.chkResize.BackColor = System.Drawing.SystemColors.Control
        Me.chkResize.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkResize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResize.Location = New System.Drawing.Point(26, 32)
        Me.chkResize.Name = "chkResize"
        Me.chkResize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkResize.Size = New System.Drawing.Size(129, 21)
        Me.chkResize.TabIndex = 8
        Me.chkResize.Text = "Resize to:"
        '
        'lstFileFormats
        '
        Me.lstFileFormats.BackColor = System.Drawing.SystemColors.Window
        Me.lstFileFormats.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstFileFormats.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFileFormats.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFileFormats.ItemHeight = 16
        Me.lstFileFormats.Location = New System.Drawing.Point(360, 48)
        Me.lstFileFormats.Name = "lstFileFormats"
        Me.lstFileFormats.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstFileFormats.Size = New System.Drawing.Size(208, 84)
        Me.lstFileFormats.TabIndex = 16
        '
        'txtDPI
        '
        Me.txtDPI.AcceptsReturn = True
        Me.txtDPI.AutoSize = False
        Me.txtDPI.BackColor = System.Drawing.SystemColors.Window
        Me.txtDPI.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDPI.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDPI.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDPI.Location = New System.Drawing.Point(168, 73)
        Me.txtDPI.MaxLength = 0
        Me.txtDPI.Name = "txtDPI"
        Me.txtDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDPI.Size = New System.Drawing.Size(56, 23)
        Me.txtDPI.TabIndex = 11
        Me.txtDPI.Text = "300"
        Me.txtDPI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkConvert
        '
        Me.chkConvert.BackColor = System.Drawing.SystemColors.Control
        Me.chkConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConvert.Location = New System.Drawing.Point(8, 0)
        Me.chkConvert.Name = "chkConvert"
        Me.chkConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConvert.Size = New System.Drawing.Size(258, 25)
        Me.chkConvert.TabIndex = 7
        Me.chkConvert.Text = "Batch process images while copying"
        '
        'txtSharpenAmount
        '
        Me.txtSharpenAmount.AcceptsReturn = True
        Me.txtSharpenAmount.AutoSize = False
        Me.txtSharpenAmount.BackColor = System.Drawing.SystemColors.Window
        Me.txtSharpenAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSharpenAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharpenAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSharpenAmount.Location = New System.Drawing.Point(80, 112)
        Me.txtSharpenAmount.MaxLength = 0
        Me.txtSharpenAmount.Name = "txtSharpenAmount"
        Me.txtSharpenAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSharpenAmount.Size = New System.Drawing.Size(40, 25)
        Me.txtSharpenAmount.TabIndex = 12
        Me.txtSharpenAmount.Text = "0"
        Me.txtSharpenAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkPhotoInfo
        '
        Me.chkPhotoInfo.BackColor = System.Drawing.SystemColors.Control
        Me.chkPhotoInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPhotoInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPhotoInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPhotoInfo.Location = New System.Drawing.Point(368, 144)
        Me.chkPhotoInfo.Name = "chkPhotoInfo"
        Me.chkPhotoInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPhotoInfo.Size = New System.Drawing.Size(197, 16)
        Me.chkPhotoInfo.TabIndex = 17
        Me.chkPhotoInfo.Text = "Add EXIF info as IPTC"
        '
        'lblWatermark
        '
        Me.lblWatermark.BackColor = System.Drawing.SystemColors.Control
        Me.lblWatermark.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWatermark.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWatermark.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWatermark.Location = New System.Drawing.Point(16, 224)
        Me.lblWatermark.Name = "lblWatermark"
        Me.lblWatermark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWatermark.Size = New System.Drawing.Size(72, 16)
        Me.lblWatermark.TabIndex = 52
        Me.lblWatermark.Text = "Watermark:"
        '
        'lblSharpening
        '
        Me.lblSharpening.BackColor = System.Drawing.SystemColors.Control
        Me.lblSharpening.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSharpening.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSharpening.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSharpening.Location = New System.Drawing.Point(16, 112)
        Me.lblSharpening.Name = "lblSharpening"
        Me.lblSharpening.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSharpening.Size = New System.Drawing.Size(64, 16)
        Me.lblSharpening.TabIndex = 49
        Me.lblSharpening.Text = "Sharpen:"
        Me.lblSharpening.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThreshhold
        '
        Me.lblThreshhold.BackColor = System.Drawing.SystemColors.Control
        Me.lblThreshhold.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblThreshhold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThreshhold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThreshhold.Location = New System.Drawing.Point(280, 112)
        Me.lblThreshhold.Name = "lblThreshhold"
        Me.lblThreshhold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThreshhold.Size = New System.Drawing.Size(80, 25)
        Me.lblThreshhold.TabIndex = 47
        Me.lblThreshhold.Text = "Threshhold"
        '
        'lblRadius
        '
        Me.lblRadius.BackColor = System.Drawing.SystemColors.Control
        Me.lblRadius.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRadius.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRadius.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRadius.Location = New System.Drawing.Point(192, 120)
        Me.lblRadius.Name = "lblRadius"
        Me.lblRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRadius.Size = New System.Drawing.Size(48, 16)
        Me.lblRadius.TabIndex = 46
        Me.lblRadius.Text = "Radius"
        '
        'lblAmount
        '
        Me.lblAmount.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmount.Location = New System.Drawing.Point(128, 120)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmount.Size = New System.Drawing.Size(16, 24)
        Me.lblAmount.TabIndex = 45
        Me.lblAmount.Text = "%"
        '
        'lblPixels
        '
        Me.lblPixels.BackColor = System.Drawing.SystemColors.Control
        Me.lblPixels.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPixels.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPixels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPixels.Location = New System.Drawing.Point(238, 32)
        Me.lblPixels.Name = "lblPixels"
        Me.lblPixels.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPixels.Size = New System.Drawing.Size(56, 25)
        Me.lblPixels.TabIndex = 33
        Me.lblPixels.Text = "pixels."
        '
        'ctlFolderBrowse
        '
        Me.ctlFolderBrowse.ContainingControl = Me
        Me.ctlFolderBrowse.Enabled = True
        Me.ctlFolderBrowse.Location = New System.Drawing.Point(288, 64)
        Me.ctlFolderBrowse.Name = "ctlFolderBrowse"
        Me.ctlFolderBrowse.OcxState = CType(resources.GetObject("ctlFolderBrowse.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlFolderBrowse.Size = New System.Drawing.Size(32, 32)
        Me.ctlFolderBrowse.TabIndex = 55
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.lstImages)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 10)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(238, 694)
        Me.Frame1.TabIndex = 26
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Images to be submitted:"
        '
        'lstImages
        '
        Me.lstImages.BackColor = System.Drawing.SystemColors.Window
        Me.lstImages.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstImages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstImages.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstImages.ItemHeight = 16
        Me.lstImages.Location = New System.Drawing.Point(14, 43)
        Me.lstImages.Name = "lstImages"
        Me.lstImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstImages.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstImages.Size = New System.Drawing.Size(210, 612)
        Me.lstImages.TabIndex = 35
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(848, 73)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(112, 32)
        Me.CancelButton_Renamed.TabIndex = 27
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(848, 25)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(112, 32)
        Me.OKButton.TabIndex = 25
        Me.OKButton.Text = "OK"
        '
        'ctlWeb
        '
        Me.ctlWeb.ContainingControl = Me
        Me.ctlWeb.Enabled = True
        Me.ctlWeb.Location = New System.Drawing.Point(0, 0)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.OcxState = CType(resources.GetObject("ctlWeb.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlWeb.Size = New System.Drawing.Size(40, 31)
        Me.ctlWeb.TabIndex = 52
        '
        'ctlImagePreview
        '
        Me.ctlImagePreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.ctlImagePreview.Controls.Add(Me.ctlWeb)
        Me.ctlImagePreview.DisplayProfile = Nothing
        Me.ctlImagePreview.Location = New System.Drawing.Point(864, 272)
        Me.ctlImagePreview.Magnifier.BackColor = System.Drawing.Color.White
        Me.ctlImagePreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.ctlImagePreview.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.ctlImagePreview.Name = "ctlImagePreview"
        Me.ctlImagePreview.OutputProfile = Nothing
        Me.ctlImagePreview.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.ctlImagePreview.ScrollSize = New System.Drawing.Size(0, 0)
        Me.ctlImagePreview.Selection = Nothing
        Me.ctlImagePreview.Size = New System.Drawing.Size(96, 137)
        Me.ctlImagePreview.TabIndex = 54
        Me.ctlImagePreview.Text = "Preview"
        Me.ctlImagePreview.ZoomRectangle = Nothing
        '
        'frmSubmission
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(994, 717)
        Me.Controls.Add(Me.ctlImagePreview)
        Me.Controls.Add(Me.btnImageList)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(184, 251)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSubmission"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "RalroMex: Create an Image Submission"
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.chkInterpolateLanczos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSharpenAdaptive.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlFolderBrowse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.ctlWeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFolderLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optDest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDestFolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctlImagePreview.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
