Partial Friend Class frmImageProperties
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmImageProperties))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.btnPrevious = New System.Windows.Forms.Button
		Me.btnNext = New System.Windows.Forms.Button
		Me.btnApply = New System.Windows.Forms.Button
		Me.btnHelp = New System.Windows.Forms.Button
		Me.tabProps = New System.Windows.Forms.TabControl
		Me._tabProps_TabPage0 = New System.Windows.Forms.TabPage
		Me.lblShutterSpeed = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.lblNR = New System.Windows.Forms.Label
		Me.lblDistance = New System.Windows.Forms.Label
		Me.lblLensInfo = New System.Windows.Forms.Label
		Me._lblComments_20 = New System.Windows.Forms.Label
		Me.lblTone = New System.Windows.Forms.Label
		Me._lblComments_19 = New System.Windows.Forms.Label
		Me.lblDPI = New System.Windows.Forms.Label
		Me.lblAFSensor = New System.Windows.Forms.Label
		Me.lblFocusMode = New System.Windows.Forms.Label
		Me.lblSharpening = New System.Windows.Forms.Label
		Me.lblColor = New System.Windows.Forms.Label
		Me.lblQuality = New System.Windows.Forms.Label
		Me.lblWB = New System.Windows.Forms.Label
		Me._lblComments_18 = New System.Windows.Forms.Label
		Me._lblComments_17 = New System.Windows.Forms.Label
		Me._lblComments_16 = New System.Windows.Forms.Label
		Me._lblComments_15 = New System.Windows.Forms.Label
		Me._lblComments_14 = New System.Windows.Forms.Label
		Me._lblComments_12 = New System.Windows.Forms.Label
		Me._lblComments_11 = New System.Windows.Forms.Label
		Me.lblWidth = New System.Windows.Forms.Label
		Me.lblISO = New System.Windows.Forms.Label
		Me._lblComments_2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblAperture = New System.Windows.Forms.Label
		Me.lblFocalLength = New System.Windows.Forms.Label
		Me.lblFlash = New System.Windows.Forms.Label
		Me.lblExposureComp = New System.Windows.Forms.Label
		Me.lblMeteringMode = New System.Windows.Forms.Label
		Me.lblOrigDate = New System.Windows.Forms.Label
		Me.lblCamera = New System.Windows.Forms.Label
		Me._lblComments_4 = New System.Windows.Forms.Label
		Me._lblComments_13 = New System.Windows.Forms.Label
		Me._lblComments_10 = New System.Windows.Forms.Label
		Me._lblComments_9 = New System.Windows.Forms.Label
		Me._lblComments_8 = New System.Windows.Forms.Label
		Me._lblComments_7 = New System.Windows.Forms.Label
		Me._lblComments_5 = New System.Windows.Forms.Label
		Me._lblComments_3 = New System.Windows.Forms.Label
		Me._lblComments_0 = New System.Windows.Forms.Label
		Me._lblComments_6 = New System.Windows.Forms.Label
		Me.lblEXIFArtist = New System.Windows.Forms.Label
		Me.lblEXIFCopyright = New System.Windows.Forms.Label
		Me.lblEXIFDescription = New System.Windows.Forms.Label
		Me._lblComments_25 = New System.Windows.Forms.Label
		Me._lblComments_26 = New System.Windows.Forms.Label
		Me.lblSerialNumber = New System.Windows.Forms.Label
		Me.lblOwner = New System.Windows.Forms.Label
		Me._lblComments_27 = New System.Windows.Forms.Label
		Me.lblHue = New System.Windows.Forms.Label
		Me._lblComments_28 = New System.Windows.Forms.Label
		Me.lblEDiff = New System.Windows.Forms.Label
		Me.btnCF = New System.Windows.Forms.Button
		Me._tabProps_TabPage1 = New System.Windows.Forms.TabPage
		Me.btnLiberty = New System.Windows.Forms.Button
		Me.lblIPTCTemplates = New System.Windows.Forms.Label
		Me.btnLoadIPTC = New System.Windows.Forms.Button
		Me.btnSaveIPTC = New System.Windows.Forms.Button
		Me.txtIPTCCategory = New System.Windows.Forms.TextBox
		Me.btnIPTCCopy = New System.Windows.Forms.Button
		Me.lblIPTC = New System.Windows.Forms.Label
		Me._tabProps_TabPage2 = New System.Windows.Forms.TabPage
		Me.lblDatum = New System.Windows.Forms.Label
		Me.lblSatelites = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.lblLatitude = New System.Windows.Forms.Label
		Me._lblComments_21 = New System.Windows.Forms.Label
		Me.lblLongitude = New System.Windows.Forms.Label
		Me._lblComments_22 = New System.Windows.Forms.Label
		Me.lblAltitude = New System.Windows.Forms.Label
		Me._lblComments_23 = New System.Windows.Forms.Label
		Me._lblComments_24 = New System.Windows.Forms.Label
		Me.btnGPSMapIt = New System.Windows.Forms.Button
		Me._tabProps_TabPage3 = New System.Windows.Forms.TabPage
		Me.txtMisc = New System.Windows.Forms.TextBox
		Me.txtEXIF = New System.Windows.Forms.TextBox
		Me.tabHistory = New System.Windows.Forms.TabPage
		Me.lblFullPath = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.gridHistoryControl = New DevExpress.XtraGrid.GridControl
		Me.gridHistory = New DevExpress.XtraGrid.Views.Grid.GridView
		Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
		Me.CancelButton_Renamed = New System.Windows.Forms.Button
		Me.OKButton = New System.Windows.Forms.Button
		Me.ctlImageTimer = New System.Windows.Forms.Timer(Me.components)
		Me.lblImageNumber = New System.Windows.Forms.Label
		Me.lblImageName = New System.Windows.Forms.Label
		Me.lblComments = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.ctlImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
		Me.tabProps.SuspendLayout()
		Me._tabProps_TabPage0.SuspendLayout()
		Me._tabProps_TabPage1.SuspendLayout()
		Me._tabProps_TabPage2.SuspendLayout()
		Me._tabProps_TabPage3.SuspendLayout()
		Me.tabHistory.SuspendLayout()
		CType(Me.gridHistoryControl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridHistory, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblComments, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'btnPrevious
		'
		Me.btnPrevious.BackColor = System.Drawing.SystemColors.Control
		Me.btnPrevious.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnPrevious.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnPrevious.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnPrevious.Image = CType(resources.GetObject("btnPrevious.Image"), System.Drawing.Image)
		Me.btnPrevious.Location = New System.Drawing.Point(760, 16)
		Me.btnPrevious.Name = "btnPrevious"
		Me.btnPrevious.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnPrevious.Size = New System.Drawing.Size(46, 43)
		Me.btnPrevious.TabIndex = 62
		Me.btnPrevious.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.btnPrevious, "Show previous image")
		'
		'btnNext
		'
		Me.btnNext.BackColor = System.Drawing.SystemColors.Control
		Me.btnNext.CausesValidation = False
		Me.btnNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnNext.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnNext.Image = CType(resources.GetObject("btnNext.Image"), System.Drawing.Image)
		Me.btnNext.Location = New System.Drawing.Point(816, 16)
		Me.btnNext.Name = "btnNext"
		Me.btnNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnNext.Size = New System.Drawing.Size(43, 43)
		Me.btnNext.TabIndex = 61
		Me.btnNext.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.btnNext, "Show next image")
		'
		'btnApply
		'
		Me.btnApply.BackColor = System.Drawing.SystemColors.Control
		Me.btnApply.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnApply.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnApply.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnApply.Location = New System.Drawing.Point(768, 384)
		Me.btnApply.Name = "btnApply"
		Me.btnApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnApply.Size = New System.Drawing.Size(112, 41)
		Me.btnApply.TabIndex = 69
		Me.btnApply.Text = "Apply"
		'
		'btnHelp
		'
		Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
		Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnHelp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnHelp.Location = New System.Drawing.Point(768, 505)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnHelp.Size = New System.Drawing.Size(112, 38)
		Me.btnHelp.TabIndex = 68
		Me.btnHelp.Text = "Help"
		'
		'tabProps
		'
		Me.tabProps.Controls.Add(Me._tabProps_TabPage0)
		Me.tabProps.Controls.Add(Me._tabProps_TabPage1)
		Me.tabProps.Controls.Add(Me._tabProps_TabPage2)
		Me.tabProps.Controls.Add(Me._tabProps_TabPage3)
		Me.tabProps.Controls.Add(Me.tabHistory)
		Me.tabProps.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tabProps.ItemSize = New System.Drawing.Size(42, 18)
		Me.tabProps.Location = New System.Drawing.Point(8, 16)
		Me.tabProps.Name = "tabProps"
		Me.tabProps.SelectedIndex = 0
		Me.tabProps.Size = New System.Drawing.Size(712, 544)
		Me.tabProps.TabIndex = 5
		'
		'_tabProps_TabPage0
		'
		Me._tabProps_TabPage0.Controls.Add(Me.lblShutterSpeed)
		Me._tabProps_TabPage0.Controls.Add(Me.Label3)
		Me._tabProps_TabPage0.Controls.Add(Me.lblNR)
		Me._tabProps_TabPage0.Controls.Add(Me.lblDistance)
		Me._tabProps_TabPage0.Controls.Add(Me.lblLensInfo)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_20)
		Me._tabProps_TabPage0.Controls.Add(Me.lblTone)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_19)
		Me._tabProps_TabPage0.Controls.Add(Me.lblDPI)
		Me._tabProps_TabPage0.Controls.Add(Me.lblAFSensor)
		Me._tabProps_TabPage0.Controls.Add(Me.lblFocusMode)
		Me._tabProps_TabPage0.Controls.Add(Me.lblSharpening)
		Me._tabProps_TabPage0.Controls.Add(Me.lblColor)
		Me._tabProps_TabPage0.Controls.Add(Me.lblQuality)
		Me._tabProps_TabPage0.Controls.Add(Me.lblWB)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_18)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_17)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_16)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_15)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_14)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_12)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_11)
		Me._tabProps_TabPage0.Controls.Add(Me.lblWidth)
		Me._tabProps_TabPage0.Controls.Add(Me.lblISO)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_2)
		Me._tabProps_TabPage0.Controls.Add(Me.Label1)
		Me._tabProps_TabPage0.Controls.Add(Me.lblAperture)
		Me._tabProps_TabPage0.Controls.Add(Me.lblFocalLength)
		Me._tabProps_TabPage0.Controls.Add(Me.lblFlash)
		Me._tabProps_TabPage0.Controls.Add(Me.lblExposureComp)
		Me._tabProps_TabPage0.Controls.Add(Me.lblMeteringMode)
		Me._tabProps_TabPage0.Controls.Add(Me.lblOrigDate)
		Me._tabProps_TabPage0.Controls.Add(Me.lblCamera)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_4)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_13)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_10)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_9)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_8)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_7)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_5)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_3)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_0)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_6)
		Me._tabProps_TabPage0.Controls.Add(Me.lblEXIFArtist)
		Me._tabProps_TabPage0.Controls.Add(Me.lblEXIFCopyright)
		Me._tabProps_TabPage0.Controls.Add(Me.lblEXIFDescription)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_25)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_26)
		Me._tabProps_TabPage0.Controls.Add(Me.lblSerialNumber)
		Me._tabProps_TabPage0.Controls.Add(Me.lblOwner)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_27)
		Me._tabProps_TabPage0.Controls.Add(Me.lblHue)
		Me._tabProps_TabPage0.Controls.Add(Me._lblComments_28)
		Me._tabProps_TabPage0.Controls.Add(Me.lblEDiff)
		Me._tabProps_TabPage0.Controls.Add(Me.btnCF)
		Me._tabProps_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._tabProps_TabPage0.Name = "_tabProps_TabPage0"
		Me._tabProps_TabPage0.Size = New System.Drawing.Size(704, 518)
		Me._tabProps_TabPage0.TabIndex = 0
		Me._tabProps_TabPage0.Text = "EXIF (Shooting Data)"
		'
		'lblShutterSpeed
		'
		Me.lblShutterSpeed.BackColor = System.Drawing.SystemColors.Control
		Me.lblShutterSpeed.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblShutterSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblShutterSpeed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblShutterSpeed.Location = New System.Drawing.Point(168, 121)
		Me.lblShutterSpeed.Name = "lblShutterSpeed"
		Me.lblShutterSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblShutterSpeed.Size = New System.Drawing.Size(143, 18)
		Me.lblShutterSpeed.TabIndex = 84
		Me.lblShutterSpeed.Text = "Shutter Speed"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(624, 304)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(58, 16)
		Me.Label3.TabIndex = 82
		Me.Label3.Text = "NR:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblNR
		'
		Me.lblNR.BackColor = System.Drawing.SystemColors.Control
		Me.lblNR.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNR.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNR.Location = New System.Drawing.Point(624, 329)
		Me.lblNR.Name = "lblNR"
		Me.lblNR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNR.Size = New System.Drawing.Size(56, 24)
		Me.lblNR.TabIndex = 83
		Me.lblNR.Text = "NR"
		'
		'lblDistance
		'
		Me.lblDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDistance.Location = New System.Drawing.Point(24, 464)
		Me.lblDistance.Name = "lblDistance"
		Me.lblDistance.Size = New System.Drawing.Size(656, 32)
		Me.lblDistance.TabIndex = 81
		'
		'lblLensInfo
		'
		Me.lblLensInfo.BackColor = System.Drawing.SystemColors.Control
		Me.lblLensInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLensInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLensInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLensInfo.Location = New System.Drawing.Point(168, 400)
		Me.lblLensInfo.Name = "lblLensInfo"
		Me.lblLensInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLensInfo.Size = New System.Drawing.Size(450, 21)
		Me.lblLensInfo.TabIndex = 6
		Me.lblLensInfo.Text = "Lens Information"
		'
		'_lblComments_20
		'
		Me._lblComments_20.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_20.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_20.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_20, CType(20, Short))
		Me._lblComments_20.Location = New System.Drawing.Point(96, 400)
		Me._lblComments_20.Name = "_lblComments_20"
		Me._lblComments_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_20.Size = New System.Drawing.Size(64, 16)
		Me._lblComments_20.TabIndex = 7
		Me._lblComments_20.Text = "Lens:"
		Me._lblComments_20.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTone
		'
		Me.lblTone.BackColor = System.Drawing.SystemColors.Control
		Me.lblTone.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTone.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTone.Location = New System.Drawing.Point(520, 217)
		Me.lblTone.Name = "lblTone"
		Me.lblTone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTone.Size = New System.Drawing.Size(111, 18)
		Me.lblTone.TabIndex = 8
		Me.lblTone.Text = "Tone"
		'
		'_lblComments_19
		'
		Me._lblComments_19.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_19.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_19.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_19, CType(19, Short))
		Me._lblComments_19.Location = New System.Drawing.Point(448, 217)
		Me._lblComments_19.Name = "_lblComments_19"
		Me._lblComments_19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_19.Size = New System.Drawing.Size(57, 16)
		Me._lblComments_19.TabIndex = 9
		Me._lblComments_19.Text = "Tone:"
		Me._lblComments_19.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblDPI
		'
		Me.lblDPI.BackColor = System.Drawing.SystemColors.Control
		Me.lblDPI.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDPI.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDPI.Location = New System.Drawing.Point(376, 304)
		Me.lblDPI.Name = "lblDPI"
		Me.lblDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDPI.Size = New System.Drawing.Size(64, 21)
		Me.lblDPI.TabIndex = 10
		Me.lblDPI.Text = "DPI"
		'
		'lblAFSensor
		'
		Me.lblAFSensor.BackColor = System.Drawing.SystemColors.Control
		Me.lblAFSensor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAFSensor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAFSensor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAFSensor.Location = New System.Drawing.Point(168, 304)
		Me.lblAFSensor.Name = "lblAFSensor"
		Me.lblAFSensor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAFSensor.Size = New System.Drawing.Size(116, 25)
		Me.lblAFSensor.TabIndex = 11
		Me.lblAFSensor.Text = "AF Sensor"
		'
		'lblFocusMode
		'
		Me.lblFocusMode.BackColor = System.Drawing.SystemColors.Control
		Me.lblFocusMode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFocusMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFocusMode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFocusMode.Location = New System.Drawing.Point(520, 240)
		Me.lblFocusMode.Name = "lblFocusMode"
		Me.lblFocusMode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFocusMode.Size = New System.Drawing.Size(128, 18)
		Me.lblFocusMode.TabIndex = 12
		Me.lblFocusMode.Text = "Focus Mode"
		'
		'lblSharpening
		'
		Me.lblSharpening.BackColor = System.Drawing.SystemColors.Control
		Me.lblSharpening.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSharpening.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSharpening.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSharpening.Location = New System.Drawing.Point(520, 272)
		Me.lblSharpening.Name = "lblSharpening"
		Me.lblSharpening.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSharpening.Size = New System.Drawing.Size(120, 18)
		Me.lblSharpening.TabIndex = 13
		Me.lblSharpening.Text = "Sharpening"
		'
		'lblColor
		'
		Me.lblColor.BackColor = System.Drawing.SystemColors.Control
		Me.lblColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblColor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblColor.Location = New System.Drawing.Point(168, 336)
		Me.lblColor.Name = "lblColor"
		Me.lblColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblColor.Size = New System.Drawing.Size(192, 25)
		Me.lblColor.TabIndex = 14
		Me.lblColor.Text = "Color"
		'
		'lblQuality
		'
		Me.lblQuality.BackColor = System.Drawing.SystemColors.Control
		Me.lblQuality.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblQuality.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQuality.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQuality.Location = New System.Drawing.Point(168, 265)
		Me.lblQuality.Name = "lblQuality"
		Me.lblQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblQuality.Size = New System.Drawing.Size(116, 22)
		Me.lblQuality.TabIndex = 15
		Me.lblQuality.Text = "Quality"
		'
		'lblWB
		'
		Me.lblWB.BackColor = System.Drawing.SystemColors.Control
		Me.lblWB.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWB.Location = New System.Drawing.Point(168, 233)
		Me.lblWB.Name = "lblWB"
		Me.lblWB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWB.Size = New System.Drawing.Size(242, 22)
		Me.lblWB.TabIndex = 16
		Me.lblWB.Text = "Wh. Balance"
		'
		'_lblComments_18
		'
		Me._lblComments_18.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_18.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_18.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_18, CType(18, Short))
		Me._lblComments_18.Location = New System.Drawing.Point(80, 304)
		Me._lblComments_18.Name = "_lblComments_18"
		Me._lblComments_18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_18.Size = New System.Drawing.Size(80, 16)
		Me._lblComments_18.TabIndex = 17
		Me._lblComments_18.Text = "AF Sensor:"
		Me._lblComments_18.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_17
		'
		Me._lblComments_17.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_17.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_17.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_17, CType(17, Short))
		Me._lblComments_17.Location = New System.Drawing.Point(408, 240)
		Me._lblComments_17.Name = "_lblComments_17"
		Me._lblComments_17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_17.Size = New System.Drawing.Size(96, 27)
		Me._lblComments_17.TabIndex = 18
		Me._lblComments_17.Text = "Focus Mode:"
		Me._lblComments_17.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_16
		'
		Me._lblComments_16.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_16.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_16.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_16, CType(16, Short))
		Me._lblComments_16.Location = New System.Drawing.Point(392, 272)
		Me._lblComments_16.Name = "_lblComments_16"
		Me._lblComments_16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_16.Size = New System.Drawing.Size(114, 16)
		Me._lblComments_16.TabIndex = 19
		Me._lblComments_16.Text = "Sharpening:"
		Me._lblComments_16.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_15
		'
		Me._lblComments_15.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_15.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_15, CType(15, Short))
		Me._lblComments_15.Location = New System.Drawing.Point(24, 336)
		Me._lblComments_15.Name = "_lblComments_15"
		Me._lblComments_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_15.Size = New System.Drawing.Size(136, 16)
		Me._lblComments_15.TabIndex = 20
		Me._lblComments_15.Text = "Color Mode && Space:"
		Me._lblComments_15.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_14
		'
		Me._lblComments_14.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_14.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_14, CType(14, Short))
		Me._lblComments_14.Location = New System.Drawing.Point(48, 265)
		Me._lblComments_14.Name = "_lblComments_14"
		Me._lblComments_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_14.Size = New System.Drawing.Size(112, 16)
		Me._lblComments_14.TabIndex = 21
		Me._lblComments_14.Text = "Quality Setting:"
		Me._lblComments_14.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_12
		'
		Me._lblComments_12.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_12.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_12, CType(12, Short))
		Me._lblComments_12.Location = New System.Drawing.Point(40, 233)
		Me._lblComments_12.Name = "_lblComments_12"
		Me._lblComments_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_12.Size = New System.Drawing.Size(120, 22)
		Me._lblComments_12.TabIndex = 22
		Me._lblComments_12.Text = "White Balance:"
		Me._lblComments_12.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_11
		'
		Me._lblComments_11.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_11.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_11, CType(11, Short))
		Me._lblComments_11.Location = New System.Drawing.Point(72, 96)
		Me._lblComments_11.Name = "_lblComments_11"
		Me._lblComments_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_11.Size = New System.Drawing.Size(88, 16)
		Me._lblComments_11.TabIndex = 23
		Me._lblComments_11.Text = "Image Size:"
		Me._lblComments_11.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblWidth
		'
		Me.lblWidth.BackColor = System.Drawing.SystemColors.Control
		Me.lblWidth.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWidth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWidth.Location = New System.Drawing.Point(168, 96)
		Me.lblWidth.Name = "lblWidth"
		Me.lblWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWidth.Size = New System.Drawing.Size(520, 25)
		Me.lblWidth.TabIndex = 24
		Me.lblWidth.Text = "Width"
		'
		'lblISO
		'
		Me.lblISO.BackColor = System.Drawing.SystemColors.Control
		Me.lblISO.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblISO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblISO.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblISO.Location = New System.Drawing.Point(520, 304)
		Me.lblISO.Name = "lblISO"
		Me.lblISO.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblISO.Size = New System.Drawing.Size(88, 18)
		Me.lblISO.TabIndex = 25
		Me.lblISO.Text = "ISO"
		'
		'_lblComments_2
		'
		Me._lblComments_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_2.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_2, CType(2, Short))
		Me._lblComments_2.Location = New System.Drawing.Point(464, 304)
		Me._lblComments_2.Name = "_lblComments_2"
		Me._lblComments_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_2.Size = New System.Drawing.Size(42, 16)
		Me._lblComments_2.TabIndex = 26
		Me._lblComments_2.Text = "ISO:"
		Me._lblComments_2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(336, 128)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(173, 16)
		Me.Label1.TabIndex = 27
		Me.Label1.Text = "Aperture && Mode:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblAperture
		'
		Me.lblAperture.BackColor = System.Drawing.SystemColors.Control
		Me.lblAperture.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAperture.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAperture.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAperture.Location = New System.Drawing.Point(520, 128)
		Me.lblAperture.Name = "lblAperture"
		Me.lblAperture.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAperture.Size = New System.Drawing.Size(168, 18)
		Me.lblAperture.TabIndex = 28
		Me.lblAperture.Text = "Aperture"
		'
		'lblFocalLength
		'
		Me.lblFocalLength.BackColor = System.Drawing.SystemColors.Control
		Me.lblFocalLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFocalLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFocalLength.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFocalLength.Location = New System.Drawing.Point(168, 144)
		Me.lblFocalLength.Name = "lblFocalLength"
		Me.lblFocalLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFocalLength.Size = New System.Drawing.Size(143, 18)
		Me.lblFocalLength.TabIndex = 29
		Me.lblFocalLength.Text = "Focal"
		'
		'lblFlash
		'
		Me.lblFlash.BackColor = System.Drawing.SystemColors.Control
		Me.lblFlash.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFlash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFlash.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFlash.Location = New System.Drawing.Point(168, 208)
		Me.lblFlash.Name = "lblFlash"
		Me.lblFlash.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFlash.Size = New System.Drawing.Size(192, 18)
		Me.lblFlash.TabIndex = 30
		Me.lblFlash.Text = "Flash"
		'
		'lblExposureComp
		'
		Me.lblExposureComp.BackColor = System.Drawing.SystemColors.Control
		Me.lblExposureComp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExposureComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExposureComp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExposureComp.Location = New System.Drawing.Point(520, 153)
		Me.lblExposureComp.Name = "lblExposureComp"
		Me.lblExposureComp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExposureComp.Size = New System.Drawing.Size(130, 22)
		Me.lblExposureComp.TabIndex = 31
		Me.lblExposureComp.Text = "EComp"
		'
		'lblMeteringMode
		'
		Me.lblMeteringMode.BackColor = System.Drawing.SystemColors.Control
		Me.lblMeteringMode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMeteringMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMeteringMode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMeteringMode.Location = New System.Drawing.Point(168, 176)
		Me.lblMeteringMode.Name = "lblMeteringMode"
		Me.lblMeteringMode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMeteringMode.Size = New System.Drawing.Size(192, 18)
		Me.lblMeteringMode.TabIndex = 32
		Me.lblMeteringMode.Text = "Metering Mode"
		'
		'lblOrigDate
		'
		Me.lblOrigDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblOrigDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOrigDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOrigDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOrigDate.Location = New System.Drawing.Point(168, 41)
		Me.lblOrigDate.Name = "lblOrigDate"
		Me.lblOrigDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOrigDate.Size = New System.Drawing.Size(288, 18)
		Me.lblOrigDate.TabIndex = 34
		Me.lblOrigDate.Text = "Original Date and Time"
		'
		'lblCamera
		'
		Me.lblCamera.BackColor = System.Drawing.SystemColors.Control
		Me.lblCamera.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCamera.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCamera.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCamera.Location = New System.Drawing.Point(168, 368)
		Me.lblCamera.Name = "lblCamera"
		Me.lblCamera.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCamera.Size = New System.Drawing.Size(520, 25)
		Me.lblCamera.TabIndex = 35
		Me.lblCamera.Text = "Taken with a ... made by ..."
		'
		'_lblComments_4
		'
		Me._lblComments_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_4.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_4, CType(4, Short))
		Me._lblComments_4.Location = New System.Drawing.Point(352, 153)
		Me._lblComments_4.Name = "_lblComments_4"
		Me._lblComments_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_4.Size = New System.Drawing.Size(154, 22)
		Me._lblComments_4.TabIndex = 36
		Me._lblComments_4.Text = "Exposure Comp:"
		Me._lblComments_4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_13
		'
		Me._lblComments_13.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_13.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_13, CType(13, Short))
		Me._lblComments_13.Location = New System.Drawing.Point(64, 144)
		Me._lblComments_13.Name = "_lblComments_13"
		Me._lblComments_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_13.Size = New System.Drawing.Size(96, 15)
		Me._lblComments_13.TabIndex = 37
		Me._lblComments_13.Text = "Focal Length:"
		Me._lblComments_13.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_10
		'
		Me._lblComments_10.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_10.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_10, CType(10, Short))
		Me._lblComments_10.Location = New System.Drawing.Point(56, 176)
		Me._lblComments_10.Name = "_lblComments_10"
		Me._lblComments_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_10.Size = New System.Drawing.Size(104, 23)
		Me._lblComments_10.TabIndex = 38
		Me._lblComments_10.Text = "Metering Mode:"
		Me._lblComments_10.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_9
		'
		Me._lblComments_9.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_9.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_9, CType(9, Short))
		Me._lblComments_9.Location = New System.Drawing.Point(104, 208)
		Me._lblComments_9.Name = "_lblComments_9"
		Me._lblComments_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_9.Size = New System.Drawing.Size(56, 16)
		Me._lblComments_9.TabIndex = 39
		Me._lblComments_9.Text = "Flash:"
		Me._lblComments_9.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_8
		'
		Me._lblComments_8.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_8.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_8, CType(8, Short))
		Me._lblComments_8.Location = New System.Drawing.Point(80, 41)
		Me._lblComments_8.Name = "_lblComments_8"
		Me._lblComments_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_8.Size = New System.Drawing.Size(80, 16)
		Me._lblComments_8.TabIndex = 40
		Me._lblComments_8.Text = "Date/Time:"
		Me._lblComments_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'_lblComments_7
		'
		Me._lblComments_7.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_7.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_7, CType(7, Short))
		Me._lblComments_7.Location = New System.Drawing.Point(32, 64)
		Me._lblComments_7.Name = "_lblComments_7"
		Me._lblComments_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_7.Size = New System.Drawing.Size(128, 25)
		Me._lblComments_7.TabIndex = 41
		Me._lblComments_7.Text = "Description (EXIF):"
		Me._lblComments_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'_lblComments_5
		'
		Me._lblComments_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_5.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_5, CType(5, Short))
		Me._lblComments_5.Location = New System.Drawing.Point(56, 121)
		Me._lblComments_5.Name = "_lblComments_5"
		Me._lblComments_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_5.Size = New System.Drawing.Size(104, 16)
		Me._lblComments_5.TabIndex = 42
		Me._lblComments_5.Text = "Shutter Speed:"
		Me._lblComments_5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_3
		'
		Me._lblComments_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_3.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_3, CType(3, Short))
		Me._lblComments_3.Location = New System.Drawing.Point(296, 304)
		Me._lblComments_3.Name = "_lblComments_3"
		Me._lblComments_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_3.Size = New System.Drawing.Size(74, 21)
		Me._lblComments_3.TabIndex = 43
		Me._lblComments_3.Text = "DPI:"
		Me._lblComments_3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_0
		'
		Me._lblComments_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_0.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_0, CType(0, Short))
		Me._lblComments_0.Location = New System.Drawing.Point(8, 16)
		Me._lblComments_0.Name = "_lblComments_0"
		Me._lblComments_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_0.Size = New System.Drawing.Size(152, 15)
		Me._lblComments_0.TabIndex = 45
		Me._lblComments_0.Text = "EXIF Artist && Copyright:"
		Me._lblComments_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'_lblComments_6
		'
		Me._lblComments_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_6.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_6, CType(6, Short))
		Me._lblComments_6.Location = New System.Drawing.Point(104, 368)
		Me._lblComments_6.Name = "_lblComments_6"
		Me._lblComments_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_6.Size = New System.Drawing.Size(56, 16)
		Me._lblComments_6.TabIndex = 46
		Me._lblComments_6.Text = "Camera:"
		Me._lblComments_6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblEXIFArtist
		'
		Me.lblEXIFArtist.BackColor = System.Drawing.SystemColors.Control
		Me.lblEXIFArtist.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEXIFArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEXIFArtist.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEXIFArtist.Location = New System.Drawing.Point(168, 16)
		Me.lblEXIFArtist.Name = "lblEXIFArtist"
		Me.lblEXIFArtist.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEXIFArtist.Size = New System.Drawing.Size(252, 18)
		Me.lblEXIFArtist.TabIndex = 47
		Me.lblEXIFArtist.Text = "EXIF Artist"
		'
		'lblEXIFCopyright
		'
		Me.lblEXIFCopyright.BackColor = System.Drawing.SystemColors.Control
		Me.lblEXIFCopyright.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEXIFCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEXIFCopyright.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEXIFCopyright.Location = New System.Drawing.Point(488, 16)
		Me.lblEXIFCopyright.Name = "lblEXIFCopyright"
		Me.lblEXIFCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEXIFCopyright.Size = New System.Drawing.Size(192, 32)
		Me.lblEXIFCopyright.TabIndex = 48
		Me.lblEXIFCopyright.Text = "EXIF Copyright"
		'
		'lblEXIFDescription
		'
		Me.lblEXIFDescription.BackColor = System.Drawing.SystemColors.Control
		Me.lblEXIFDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEXIFDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEXIFDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEXIFDescription.Location = New System.Drawing.Point(168, 64)
		Me.lblEXIFDescription.Name = "lblEXIFDescription"
		Me.lblEXIFDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEXIFDescription.Size = New System.Drawing.Size(496, 18)
		Me.lblEXIFDescription.TabIndex = 49
		Me.lblEXIFDescription.Text = "EXIF Description"
		'
		'_lblComments_25
		'
		Me._lblComments_25.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_25.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_25.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_25.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_25, CType(25, Short))
		Me._lblComments_25.Location = New System.Drawing.Point(8, 432)
		Me._lblComments_25.Name = "_lblComments_25"
		Me._lblComments_25.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_25.Size = New System.Drawing.Size(88, 16)
		Me._lblComments_25.TabIndex = 71
		Me._lblComments_25.Text = "Serial Number:"
		Me._lblComments_25.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_26
		'
		Me._lblComments_26.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_26.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_26.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_26.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_26, CType(26, Short))
		Me._lblComments_26.Location = New System.Drawing.Point(320, 432)
		Me._lblComments_26.Name = "_lblComments_26"
		Me._lblComments_26.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_26.Size = New System.Drawing.Size(96, 16)
		Me._lblComments_26.TabIndex = 72
		Me._lblComments_26.Text = "ID or Comment:"
		Me._lblComments_26.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSerialNumber
		'
		Me.lblSerialNumber.BackColor = System.Drawing.SystemColors.Control
		Me.lblSerialNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSerialNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSerialNumber.Location = New System.Drawing.Point(104, 432)
		Me.lblSerialNumber.Name = "lblSerialNumber"
		Me.lblSerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSerialNumber.Size = New System.Drawing.Size(208, 23)
		Me.lblSerialNumber.TabIndex = 73
		'
		'lblOwner
		'
		Me.lblOwner.BackColor = System.Drawing.SystemColors.Control
		Me.lblOwner.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOwner.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOwner.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOwner.Location = New System.Drawing.Point(440, 432)
		Me.lblOwner.Name = "lblOwner"
		Me.lblOwner.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOwner.Size = New System.Drawing.Size(240, 23)
		Me.lblOwner.TabIndex = 74
		'
		'_lblComments_27
		'
		Me._lblComments_27.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_27.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_27.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_27.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_27, CType(27, Short))
		Me._lblComments_27.Location = New System.Drawing.Point(448, 336)
		Me._lblComments_27.Name = "_lblComments_27"
		Me._lblComments_27.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_27.Size = New System.Drawing.Size(58, 16)
		Me._lblComments_27.TabIndex = 78
		Me._lblComments_27.Text = "Hue:"
		Me._lblComments_27.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblHue
		'
		Me.lblHue.BackColor = System.Drawing.SystemColors.Control
		Me.lblHue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHue.Location = New System.Drawing.Point(520, 336)
		Me.lblHue.Name = "lblHue"
		Me.lblHue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHue.Size = New System.Drawing.Size(57, 25)
		Me.lblHue.TabIndex = 79
		Me.lblHue.Text = "Hue"
		'
		'_lblComments_28
		'
		Me._lblComments_28.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_28.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_28.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_28, CType(28, Short))
		Me._lblComments_28.Location = New System.Drawing.Point(424, 185)
		Me._lblComments_28.Name = "_lblComments_28"
		Me._lblComments_28.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_28.Size = New System.Drawing.Size(85, 22)
		Me._lblComments_28.TabIndex = 80
		Me._lblComments_28.Text = "Exp. Diff:"
		Me._lblComments_28.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblEDiff
		'
		Me.lblEDiff.BackColor = System.Drawing.SystemColors.Control
		Me.lblEDiff.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEDiff.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEDiff.Location = New System.Drawing.Point(520, 185)
		Me.lblEDiff.Name = "lblEDiff"
		Me.lblEDiff.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEDiff.Size = New System.Drawing.Size(120, 22)
		Me.lblEDiff.TabIndex = 70
		Me.lblEDiff.Text = "EDiff"
		'
		'btnCF
		'
		Me.btnCF.BackColor = System.Drawing.SystemColors.Control
		Me.btnCF.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCF.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCF.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCF.Location = New System.Drawing.Point(624, 400)
		Me.btnCF.Name = "btnCF"
		Me.btnCF.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCF.Size = New System.Drawing.Size(58, 25)
		Me.btnCF.TabIndex = 75
		Me.btnCF.Text = "CF"
		'
		'_tabProps_TabPage1
		'
		Me._tabProps_TabPage1.Controls.Add(Me.btnLiberty)
		Me._tabProps_TabPage1.Controls.Add(Me.lblIPTCTemplates)
		Me._tabProps_TabPage1.Controls.Add(Me.btnLoadIPTC)
		Me._tabProps_TabPage1.Controls.Add(Me.btnSaveIPTC)
		Me._tabProps_TabPage1.Controls.Add(Me.txtIPTCCategory)
		Me._tabProps_TabPage1.Controls.Add(Me.btnIPTCCopy)
		Me._tabProps_TabPage1.Controls.Add(Me.lblIPTC)
		Me._tabProps_TabPage1.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._tabProps_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._tabProps_TabPage1.Name = "_tabProps_TabPage1"
		Me._tabProps_TabPage1.Size = New System.Drawing.Size(704, 518)
		Me._tabProps_TabPage1.TabIndex = 1
		Me._tabProps_TabPage1.Text = "IPTC (Captioning)"
		'
		'btnLiberty
		'
		Me.btnLiberty.BackColor = System.Drawing.Color.Yellow
		Me.btnLiberty.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnLiberty.Location = New System.Drawing.Point(24, 464)
		Me.btnLiberty.Name = "btnLiberty"
		Me.btnLiberty.Size = New System.Drawing.Size(192, 32)
		Me.btnLiberty.TabIndex = 70
		Me.btnLiberty.Text = "Publish into Liberty"
		'
		'lblIPTCTemplates
		'
		Me.lblIPTCTemplates.BackColor = System.Drawing.SystemColors.Control
		Me.lblIPTCTemplates.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblIPTCTemplates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblIPTCTemplates.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblIPTCTemplates.Location = New System.Drawing.Point(240, 464)
		Me.lblIPTCTemplates.Name = "lblIPTCTemplates"
		Me.lblIPTCTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblIPTCTemplates.Size = New System.Drawing.Size(143, 30)
		Me.lblIPTCTemplates.TabIndex = 69
		Me.lblIPTCTemplates.Text = "IPTC Templates:"
		Me.lblIPTCTemplates.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnLoadIPTC
		'
		Me.btnLoadIPTC.Location = New System.Drawing.Point(400, 464)
		Me.btnLoadIPTC.Name = "btnLoadIPTC"
		Me.btnLoadIPTC.Size = New System.Drawing.Size(75, 33)
		Me.btnLoadIPTC.TabIndex = 68
		Me.btnLoadIPTC.Text = "Load ..."
		'
		'btnSaveIPTC
		'
		Me.btnSaveIPTC.Location = New System.Drawing.Point(488, 464)
		Me.btnSaveIPTC.Name = "btnSaveIPTC"
		Me.btnSaveIPTC.Size = New System.Drawing.Size(72, 33)
		Me.btnSaveIPTC.TabIndex = 67
		Me.btnSaveIPTC.Text = "Save ..."
		'
		'txtIPTCCategory
		'
		Me.txtIPTCCategory.AcceptsReturn = True
		Me.txtIPTCCategory.AutoSize = False
		Me.txtIPTCCategory.BackColor = System.Drawing.SystemColors.Window
		Me.txtIPTCCategory.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtIPTCCategory.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtIPTCCategory.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtIPTCCategory.Location = New System.Drawing.Point(84, 689)
		Me.txtIPTCCategory.MaxLength = 0
		Me.txtIPTCCategory.Name = "txtIPTCCategory"
		Me.txtIPTCCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtIPTCCategory.Size = New System.Drawing.Size(239, 33)
		Me.txtIPTCCategory.TabIndex = 66
		Me.txtIPTCCategory.Text = "Text1"
		'
		'btnIPTCCopy
		'
		Me.btnIPTCCopy.BackColor = System.Drawing.SystemColors.Control
		Me.btnIPTCCopy.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnIPTCCopy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnIPTCCopy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnIPTCCopy.Location = New System.Drawing.Point(568, 464)
		Me.btnIPTCCopy.Name = "btnIPTCCopy"
		Me.btnIPTCCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnIPTCCopy.Size = New System.Drawing.Size(114, 37)
		Me.btnIPTCCopy.TabIndex = 59
		Me.btnIPTCCopy.Text = "Use my Data"
		'
		'lblIPTC
		'
		Me.lblIPTC.BackColor = System.Drawing.Color.SeaShell
		Me.lblIPTC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblIPTC.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblIPTC.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblIPTC.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblIPTC.Location = New System.Drawing.Point(98, 10)
		Me.lblIPTC.Name = "lblIPTC"
		Me.lblIPTC.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblIPTC.Size = New System.Drawing.Size(570, 22)
		Me.lblIPTC.TabIndex = 58
		Me.lblIPTC.Text = "IPTC captions are currently read-only."
		Me.lblIPTC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'_tabProps_TabPage2
		'
		Me._tabProps_TabPage2.Controls.Add(Me.lblDatum)
		Me._tabProps_TabPage2.Controls.Add(Me.lblSatelites)
		Me._tabProps_TabPage2.Controls.Add(Me.Label6)
		Me._tabProps_TabPage2.Controls.Add(Me.Label5)
		Me._tabProps_TabPage2.Controls.Add(Me.lblLatitude)
		Me._tabProps_TabPage2.Controls.Add(Me._lblComments_21)
		Me._tabProps_TabPage2.Controls.Add(Me.lblLongitude)
		Me._tabProps_TabPage2.Controls.Add(Me._lblComments_22)
		Me._tabProps_TabPage2.Controls.Add(Me.lblAltitude)
		Me._tabProps_TabPage2.Controls.Add(Me._lblComments_23)
		Me._tabProps_TabPage2.Controls.Add(Me._lblComments_24)
		Me._tabProps_TabPage2.Controls.Add(Me.btnGPSMapIt)
		Me._tabProps_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._tabProps_TabPage2.Name = "_tabProps_TabPage2"
		Me._tabProps_TabPage2.Size = New System.Drawing.Size(704, 518)
		Me._tabProps_TabPage2.TabIndex = 2
		Me._tabProps_TabPage2.Text = "GPS Info"
		'
		'lblDatum
		'
		Me.lblDatum.BackColor = System.Drawing.SystemColors.Control
		Me.lblDatum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDatum.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDatum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDatum.Location = New System.Drawing.Point(269, 384)
		Me.lblDatum.Name = "lblDatum"
		Me.lblDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDatum.Size = New System.Drawing.Size(246, 28)
		Me.lblDatum.TabIndex = 61
		Me.lblDatum.Text = "N/A"
		'
		'lblSatelites
		'
		Me.lblSatelites.BackColor = System.Drawing.SystemColors.Control
		Me.lblSatelites.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSatelites.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSatelites.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSatelites.Location = New System.Drawing.Point(269, 335)
		Me.lblSatelites.Name = "lblSatelites"
		Me.lblSatelites.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSatelites.Size = New System.Drawing.Size(246, 28)
		Me.lblSatelites.TabIndex = 60
		Me.lblSatelites.Text = "N/A"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(134, 384)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(113, 28)
		Me.Label6.TabIndex = 59
		Me.Label6.Text = "Datum Used:"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(77, 335)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(173, 28)
		Me.Label5.TabIndex = 58
		Me.Label5.Text = "Number of Satelites used:"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLatitude
		'
		Me.lblLatitude.BackColor = System.Drawing.SystemColors.Control
		Me.lblLatitude.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLatitude.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLatitude.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLatitude.Location = New System.Drawing.Point(259, 167)
		Me.lblLatitude.Name = "lblLatitude"
		Me.lblLatitude.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLatitude.Size = New System.Drawing.Size(265, 30)
		Me.lblLatitude.TabIndex = 50
		Me.lblLatitude.Text = "Latitude"
		'
		'_lblComments_21
		'
		Me._lblComments_21.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_21.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_21, CType(21, Short))
		Me._lblComments_21.Location = New System.Drawing.Point(134, 167)
		Me._lblComments_21.Name = "_lblComments_21"
		Me._lblComments_21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_21.Size = New System.Drawing.Size(113, 30)
		Me._lblComments_21.TabIndex = 51
		Me._lblComments_21.Text = "Latitude:"
		Me._lblComments_21.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLongitude
		'
		Me.lblLongitude.BackColor = System.Drawing.SystemColors.Control
		Me.lblLongitude.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLongitude.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLongitude.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLongitude.Location = New System.Drawing.Point(269, 217)
		Me.lblLongitude.Name = "lblLongitude"
		Me.lblLongitude.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLongitude.Size = New System.Drawing.Size(255, 30)
		Me.lblLongitude.TabIndex = 52
		Me.lblLongitude.Text = "Longitude"
		'
		'_lblComments_22
		'
		Me._lblComments_22.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_22.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_22, CType(22, Short))
		Me._lblComments_22.Location = New System.Drawing.Point(134, 217)
		Me._lblComments_22.Name = "_lblComments_22"
		Me._lblComments_22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_22.Size = New System.Drawing.Size(113, 30)
		Me._lblComments_22.TabIndex = 53
		Me._lblComments_22.Text = "Longitude:"
		Me._lblComments_22.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblAltitude
		'
		Me.lblAltitude.BackColor = System.Drawing.SystemColors.Control
		Me.lblAltitude.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAltitude.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAltitude.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAltitude.Location = New System.Drawing.Point(269, 276)
		Me.lblAltitude.Name = "lblAltitude"
		Me.lblAltitude.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAltitude.Size = New System.Drawing.Size(246, 28)
		Me.lblAltitude.TabIndex = 54
		Me.lblAltitude.Text = "Altitude"
		'
		'_lblComments_23
		'
		Me._lblComments_23.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_23.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_23.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_23, CType(23, Short))
		Me._lblComments_23.Location = New System.Drawing.Point(134, 276)
		Me._lblComments_23.Name = "_lblComments_23"
		Me._lblComments_23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_23.Size = New System.Drawing.Size(113, 28)
		Me._lblComments_23.TabIndex = 55
		Me._lblComments_23.Text = "Altitude:"
		Me._lblComments_23.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblComments_24
		'
		Me._lblComments_24.BackColor = System.Drawing.SystemColors.Control
		Me._lblComments_24.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblComments_24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblComments_24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComments.SetIndex(Me._lblComments_24, CType(24, Short))
		Me._lblComments_24.Location = New System.Drawing.Point(98, 100)
		Me._lblComments_24.Name = "_lblComments_24"
		Me._lblComments_24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblComments_24.Size = New System.Drawing.Size(420, 46)
		Me._lblComments_24.TabIndex = 57
		Me._lblComments_24.Text = "Nikon records GPS data as Degrees + Decimal Minutes"
		'
		'btnGPSMapIt
		'
		Me.btnGPSMapIt.BackColor = System.Drawing.SystemColors.Control
		Me.btnGPSMapIt.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnGPSMapIt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnGPSMapIt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnGPSMapIt.Location = New System.Drawing.Point(538, 98)
		Me.btnGPSMapIt.Name = "btnGPSMapIt"
		Me.btnGPSMapIt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnGPSMapIt.Size = New System.Drawing.Size(115, 40)
		Me.btnGPSMapIt.TabIndex = 56
		Me.btnGPSMapIt.Text = "Map it!"
		'
		'_tabProps_TabPage3
		'
		Me._tabProps_TabPage3.Controls.Add(Me.txtMisc)
		Me._tabProps_TabPage3.Controls.Add(Me.txtEXIF)
		Me._tabProps_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._tabProps_TabPage3.Name = "_tabProps_TabPage3"
		Me._tabProps_TabPage3.Size = New System.Drawing.Size(704, 518)
		Me._tabProps_TabPage3.TabIndex = 3
		Me._tabProps_TabPage3.Tag = "TEST"
		Me._tabProps_TabPage3.Text = "TEST"
		'
		'txtMisc
		'
		Me.txtMisc.AcceptsReturn = True
		Me.txtMisc.AutoSize = False
		Me.txtMisc.BackColor = System.Drawing.SystemColors.Window
		Me.txtMisc.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMisc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMisc.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMisc.Location = New System.Drawing.Point(14, 57)
		Me.txtMisc.MaxLength = 0
		Me.txtMisc.Multiline = True
		Me.txtMisc.Name = "txtMisc"
		Me.txtMisc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMisc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtMisc.Size = New System.Drawing.Size(658, 446)
		Me.txtMisc.TabIndex = 76
		Me.txtMisc.Text = "Text1"
		'
		'txtEXIF
		'
		Me.txtEXIF.AcceptsReturn = True
		Me.txtEXIF.AutoSize = False
		Me.txtEXIF.BackColor = System.Drawing.SystemColors.Window
		Me.txtEXIF.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEXIF.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEXIF.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEXIF.Location = New System.Drawing.Point(14, 516)
		Me.txtEXIF.MaxLength = 0
		Me.txtEXIF.Name = "txtEXIF"
		Me.txtEXIF.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEXIF.Size = New System.Drawing.Size(842, 75)
		Me.txtEXIF.TabIndex = 77
		Me.txtEXIF.Text = "Text1"
		'
		'tabHistory
		'
		Me.tabHistory.Controls.Add(Me.lblFullPath)
		Me.tabHistory.Controls.Add(Me.Label4)
		Me.tabHistory.Controls.Add(Me.gridHistoryControl)
		Me.tabHistory.Location = New System.Drawing.Point(4, 22)
		Me.tabHistory.Name = "tabHistory"
		Me.tabHistory.Size = New System.Drawing.Size(704, 518)
		Me.tabHistory.TabIndex = 4
		Me.tabHistory.Text = "History"
		'
		'lblFullPath
		'
		Me.lblFullPath.Location = New System.Drawing.Point(16, 464)
		Me.lblFullPath.Name = "lblFullPath"
		Me.lblFullPath.Size = New System.Drawing.Size(672, 41)
		Me.lblFullPath.TabIndex = 2
		Me.lblFullPath.Text = "Label5"
		'
		'Label4
		'
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.Location = New System.Drawing.Point(16, 441)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(128, 16)
		Me.Label4.TabIndex = 1
		Me.Label4.Text = "Full path to image:"
		'
		'gridHistoryControl
		'
		'
		'gridHistoryControl.EmbeddedNavigator
		'
		Me.gridHistoryControl.EmbeddedNavigator.Name = ""
		Me.gridHistoryControl.Location = New System.Drawing.Point(10, 10)
		Me.gridHistoryControl.MainView = Me.gridHistory
		Me.gridHistoryControl.Name = "gridHistoryControl"
		Me.gridHistoryControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1})
		Me.gridHistoryControl.Size = New System.Drawing.Size(758, 422)
		Me.gridHistoryControl.TabIndex = 0
		'
		'gridHistory
		'
		Me.gridHistory.GridControl = Me.gridHistoryControl
		Me.gridHistory.Name = "gridHistory"
		'
		'RepositoryItemTextEdit1
		'
		Me.RepositoryItemTextEdit1.AllowFocused = False
		Me.RepositoryItemTextEdit1.AutoHeight = False
		Me.RepositoryItemTextEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
		'
		'CancelButton_Renamed
		'
		Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(768, 448)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(112, 39)
		Me.CancelButton_Renamed.TabIndex = 1
		Me.CancelButton_Renamed.Text = "Cancel"
		'
		'OKButton
		'
		Me.OKButton.BackColor = System.Drawing.SystemColors.Control
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Location = New System.Drawing.Point(768, 336)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(110, 37)
		Me.OKButton.TabIndex = 0
		Me.OKButton.Text = "OK"
		'
		'ctlImageTimer
		'
		Me.ctlImageTimer.Interval = 1
		'
		'lblImageNumber
		'
		Me.lblImageNumber.BackColor = System.Drawing.SystemColors.Control
		Me.lblImageNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblImageNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblImageNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblImageNumber.Location = New System.Drawing.Point(744, 297)
		Me.lblImageNumber.Name = "lblImageNumber"
		Me.lblImageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblImageNumber.Size = New System.Drawing.Size(152, 24)
		Me.lblImageNumber.TabIndex = 67
		Me.lblImageNumber.Text = "Image Number"
		Me.lblImageNumber.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblImageName
		'
		Me.lblImageName.BackColor = System.Drawing.SystemColors.Control
		Me.lblImageName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblImageName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblImageName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblImageName.Location = New System.Drawing.Point(736, 249)
		Me.lblImageName.Name = "lblImageName"
		Me.lblImageName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblImageName.Size = New System.Drawing.Size(168, 32)
		Me.lblImageName.TabIndex = 3
		Me.lblImageName.Text = "Properties for image named ..."
		Me.lblImageName.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'ctlImagePreview
		'
		Me.ctlImagePreview.DisplayProfile = Nothing
		Me.ctlImagePreview.Location = New System.Drawing.Point(728, 73)
		Me.ctlImagePreview.Magnifier.BackColor = System.Drawing.Color.White
		Me.ctlImagePreview.Magnifier.BorderColor = System.Drawing.Color.Black
		Me.ctlImagePreview.Magnifier.Size = New System.Drawing.Size(100, 100)
		Me.ctlImagePreview.Name = "ctlImagePreview"
		Me.ctlImagePreview.OutputProfile = Nothing
		Me.ctlImagePreview.ScrollPosition = New System.Drawing.Point(0, 0)
		Me.ctlImagePreview.ScrollSize = New System.Drawing.Size(0, 0)
		Me.ctlImagePreview.Selection = Nothing
		Me.ctlImagePreview.Size = New System.Drawing.Size(176, 166)
		Me.ctlImagePreview.TabIndex = 71
		Me.ctlImagePreview.Text = "PictureBox1"
		Me.ctlImagePreview.ZoomRectangle = Nothing
		'
		'frmImageProperties
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.AutoScroll = True
		Me.CancelButton = Me.CancelButton_Renamed
		Me.ClientSize = New System.Drawing.Size(913, 561)
		Me.Controls.Add(Me.ctlImagePreview)
		Me.Controls.Add(Me.btnApply)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.btnPrevious)
		Me.Controls.Add(Me.btnNext)
		Me.Controls.Add(Me.tabProps)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Controls.Add(Me.OKButton)
		Me.Controls.Add(Me.lblImageNumber)
		Me.Controls.Add(Me.lblImageName)
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 251)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmImageProperties"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "RalroMex: Image Properties"
		Me.tabProps.ResumeLayout(False)
		Me._tabProps_TabPage0.ResumeLayout(False)
		Me._tabProps_TabPage1.ResumeLayout(False)
		Me._tabProps_TabPage2.ResumeLayout(False)
		Me._tabProps_TabPage3.ResumeLayout(False)
		Me.tabHistory.ResumeLayout(False)
		CType(Me.gridHistoryControl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gridHistory, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblComments, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
