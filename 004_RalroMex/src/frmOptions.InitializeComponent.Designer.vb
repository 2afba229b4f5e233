Option Strict Off
Option Explicit On
Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form
	
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me._ctlFrames_4 = New System.Windows.Forms.GroupBox
		Me.frmImageQuality = New System.Windows.Forms.GroupBox
		Me.chkUseRecycleBin = New DevExpress.XtraEditors.CheckEdit
		Me.chkLoadCardExpress = New DevExpress.XtraEditors.CheckEdit
		Me.Label6 = New System.Windows.Forms.Label
		Me.chkUseCanonSDK = New DevExpress.XtraEditors.CheckEdit
		Me.chkSettingMemoryMap = New DevExpress.XtraEditors.CheckEdit
		Me.txtMaxResults = New DevExpress.XtraEditors.TextEdit
		Me.Label15 = New System.Windows.Forms.Label
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.spinJPEGQualityWeb = New System.Windows.Forms.NumericUpDown
		Me.spinJPEGQuality = New System.Windows.Forms.NumericUpDown
		Me.frmThumbnail = New System.Windows.Forms.GroupBox
		Me._optThumbnailQuality_0 = New System.Windows.Forms.RadioButton
		Me._optThumbnailQuality_1 = New System.Windows.Forms.RadioButton
		Me._optThumbnailQuality_2 = New System.Windows.Forms.RadioButton
		Me._optImageQuality_2 = New System.Windows.Forms.RadioButton
		Me._optImageQuality_1 = New System.Windows.Forms.RadioButton
		Me._optImageQuality_0 = New System.Windows.Forms.RadioButton
		Me.Frame9 = New System.Windows.Forms.GroupBox
		Me.ctlCacheSize = New System.Windows.Forms.TrackBar
		Me.btnCleanCache = New System.Windows.Forms.Button
		Me.btnCalculateCache = New System.Windows.Forms.Button
		Me.lblCacheSize = New System.Windows.Forms.Label
		Me.lblNewCacheSize = New System.Windows.Forms.Label
		Me.lblCurrentCache = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.slideNEFSharpen = New System.Windows.Forms.TrackBar
		Me.btnHelp = New System.Windows.Forms.Button
		Me.tbsOptions = New System.Windows.Forms.TabControl
		Me._tbsOptions_TabPage0 = New System.Windows.Forms.TabPage
		Me._ctlFrames_0 = New System.Windows.Forms.GroupBox
		Me.editLogo = New DevExpress.XtraEditors.ButtonEdit
		Me.txtZipCode = New System.Windows.Forms.TextBox
		Me.txtState = New System.Windows.Forms.TextBox
		Me.txtBusinessName = New System.Windows.Forms.TextBox
		Me.txtCopyrightString = New System.Windows.Forms.TextBox
		Me.txtUserName = New System.Windows.Forms.TextBox
		Me.txtStreetAddress = New System.Windows.Forms.TextBox
		Me.txtCity = New System.Windows.Forms.TextBox
		Me._lblArray_9 = New System.Windows.Forms.Label
		Me._lblArray_8 = New System.Windows.Forms.Label
		Me._lblArray_7 = New System.Windows.Forms.Label
		Me._lblArray_0 = New System.Windows.Forms.Label
		Me._lblArray_1 = New System.Windows.Forms.Label
		Me._lblArray_2 = New System.Windows.Forms.Label
		Me.ctlSync = New AxDPSYNCLib.AxDPSync
		Me._tbsOptions_TabPage5 = New System.Windows.Forms.TabPage
		Me._tbsOptions_TabPage3 = New System.Windows.Forms.TabPage
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.chkDisableUpdate = New System.Windows.Forms.CheckBox
		Me.chkDisplaySubCategories = New System.Windows.Forms.CheckBox
		Me.chkAutoApplyIPTC = New System.Windows.Forms.CheckBox
		Me.chkPreserveTags = New System.Windows.Forms.CheckBox
		Me.Label12 = New System.Windows.Forms.Label
		Me.numberBackupDays = New System.Windows.Forms.NumericUpDown
		Me.numberTimer = New System.Windows.Forms.NumericUpDown
		Me.numberLoupe = New System.Windows.Forms.NumericUpDown
		Me.chkSplitPrintJobs = New System.Windows.Forms.CheckBox
		Me.chkIPTCUrgency = New System.Windows.Forms.CheckBox
		Me.chkNoConfirm = New System.Windows.Forms.CheckBox
		Me.chkIgnoreTHM = New System.Windows.Forms.CheckBox
		Me.chkHideExtensions = New System.Windows.Forms.CheckBox
		Me.chkIgnoreCard = New System.Windows.Forms.CheckBox
		Me.lblTimerAdvance = New System.Windows.Forms.Label
		Me.lblZoom = New System.Windows.Forms.Label
		Me.ctlFolderBrowser = New AxEvreVan.AxDorraFenShFolderBrowseDlg
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.editSplashImage = New DevExpress.XtraEditors.ButtonEdit
		Me.Label10 = New System.Windows.Forms.Label
		Me.editBackgroundColor = New DevExpress.XtraEditors.ColorEdit
		Me.editBackgroundImage = New DevExpress.XtraEditors.ButtonEdit
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.btnBackgroundColor = New System.Windows.Forms.Button
		Me.Label3 = New System.Windows.Forms.Label
		Me._tbsOptions_TabPage1 = New System.Windows.Forms.TabPage
		Me.frameLiberty = New System.Windows.Forms.GroupBox
		Me.btnLibertyFolder = New System.Windows.Forms.Button
		Me.lblLibertyFolder = New System.Windows.Forms.Label
		Me.Label16 = New System.Windows.Forms.Label
		Me._ctlFrames_1 = New System.Windows.Forms.GroupBox
		Me._btnDefaultFolder_3 = New System.Windows.Forms.Button
		Me.cmbMultiDrive = New System.Windows.Forms.ComboBox
		Me._btnDefaultFolder_2 = New System.Windows.Forms.Button
		Me._btnDefaultFolder_1 = New System.Windows.Forms.Button
		Me._btnDefaultFolder_0 = New System.Windows.Forms.Button
		Me._lblArray_12 = New System.Windows.Forms.Label
		Me._lblDefaultFolder_3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me._lblArray_11 = New System.Windows.Forms.Label
		Me._lblDefaultFolder_2 = New System.Windows.Forms.Label
		Me._lblDefaultFolder_1 = New System.Windows.Forms.Label
		Me._lblDefaultFolder_0 = New System.Windows.Forms.Label
		Me._lblArray_10 = New System.Windows.Forms.Label
		Me.Line1 = New System.Windows.Forms.Label
		Me._lblArray_4 = New System.Windows.Forms.Label
		Me._lblArray_6 = New System.Windows.Forms.Label
		Me._tbsOptions_TabPage2 = New System.Windows.Forms.TabPage
		Me.Frame7 = New System.Windows.Forms.GroupBox
		Me.txtPhotoShopLocation = New System.Windows.Forms.TextBox
		Me.btnPhotoShopLocation = New System.Windows.Forms.Button
		Me.Frame8 = New System.Windows.Forms.GroupBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.txtNEFEditorLocation = New System.Windows.Forms.TextBox
		Me.btnNEFEditorLocation = New System.Windows.Forms.Button
		Me._optNEFEditor_0 = New System.Windows.Forms.RadioButton
		Me._optNEFEditor_1 = New System.Windows.Forms.RadioButton
		Me._optNEFEditor_2 = New System.Windows.Forms.RadioButton
		Me._Label1_1 = New System.Windows.Forms.Label
		Me._tbsOptions_TabPage7 = New System.Windows.Forms.TabPage
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.btnLTFont = New System.Windows.Forms.Button
		Me.lblLTFont = New System.Windows.Forms.Label
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.CheckBox10 = New System.Windows.Forms.CheckBox
		Me.CheckBox9 = New System.Windows.Forms.CheckBox
		Me.CheckBox8 = New System.Windows.Forms.CheckBox
		Me.chkGlyphRaw = New System.Windows.Forms.CheckBox
		Me.chkGlyphAudio = New System.Windows.Forms.CheckBox
		Me.chkGlyphTone = New System.Windows.Forms.CheckBox
		Me.chkGlyphEComp = New System.Windows.Forms.CheckBox
		Me.chkGlyphFlash = New System.Windows.Forms.CheckBox
		Me.chkGlyphLog = New System.Windows.Forms.CheckBox
		Me.chkGlyphGPS = New System.Windows.Forms.CheckBox
		Me.chkGlyphIPTC = New System.Windows.Forms.CheckBox
		Me.chkGlyphEXIF = New System.Windows.Forms.CheckBox
		Me.Frame12 = New System.Windows.Forms.GroupBox
		Me.gridPrioritiesControl = New DevExpress.XtraGrid.GridControl
		Me.gridPriorities = New DevExpress.XtraGrid.Views.Grid.GridView
		Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
		Me._tbsOptions_TabPage6 = New System.Windows.Forms.TabPage
		Me.Frame11 = New System.Windows.Forms.GroupBox
		Me.lblSharp = New System.Windows.Forms.Label
		Me.Label14 = New System.Windows.Forms.Label
		Me.chkNEFAutoLevel = New System.Windows.Forms.CheckBox
		Me.Frame10 = New System.Windows.Forms.GroupBox
		Me.btnTagImages = New System.Windows.Forms.Button
		Me.btnImportTrackLog = New System.Windows.Forms.Button
		Me.btnColorBiasReset = New System.Windows.Forms.Button
		Me._tbsOptions_TabPage4 = New System.Windows.Forms.TabPage
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me._btnICCProfile_9 = New System.Windows.Forms.Button
		Me.chk1DProfile = New System.Windows.Forms.CheckBox
		Me._lblICCFile_9 = New System.Windows.Forms.Label
		Me.Frame6 = New System.Windows.Forms.GroupBox
		Me._btnICCProfile_7 = New System.Windows.Forms.Button
		Me._lblICCFile_7 = New System.Windows.Forms.Label
		Me._lblICCFile_6 = New System.Windows.Forms.Label
		Me._lblICCProfile_7 = New System.Windows.Forms.Label
		Me._lblICCProfile_6 = New System.Windows.Forms.Label
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me._btnICCProfile_5 = New System.Windows.Forms.Button
		Me.chkD1Profile = New System.Windows.Forms.CheckBox
		Me._btnICCProfile_2 = New System.Windows.Forms.Button
		Me._lblICCFile_5 = New System.Windows.Forms.Label
		Me._lblICCProfile_5 = New System.Windows.Forms.Label
		Me._lblICCFile_2 = New System.Windows.Forms.Label
		Me._Frame4_0 = New System.Windows.Forms.GroupBox
		Me.chkNEFLinear = New System.Windows.Forms.CheckBox
		Me._btnICCProfile_8 = New System.Windows.Forms.Button
		Me._btnICCProfile_4 = New System.Windows.Forms.Button
		Me._btnICCProfile_1 = New System.Windows.Forms.Button
		Me._btnICCProfile_0 = New System.Windows.Forms.Button
		Me._lblICCFile_8 = New System.Windows.Forms.Label
		Me._lblICCProfile_8 = New System.Windows.Forms.Label
		Me._lblICCFile_4 = New System.Windows.Forms.Label
		Me._lblICCProfile_4 = New System.Windows.Forms.Label
		Me._lblICCFile_1 = New System.Windows.Forms.Label
		Me._lblICCFile_0 = New System.Windows.Forms.Label
		Me._lblICCProfile_1 = New System.Windows.Forms.Label
		Me._lblICCProfile_0 = New System.Windows.Forms.Label
		Me._ctlFrames_2 = New System.Windows.Forms.GroupBox
		Me._ctlFrames_3 = New System.Windows.Forms.GroupBox
		Me._lblArray_5 = New System.Windows.Forms.Label
		Me._lblArray_3 = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdApply = New System.Windows.Forms.Button
		Me.Frame4 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(components)
		Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.btnDefaultFolder = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(components)
		Me.btnICCProfile = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(components)
		Me.ctlFrames = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(components)
		Me.lblArray = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.lblDefaultFolder = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.lblICCFile = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.lblICCProfile = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.lblPriority = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.optImageQuality = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
		Me.optNEFEditor = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
		Me.optThumbnailQuality = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
		Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
		Me._ctlFrames_4.SuspendLayout()
		Me.frmImageQuality.SuspendLayout()
		CType(Me.chkUseRecycleBin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkLoadCardExpress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkUseCanonSDK.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkSettingMemoryMap.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMaxResults.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spinJPEGQualityWeb, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spinJPEGQuality, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frmThumbnail.SuspendLayout()
		Me.Frame9.SuspendLayout()
		CType(Me.ctlCacheSize, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.slideNEFSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tbsOptions.SuspendLayout()
		Me._tbsOptions_TabPage0.SuspendLayout()
		Me._ctlFrames_0.SuspendLayout()
		CType(Me.editLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ctlSync, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._tbsOptions_TabPage5.SuspendLayout()
		Me._tbsOptions_TabPage3.SuspendLayout()
		Me.Frame3.SuspendLayout()
		CType(Me.numberBackupDays, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.numberTimer, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.numberLoupe, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ctlFolderBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame2.SuspendLayout()
		CType(Me.editSplashImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.editBackgroundColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.editBackgroundImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._tbsOptions_TabPage1.SuspendLayout()
		Me.frameLiberty.SuspendLayout()
		Me._ctlFrames_1.SuspendLayout()
		Me._tbsOptions_TabPage2.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame8.SuspendLayout()
		Me._tbsOptions_TabPage7.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.Frame12.SuspendLayout()
		CType(Me.gridPrioritiesControl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridPriorities, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._tbsOptions_TabPage6.SuspendLayout()
		Me.Frame11.SuspendLayout()
		Me.Frame10.SuspendLayout()
		Me._tbsOptions_TabPage4.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me._Frame4_0.SuspendLayout()
		Me._ctlFrames_2.SuspendLayout()
		Me._ctlFrames_3.SuspendLayout()
		CType(Me.Frame4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.btnDefaultFolder, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.btnICCProfile, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ctlFrames, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblArray, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblDefaultFolder, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblICCFile, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblICCProfile, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblPriority, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optImageQuality, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optNEFEditor, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optThumbnailQuality, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me._ctlFrames_4.BackColor = System.Drawing.SystemColors.Control
		Me._ctlFrames_4.Controls.Add(Me.frmImageQuality)
		Me._ctlFrames_4.Controls.Add(Me.Frame9)
		Me._ctlFrames_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._ctlFrames_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ctlFrames.SetIndex(Me._ctlFrames_4, CType(4, Short))
		Me._ctlFrames_4.Location = New System.Drawing.Point(16, 9)
		Me._ctlFrames_4.Name = "_ctlFrames_4"
		Me._ctlFrames_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._ctlFrames_4.Size = New System.Drawing.Size(832, 448)
		Me._ctlFrames_4.TabIndex = 43
		Me._ctlFrames_4.TabStop = False
		Me._ctlFrames_4.Text = "Performance Settings"
		Me.ToolTip1.SetToolTip(Me._ctlFrames_4, "Maximum Application Cache Size in Megabytes")
		Me.frmImageQuality.BackColor = System.Drawing.SystemColors.Control
		Me.frmImageQuality.Controls.Add(Me.chkUseRecycleBin)
		Me.frmImageQuality.Controls.Add(Me.chkLoadCardExpress)
		Me.frmImageQuality.Controls.Add(Me.Label6)
		Me.frmImageQuality.Controls.Add(Me.chkUseCanonSDK)
		Me.frmImageQuality.Controls.Add(Me.chkSettingMemoryMap)
		Me.frmImageQuality.Controls.Add(Me.txtMaxResults)
		Me.frmImageQuality.Controls.Add(Me.Label15)
		Me.frmImageQuality.Controls.Add(Me.Label13)
		Me.frmImageQuality.Controls.Add(Me.Label11)
		Me.frmImageQuality.Controls.Add(Me.spinJPEGQualityWeb)
		Me.frmImageQuality.Controls.Add(Me.spinJPEGQuality)
		Me.frmImageQuality.Controls.Add(Me.frmThumbnail)
		Me.frmImageQuality.Controls.Add(Me._optImageQuality_2)
		Me.frmImageQuality.Controls.Add(Me._optImageQuality_1)
		Me.frmImageQuality.Controls.Add(Me._optImageQuality_0)
		Me.frmImageQuality.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmImageQuality.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmImageQuality.Location = New System.Drawing.Point(16, 25)
		Me.frmImageQuality.Name = "frmImageQuality"
		Me.frmImageQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmImageQuality.Size = New System.Drawing.Size(792, 199)
		Me.frmImageQuality.TabIndex = 44
		Me.frmImageQuality.TabStop = False
		Me.frmImageQuality.Text = "Image Display Quality"
		Me.ToolTip1.SetToolTip(Me.frmImageQuality, "Better quality will display more slowly on some systems")
		Me.chkUseRecycleBin.Location = New System.Drawing.Point(470, 158)
		Me.chkUseRecycleBin.Name = "chkUseRecycleBin"
		Me.chkUseRecycleBin.Properties.Caption = "Delete to Recycle Bin (slower)"
		Me.chkUseRecycleBin.Size = New System.Drawing.Size(279, 22)
		Me.chkUseRecycleBin.TabIndex = 161
		Me.chkLoadCardExpress.Location = New System.Drawing.Point(470, 128)
		Me.chkLoadCardExpress.Name = "chkLoadCardExpress"
		Me.chkLoadCardExpress.Properties.Caption = "Accelerate Load Card Wizard"
		Me.chkLoadCardExpress.Size = New System.Drawing.Size(279, 22)
		Me.chkLoadCardExpress.TabIndex = 160
		Me.Label6.Location = New System.Drawing.Point(40, 160)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(200, 25)
		Me.Label6.TabIndex = 159
		Me.Label6.Text = " Files (slower, more compatible)"
		Me.chkUseCanonSDK.Location = New System.Drawing.Point(16, 137)
		Me.chkUseCanonSDK.Name = "chkUseCanonSDK"
		Me.chkUseCanonSDK.Properties.Caption = "Use Canon SDK for Canon Raw"
		Me.chkUseCanonSDK.Size = New System.Drawing.Size(224, 22)
		Me.chkUseCanonSDK.TabIndex = 158
		Me.chkSettingMemoryMap.Location = New System.Drawing.Point(662, 158)
		Me.chkSettingMemoryMap.Name = "chkSettingMemoryMap"
		Me.chkSettingMemoryMap.Properties.Caption = "Enable Memory Mapping"
		Me.chkSettingMemoryMap.Size = New System.Drawing.Size(200, 22)
		Me.chkSettingMemoryMap.TabIndex = 156
		Me.chkSettingMemoryMap.Visible = False
		Me.txtMaxResults.EditValue = "1000"
		Me.txtMaxResults.Location = New System.Drawing.Point(648, 96)
		Me.txtMaxResults.Name = "txtMaxResults"
		Me.txtMaxResults.Size = New System.Drawing.Size(88, 22)
		Me.txtMaxResults.TabIndex = 155
		Me.Label15.Location = New System.Drawing.Point(464, 96)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(176, 25)
		Me.Label15.TabIndex = 154
		Me.Label15.Text = "Maximum Search Results:"
		Me.Label13.Location = New System.Drawing.Point(464, 64)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(176, 25)
		Me.Label13.TabIndex = 153
		Me.Label13.Text = "JPEG Web Quality (1-100):"
		Me.Label11.Location = New System.Drawing.Point(464, 32)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(176, 25)
		Me.Label11.TabIndex = 152
		Me.Label11.Text = "JPEG Save Quality (1-100):"
		Me.spinJPEGQualityWeb.Location = New System.Drawing.Point(648, 64)
		Me.spinJPEGQualityWeb.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.spinJPEGQualityWeb.Name = "spinJPEGQualityWeb"
		Me.spinJPEGQualityWeb.ReadOnly = True
		Me.spinJPEGQualityWeb.Size = New System.Drawing.Size(88, 23)
		Me.spinJPEGQualityWeb.TabIndex = 151
		Me.spinJPEGQualityWeb.Value = New Decimal(New Integer() {60, 0, 0, 0})
		Me.spinJPEGQuality.Location = New System.Drawing.Point(648, 32)
		Me.spinJPEGQuality.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.spinJPEGQuality.Name = "spinJPEGQuality"
		Me.spinJPEGQuality.ReadOnly = True
		Me.spinJPEGQuality.Size = New System.Drawing.Size(88, 23)
		Me.spinJPEGQuality.TabIndex = 150
		Me.spinJPEGQuality.Value = New Decimal(New Integer() {80, 0, 0, 0})
		Me.frmThumbnail.BackColor = System.Drawing.SystemColors.Control
		Me.frmThumbnail.Controls.Add(Me._optThumbnailQuality_0)
		Me.frmThumbnail.Controls.Add(Me._optThumbnailQuality_1)
		Me.frmThumbnail.Controls.Add(Me._optThumbnailQuality_2)
		Me.frmThumbnail.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmThumbnail.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmThumbnail.Location = New System.Drawing.Point(264, 32)
		Me.frmThumbnail.Name = "frmThumbnail"
		Me.frmThumbnail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmThumbnail.Size = New System.Drawing.Size(176, 151)
		Me.frmThumbnail.TabIndex = 145
		Me.frmThumbnail.TabStop = False
		Me.frmThumbnail.Text = "Thumbnail Quality"
		Me.ToolTip1.SetToolTip(Me.frmThumbnail, "Higher Quality Thumbnails use more memory while RalroMex is running")
		Me._optThumbnailQuality_0.BackColor = System.Drawing.SystemColors.Control
		Me._optThumbnailQuality_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optThumbnailQuality_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optThumbnailQuality_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optThumbnailQuality_0.Location = New System.Drawing.Point(32, 34)
		Me._optThumbnailQuality_0.Name = "_optThumbnailQuality_0"
		Me._optThumbnailQuality_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optThumbnailQuality_0.Size = New System.Drawing.Size(101, 26)
		Me._optThumbnailQuality_0.TabIndex = 51
		Me._optThumbnailQuality_0.TabStop = True
		Me._optThumbnailQuality_0.Text = "High"
		Me._optThumbnailQuality_1.BackColor = System.Drawing.SystemColors.Control
		Me._optThumbnailQuality_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optThumbnailQuality_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optThumbnailQuality_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optThumbnailQuality_1.Location = New System.Drawing.Point(32, 66)
		Me._optThumbnailQuality_1.Name = "_optThumbnailQuality_1"
		Me._optThumbnailQuality_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optThumbnailQuality_1.Size = New System.Drawing.Size(134, 28)
		Me._optThumbnailQuality_1.TabIndex = 50
		Me._optThumbnailQuality_1.TabStop = True
		Me._optThumbnailQuality_1.Text = "Medium"
		Me._optThumbnailQuality_2.BackColor = System.Drawing.SystemColors.Control
		Me._optThumbnailQuality_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optThumbnailQuality_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optThumbnailQuality_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optThumbnailQuality_2.Location = New System.Drawing.Point(32, 100)
		Me._optThumbnailQuality_2.Name = "_optThumbnailQuality_2"
		Me._optThumbnailQuality_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optThumbnailQuality_2.Size = New System.Drawing.Size(134, 27)
		Me._optThumbnailQuality_2.TabIndex = 49
		Me._optThumbnailQuality_2.TabStop = True
		Me._optThumbnailQuality_2.Text = "Low"
		Me._optImageQuality_2.BackColor = System.Drawing.SystemColors.Control
		Me._optImageQuality_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optImageQuality_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optImageQuality_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optImageQuality.SetIndex(Me._optImageQuality_2, CType(2, Short))
		Me._optImageQuality_2.Location = New System.Drawing.Point(16, 32)
		Me._optImageQuality_2.Name = "_optImageQuality_2"
		Me._optImageQuality_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optImageQuality_2.Size = New System.Drawing.Size(198, 16)
		Me._optImageQuality_2.TabIndex = 47
		Me._optImageQuality_2.TabStop = True
		Me._optImageQuality_2.Text = "Maximum"
		Me._optImageQuality_1.BackColor = System.Drawing.SystemColors.Control
		Me._optImageQuality_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optImageQuality_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optImageQuality_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optImageQuality.SetIndex(Me._optImageQuality_1, CType(1, Short))
		Me._optImageQuality_1.Location = New System.Drawing.Point(16, 64)
		Me._optImageQuality_1.Name = "_optImageQuality_1"
		Me._optImageQuality_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optImageQuality_1.Size = New System.Drawing.Size(150, 23)
		Me._optImageQuality_1.TabIndex = 46
		Me._optImageQuality_1.TabStop = True
		Me._optImageQuality_1.Text = "High"
		Me._optImageQuality_0.BackColor = System.Drawing.SystemColors.Control
		Me._optImageQuality_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optImageQuality_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optImageQuality_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optImageQuality.SetIndex(Me._optImageQuality_0, CType(0, Short))
		Me._optImageQuality_0.Location = New System.Drawing.Point(16, 96)
		Me._optImageQuality_0.Name = "_optImageQuality_0"
		Me._optImageQuality_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optImageQuality_0.Size = New System.Drawing.Size(200, 27)
		Me._optImageQuality_0.TabIndex = 45
		Me._optImageQuality_0.TabStop = True
		Me._optImageQuality_0.Text = "Normal/Fastest"
		Me.Frame9.BackColor = System.Drawing.SystemColors.Control
		Me.Frame9.Controls.Add(Me.ctlCacheSize)
		Me.Frame9.Controls.Add(Me.btnCleanCache)
		Me.Frame9.Controls.Add(Me.btnCalculateCache)
		Me.Frame9.Controls.Add(Me.lblCacheSize)
		Me.Frame9.Controls.Add(Me.lblNewCacheSize)
		Me.Frame9.Controls.Add(Me.lblCurrentCache)
		Me.Frame9.Controls.Add(Me.Label2)
		Me.Frame9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame9.Location = New System.Drawing.Point(16, 240)
		Me.Frame9.Name = "Frame9"
		Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame9.Size = New System.Drawing.Size(802, 192)
		Me.Frame9.TabIndex = 83
		Me.Frame9.TabStop = False
		Me.Frame9.Text = "Thumbnail Cache"
		Me.ctlCacheSize.Location = New System.Drawing.Point(24, 112)
		Me.ctlCacheSize.Maximum = 3000
		Me.ctlCacheSize.Minimum = 50
		Me.ctlCacheSize.Name = "ctlCacheSize"
		Me.ctlCacheSize.Size = New System.Drawing.Size(600, 56)
		Me.ctlCacheSize.TabIndex = 91
		Me.ctlCacheSize.Value = 100
		Me.btnCleanCache.BackColor = System.Drawing.SystemColors.Control
		Me.btnCleanCache.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCleanCache.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCleanCache.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCleanCache.Location = New System.Drawing.Point(32, 73)
		Me.btnCleanCache.Name = "btnCleanCache"
		Me.btnCleanCache.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCleanCache.Size = New System.Drawing.Size(429, 21)
		Me.btnCleanCache.TabIndex = 85
		Me.btnCleanCache.Text = "Clean Cache down to Size"
		Me.btnCalculateCache.BackColor = System.Drawing.SystemColors.Control
		Me.btnCalculateCache.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCalculateCache.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCalculateCache.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCalculateCache.Location = New System.Drawing.Point(32, 34)
		Me.btnCalculateCache.Name = "btnCalculateCache"
		Me.btnCalculateCache.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCalculateCache.Size = New System.Drawing.Size(429, 23)
		Me.btnCalculateCache.TabIndex = 84
		Me.btnCalculateCache.Text = "Calculate size of currently cached files"
		Me.lblCacheSize.BackColor = System.Drawing.SystemColors.Control
		Me.lblCacheSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCacheSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCacheSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCacheSize.Location = New System.Drawing.Point(640, 112)
		Me.lblCacheSize.Name = "lblCacheSize"
		Me.lblCacheSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCacheSize.Size = New System.Drawing.Size(88, 25)
		Me.lblCacheSize.TabIndex = 90
		Me.lblCacheSize.Text = "(MBytes:)"
		Me.lblNewCacheSize.BackColor = System.Drawing.SystemColors.Control
		Me.lblNewCacheSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNewCacheSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNewCacheSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNewCacheSize.Location = New System.Drawing.Point(480, 73)
		Me.lblNewCacheSize.Name = "lblNewCacheSize"
		Me.lblNewCacheSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNewCacheSize.Size = New System.Drawing.Size(142, 21)
		Me.lblNewCacheSize.TabIndex = 89
		Me.lblNewCacheSize.Text = "(new cache size:)"
		Me.lblNewCacheSize.Visible = False
		Me.lblCurrentCache.BackColor = System.Drawing.SystemColors.Control
		Me.lblCurrentCache.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCurrentCache.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCurrentCache.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCurrentCache.Location = New System.Drawing.Point(480, 34)
		Me.lblCurrentCache.Name = "lblCurrentCache"
		Me.lblCurrentCache.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCurrentCache.Size = New System.Drawing.Size(150, 23)
		Me.lblCurrentCache.TabIndex = 88
		Me.lblCurrentCache.Text = "(current cache size)"
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(32, 169)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(656, 24)
		Me.Label2.TabIndex = 87
		Me.Label2.Text = "Maximum thumbnail file cache in megabytes (from 100-3000 MB)"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.slideNEFSharpen.AutoSize = False
		Me.slideNEFSharpen.LargeChange = 50
		Me.slideNEFSharpen.Location = New System.Drawing.Point(40, 32)
		Me.slideNEFSharpen.Maximum = 500
		Me.slideNEFSharpen.Name = "slideNEFSharpen"
		Me.slideNEFSharpen.Size = New System.Drawing.Size(376, 30)
		Me.slideNEFSharpen.SmallChange = 10
		Me.slideNEFSharpen.TabIndex = 119
		Me.slideNEFSharpen.TickFrequency = 50
		Me.ToolTip1.SetToolTip(Me.slideNEFSharpen, "Amount to sharpen NEF images (150 is similar to Capture default)")
		Me.slideNEFSharpen.Value = 150
		Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
		Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnHelp.Location = New System.Drawing.Point(56, 537)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnHelp.Size = New System.Drawing.Size(146, 35)
		Me.btnHelp.TabIndex = 28
		Me.btnHelp.Text = "Help"
		Me.tbsOptions.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
		Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage0)
		Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage5)
		Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage3)
		Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage1)
		Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage2)
		Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage7)
		Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage6)
		Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage4)
		Me.tbsOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tbsOptions.ItemSize = New System.Drawing.Size(42, 18)
		Me.tbsOptions.Location = New System.Drawing.Point(12, 12)
		Me.tbsOptions.Name = "tbsOptions"
		Me.tbsOptions.SelectedIndex = 2
		Me.tbsOptions.Size = New System.Drawing.Size(860, 500)
		Me.tbsOptions.TabIndex = 15
		Me._tbsOptions_TabPage0.Controls.Add(Me._ctlFrames_0)
		Me._tbsOptions_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._tbsOptions_TabPage0.Name = "_tbsOptions_TabPage0"
		Me._tbsOptions_TabPage0.Size = New System.Drawing.Size(852, 474)
		Me._tbsOptions_TabPage0.TabIndex = 0
		Me._tbsOptions_TabPage0.Text = "User Information"
		Me._ctlFrames_0.BackColor = System.Drawing.SystemColors.Control
		Me._ctlFrames_0.Controls.Add(Me.editLogo)
		Me._ctlFrames_0.Controls.Add(Me.txtZipCode)
		Me._ctlFrames_0.Controls.Add(Me.txtState)
		Me._ctlFrames_0.Controls.Add(Me.txtBusinessName)
		Me._ctlFrames_0.Controls.Add(Me.txtCopyrightString)
		Me._ctlFrames_0.Controls.Add(Me.txtUserName)
		Me._ctlFrames_0.Controls.Add(Me.txtStreetAddress)
		Me._ctlFrames_0.Controls.Add(Me.txtCity)
		Me._ctlFrames_0.Controls.Add(Me._lblArray_9)
		Me._ctlFrames_0.Controls.Add(Me._lblArray_8)
		Me._ctlFrames_0.Controls.Add(Me._lblArray_7)
		Me._ctlFrames_0.Controls.Add(Me._lblArray_0)
		Me._ctlFrames_0.Controls.Add(Me._lblArray_1)
		Me._ctlFrames_0.Controls.Add(Me._lblArray_2)
		Me._ctlFrames_0.Controls.Add(Me.ctlSync)
		Me._ctlFrames_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._ctlFrames_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ctlFrames.SetIndex(Me._ctlFrames_0, CType(0, Short))
		Me._ctlFrames_0.Location = New System.Drawing.Point(16, 32)
		Me._ctlFrames_0.Name = "_ctlFrames_0"
		Me._ctlFrames_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._ctlFrames_0.Size = New System.Drawing.Size(688, 425)
		Me._ctlFrames_0.TabIndex = 19
		Me._ctlFrames_0.TabStop = False
		Me._ctlFrames_0.Text = "Name and Address"
		Me.editLogo.EditValue = "(no image set)"
		Me.editLogo.Location = New System.Drawing.Point(208, 320)
		Me.editLogo.Name = "editLogo"
		Me.editLogo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Right)})
		Me.editLogo.Size = New System.Drawing.Size(409, 22)
		Me.editLogo.TabIndex = 35
		Me.txtZipCode.AcceptsReturn = True
		Me.txtZipCode.AutoSize = False
		Me.txtZipCode.BackColor = System.Drawing.SystemColors.Window
		Me.txtZipCode.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtZipCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtZipCode.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtZipCode.Location = New System.Drawing.Point(536, 208)
		Me.txtZipCode.MaxLength = 0
		Me.txtZipCode.Name = "txtZipCode"
		Me.txtZipCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtZipCode.Size = New System.Drawing.Size(101, 39)
		Me.txtZipCode.TabIndex = 6
		Me.txtZipCode.Text = ""
		Me.txtState.AcceptsReturn = True
		Me.txtState.AutoSize = False
		Me.txtState.BackColor = System.Drawing.SystemColors.Window
		Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtState.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtState.Location = New System.Drawing.Point(416, 208)
		Me.txtState.MaxLength = 0
		Me.txtState.Name = "txtState"
		Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtState.Size = New System.Drawing.Size(101, 39)
		Me.txtState.TabIndex = 5
		Me.txtState.Text = ""
		Me.txtBusinessName.AcceptsReturn = True
		Me.txtBusinessName.AutoSize = False
		Me.txtBusinessName.BackColor = System.Drawing.SystemColors.Window
		Me.InitializeComponentPart2()
		Me.InitializeComponentPart3()
		Me.InitializeComponentPart4()
		Me.InitializeComponentPart5()
	End Sub
#End Region 
End Class
