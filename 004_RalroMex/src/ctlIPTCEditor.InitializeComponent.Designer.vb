Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class ctlIPTCEditor
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents _lblComments_29 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbPriority = New System.Windows.Forms.ComboBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.btnKeywords = New System.Windows.Forms.Button
        Me.lstIPTCKeywords = New System.Windows.Forms.ListBox
        Me.btnAddKeyword = New System.Windows.Forms.Button
        Me._lblComments_29 = New System.Windows.Forms.Label
        Me.btnRemoveKeyword = New System.Windows.Forms.Button
        Me.cmbKeywordList = New System.Windows.Forms.ComboBox
        Me.lblIPTCKeywords = New System.Windows.Forms.Label
        Me.txtIPTCCaption = New System.Windows.Forms.TextBox
        Me.lblIPTCObjectName = New System.Windows.Forms.ComboBox
        Me.lblIPTCCountry0 = New System.Windows.Forms.ComboBox
        Me.lblIPTCState = New System.Windows.Forms.ComboBox
        Me.lblIPTCCity = New System.Windows.Forms.ComboBox
        Me.lblIPTCByTitle = New System.Windows.Forms.ComboBox
        Me.lblIPTCByline = New System.Windows.Forms.ComboBox
        Me.lblIPTCSpecialInstructions = New System.Windows.Forms.ComboBox
        Me.lblIPTCSuppCategories = New System.Windows.Forms.ComboBox
        Me.lblIPTCCaptionWriter = New System.Windows.Forms.ComboBox
        Me.lblIPTCSource = New System.Windows.Forms.ComboBox
        Me.lblIPTCHeadline = New System.Windows.Forms.ComboBox
        Me.lblIPTCTransRef = New System.Windows.Forms.ComboBox
        Me.lblIPTCCredit = New System.Windows.Forms.ComboBox
        Me.lblIPTCCountry1 = New System.Windows.Forms.ComboBox
        Me.lblIPTCCopyright = New System.Windows.Forms.ComboBox
        Me.lblIPTCPriority = New System.Windows.Forms.Label
        Me._lblComments_25 = New System.Windows.Forms.Label
        Me._lblComments_26 = New System.Windows.Forms.Label
        Me._lblComments_30 = New System.Windows.Forms.Label
        Me._lblComments_31 = New System.Windows.Forms.Label
        Me._lblComments_32 = New System.Windows.Forms.Label
        Me._lblComments_33 = New System.Windows.Forms.Label
        Me._lblComments_34 = New System.Windows.Forms.Label
        Me.lblIPTCDateTimeLabel = New System.Windows.Forms.Label
        Me.lblIPTCInstrLabel = New System.Windows.Forms.Label
        Me._lblComments_37 = New System.Windows.Forms.Label
        Me.lblIPTCSourceLabel = New System.Windows.Forms.Label
        Me.lblIPTCHeadlineLabel = New System.Windows.Forms.Label
        Me.lblIPTCRefLabel = New System.Windows.Forms.Label
        Me._lblComments_42 = New System.Windows.Forms.Label
        Me._lblComments_43 = New System.Windows.Forms.Label
        Me.lblIPTCDateTime = New System.Windows.Forms.Label
        Me._lblComments_44 = New System.Windows.Forms.Label
        Me._lblComments_45 = New System.Windows.Forms.Label
        Me.lblComments = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.ctlIPTCDateTime = New System.Windows.Forms.DateTimePicker
        Me.txtEdit = New System.Windows.Forms.TextBox
        Me.btnRemoveCategory = New System.Windows.Forms.Button
        Me.btnAddCategory = New System.Windows.Forms.Button
        Me.cmbCategoryList = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnCategories = New System.Windows.Forms.Button
        Me.lstIPTCCategories = New System.Windows.Forms.ListBox
        Me.lblIPTCCategory = New System.Windows.Forms.ComboBox
        Me.Frame1.SuspendLayout()
        CType(Me.lblComments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbPriority
        '
        Me.cmbPriority.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmbPriority.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPriority.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPriority.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPriority.Location = New System.Drawing.Point(400, 40)
        Me.cmbPriority.Name = "cmbPriority"
        Me.cmbPriority.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPriority.Size = New System.Drawing.Size(72, 24)
        Me.cmbPriority.TabIndex = 1
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.btnKeywords)
        Me.Frame1.Controls.Add(Me.lstIPTCKeywords)
        Me.Frame1.Controls.Add(Me.btnAddKeyword)
        Me.Frame1.Controls.Add(Me._lblComments_29)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(352, 256)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(291, 112)
        Me.Frame1.TabIndex = 38
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Keywords:"
        '
        'btnKeywords
        '
        Me.btnKeywords.Location = New System.Drawing.Point(8, 24)
        Me.btnKeywords.Name = "btnKeywords"
        Me.btnKeywords.Size = New System.Drawing.Size(72, 24)
        Me.btnKeywords.TabIndex = 54
        Me.btnKeywords.Text = "Assign..."
        '
        'lstIPTCKeywords
        '
        Me.lstIPTCKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lstIPTCKeywords.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstIPTCKeywords.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstIPTCKeywords.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstIPTCKeywords.ItemHeight = 16
        Me.lstIPTCKeywords.Location = New System.Drawing.Point(88, 24)
        Me.lstIPTCKeywords.Name = "lstIPTCKeywords"
        Me.lstIPTCKeywords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstIPTCKeywords.Size = New System.Drawing.Size(192, 84)
        Me.lstIPTCKeywords.Sorted = True
        Me.lstIPTCKeywords.TabIndex = 43
        '
        'btnAddKeyword
        '
        Me.btnAddKeyword.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddKeyword.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAddKeyword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddKeyword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddKeyword.Location = New System.Drawing.Point(210, 23)
        Me.btnAddKeyword.Name = "btnAddKeyword"
        Me.btnAddKeyword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAddKeyword.Size = New System.Drawing.Size(71, 24)
        Me.btnAddKeyword.TabIndex = 41
        Me.btnAddKeyword.Text = "Add"
        Me.btnAddKeyword.Visible = False
        '
        '_lblComments_29
        '
        Me._lblComments_29.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_29.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_29, CType(29, Short))
        Me._lblComments_29.Location = New System.Drawing.Point(30, 23)
        Me._lblComments_29.Name = "_lblComments_29"
        Me._lblComments_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_29.Size = New System.Drawing.Size(41, 24)
        Me._lblComments_29.TabIndex = 40
        Me._lblComments_29.Text = "List:"
        Me._lblComments_29.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblComments_29.Visible = False
        '
        'btnRemoveKeyword
        '
        Me.btnRemoveKeyword.BackColor = System.Drawing.SystemColors.Control
        Me.btnRemoveKeyword.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRemoveKeyword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveKeyword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveKeyword.Location = New System.Drawing.Point(352, 376)
        Me.btnRemoveKeyword.Name = "btnRemoveKeyword"
        Me.btnRemoveKeyword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRemoveKeyword.Size = New System.Drawing.Size(71, 24)
        Me.btnRemoveKeyword.TabIndex = 44
        Me.btnRemoveKeyword.Text = "Remove"
        Me.btnRemoveKeyword.Visible = False
        '
        'cmbKeywordList
        '
        Me.cmbKeywordList.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmbKeywordList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbKeywordList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbKeywordList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbKeywordList.Location = New System.Drawing.Point(360, 384)
        Me.cmbKeywordList.Name = "cmbKeywordList"
        Me.cmbKeywordList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbKeywordList.Size = New System.Drawing.Size(121, 24)
        Me.cmbKeywordList.Sorted = True
        Me.cmbKeywordList.TabIndex = 18
        Me.cmbKeywordList.Visible = False
        '
        'lblIPTCKeywords
        '
        Me.lblIPTCKeywords.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCKeywords.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIPTCKeywords.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCKeywords.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCKeywords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIPTCKeywords.Location = New System.Drawing.Point(344, 384)
        Me.lblIPTCKeywords.Name = "lblIPTCKeywords"
        Me.lblIPTCKeywords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCKeywords.Size = New System.Drawing.Size(88, 35)
        Me.lblIPTCKeywords.TabIndex = 39
        Me.lblIPTCKeywords.Text = "Keywords"
        Me.lblIPTCKeywords.Visible = False
        '
        'txtIPTCCaption
        '
        Me.txtIPTCCaption.AcceptsReturn = True
        Me.txtIPTCCaption.AutoSize = False
        Me.txtIPTCCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtIPTCCaption.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIPTCCaption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIPTCCaption.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIPTCCaption.Location = New System.Drawing.Point(72, 200)
        Me.txtIPTCCaption.MaxLength = 0
        Me.txtIPTCCaption.Multiline = True
        Me.txtIPTCCaption.Name = "txtIPTCCaption"
        Me.txtIPTCCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIPTCCaption.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtIPTCCaption.Size = New System.Drawing.Size(256, 56)
        Me.txtIPTCCaption.TabIndex = 8
        Me.txtIPTCCaption.Text = ""
        '
        'lblIPTCObjectName
        '
        Me.lblIPTCObjectName.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCObjectName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCObjectName.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCObjectName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCObjectName.Location = New System.Drawing.Point(96, 8)
        Me.lblIPTCObjectName.Name = "lblIPTCObjectName"
        Me.lblIPTCObjectName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCObjectName.Size = New System.Drawing.Size(224, 24)
        Me.lblIPTCObjectName.TabIndex = 0
        '
        'lblIPTCCountry0
        '
        Me.lblIPTCCountry0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCountry0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCountry0.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCountry0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCountry0.Location = New System.Drawing.Point(560, 80)
        Me.lblIPTCCountry0.Name = "lblIPTCCountry0"
        Me.lblIPTCCountry0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCountry0.Size = New System.Drawing.Size(72, 24)
        Me.lblIPTCCountry0.TabIndex = 13
        '
        'lblIPTCState
        '
        Me.lblIPTCState.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCState.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCState.Location = New System.Drawing.Point(544, 40)
        Me.lblIPTCState.Name = "lblIPTCState"
        Me.lblIPTCState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCState.Size = New System.Drawing.Size(80, 24)
        Me.lblIPTCState.TabIndex = 11
        '
        'lblIPTCCity
        '
        Me.lblIPTCCity.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCity.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCity.Location = New System.Drawing.Point(400, 8)
        Me.lblIPTCCity.Name = "lblIPTCCity"
        Me.lblIPTCCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCity.Size = New System.Drawing.Size(224, 24)
        Me.lblIPTCCity.TabIndex = 10
        '
        'lblIPTCByTitle
        '
        Me.lblIPTCByTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCByTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCByTitle.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCByTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCByTitle.Location = New System.Drawing.Point(96, 104)
        Me.lblIPTCByTitle.Name = "lblIPTCByTitle"
        Me.lblIPTCByTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCByTitle.Size = New System.Drawing.Size(232, 24)
        Me.lblIPTCByTitle.TabIndex = 5
        '
        'lblIPTCByline
        '
        Me.lblIPTCByline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCByline.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCByline.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCByline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCByline.Location = New System.Drawing.Point(96, 72)
        Me.lblIPTCByline.Name = "lblIPTCByline"
        Me.lblIPTCByline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCByline.Size = New System.Drawing.Size(232, 24)
        Me.lblIPTCByline.TabIndex = 4
        '
        'lblIPTCSpecialInstructions
        '
        Me.lblIPTCSpecialInstructions.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCSpecialInstructions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCSpecialInstructions.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCSpecialInstructions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCSpecialInstructions.Location = New System.Drawing.Point(400, 160)
        Me.lblIPTCSpecialInstructions.Name = "lblIPTCSpecialInstructions"
        Me.lblIPTCSpecialInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCSpecialInstructions.Size = New System.Drawing.Size(231, 24)
        Me.lblIPTCSpecialInstructions.TabIndex = 15
        '
        'lblIPTCSuppCategories
        '
        Me.lblIPTCSuppCategories.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCSuppCategories.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCSuppCategories.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCSuppCategories.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCSuppCategories.Location = New System.Drawing.Point(368, 384)
        Me.lblIPTCSuppCategories.Name = "lblIPTCSuppCategories"
        Me.lblIPTCSuppCategories.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCSuppCategories.Size = New System.Drawing.Size(144, 24)
        Me.lblIPTCSuppCategories.TabIndex = 3
        Me.lblIPTCSuppCategories.Visible = False
        '
        'lblIPTCCaptionWriter
        '
        Me.lblIPTCCaptionWriter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCaptionWriter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCaptionWriter.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCaptionWriter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCaptionWriter.Location = New System.Drawing.Point(128, 376)
        Me.lblIPTCCaptionWriter.Name = "lblIPTCCaptionWriter"
        Me.lblIPTCCaptionWriter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCaptionWriter.Size = New System.Drawing.Size(200, 24)
        Me.lblIPTCCaptionWriter.TabIndex = 9
        '
        'lblIPTCSource
        '
        Me.lblIPTCSource.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCSource.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCSource.Location = New System.Drawing.Point(400, 224)
        Me.lblIPTCSource.Name = "lblIPTCSource"
        Me.lblIPTCSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCSource.Size = New System.Drawing.Size(231, 24)
        Me.lblIPTCSource.TabIndex = 17
        '
        'lblIPTCHeadline
        '
        Me.lblIPTCHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCHeadline.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCHeadline.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCHeadline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCHeadline.Location = New System.Drawing.Point(400, 120)
        Me.lblIPTCHeadline.Name = "lblIPTCHeadline"
        Me.lblIPTCHeadline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCHeadline.Size = New System.Drawing.Size(231, 24)
        Me.lblIPTCHeadline.TabIndex = 14
        '
        'lblIPTCTransRef
        '
        Me.lblIPTCTransRef.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCTransRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCTransRef.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCTransRef.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCTransRef.Location = New System.Drawing.Point(400, 192)
        Me.lblIPTCTransRef.Name = "lblIPTCTransRef"
        Me.lblIPTCTransRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCTransRef.Size = New System.Drawing.Size(231, 24)
        Me.lblIPTCTransRef.TabIndex = 16
        '
        'lblIPTCCredit
        '
        Me.lblIPTCCredit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCredit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCredit.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCredit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCredit.Location = New System.Drawing.Point(96, 168)
        Me.lblIPTCCredit.Name = "lblIPTCCredit"
        Me.lblIPTCCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCredit.Size = New System.Drawing.Size(232, 24)
        Me.lblIPTCCredit.TabIndex = 7
        '
        'lblIPTCCountry1
        '
        Me.lblIPTCCountry1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCountry1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCountry1.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCountry1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCountry1.Location = New System.Drawing.Point(400, 80)
        Me.lblIPTCCountry1.Name = "lblIPTCCountry1"
        Me.lblIPTCCountry1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCountry1.Size = New System.Drawing.Size(111, 24)
        Me.lblIPTCCountry1.TabIndex = 12
        '
        'lblIPTCCopyright
        '
        Me.lblIPTCCopyright.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCopyright.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCopyright.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCopyright.Location = New System.Drawing.Point(96, 136)
        Me.lblIPTCCopyright.Name = "lblIPTCCopyright"
        Me.lblIPTCCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCopyright.Size = New System.Drawing.Size(232, 24)
        Me.lblIPTCCopyright.TabIndex = 6
        '
        'lblIPTCPriority
        '
        Me.lblIPTCPriority.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCPriority.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCPriority.Enabled = False
        Me.lblIPTCPriority.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCPriority.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIPTCPriority.Location = New System.Drawing.Point(392, 384)
        Me.lblIPTCPriority.Name = "lblIPTCPriority"
        Me.lblIPTCPriority.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCPriority.Size = New System.Drawing.Size(81, 24)
        Me.lblIPTCPriority.TabIndex = 46
        Me.lblIPTCPriority.Visible = False
        '
        '_lblComments_25
        '
        Me._lblComments_25.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_25, CType(25, Short))
        Me._lblComments_25.Location = New System.Drawing.Point(8, 8)
        Me._lblComments_25.Name = "_lblComments_25"
        Me._lblComments_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_25.Size = New System.Drawing.Size(88, 26)
        Me._lblComments_25.TabIndex = 36
        Me._lblComments_25.Text = "Image Name:"
        Me._lblComments_25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_26
        '
        Me._lblComments_26.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_26, CType(26, Short))
        Me._lblComments_26.Location = New System.Drawing.Point(320, 40)
        Me._lblComments_26.Name = "_lblComments_26"
        Me._lblComments_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_26.Size = New System.Drawing.Size(72, 25)
        Me._lblComments_26.TabIndex = 35
        Me._lblComments_26.Text = "Priority:"
        Me._lblComments_26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_30
        '
        Me._lblComments_30.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_30.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_30.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_30, CType(30, Short))
        Me._lblComments_30.Location = New System.Drawing.Point(328, 80)
        Me._lblComments_30.Name = "_lblComments_30"
        Me._lblComments_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_30.Size = New System.Drawing.Size(64, 24)
        Me._lblComments_30.TabIndex = 33
        Me._lblComments_30.Text = "Country:"
        Me._lblComments_30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_31
        '
        Me._lblComments_31.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_31.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_31.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_31, CType(31, Short))
        Me._lblComments_31.Location = New System.Drawing.Point(496, 40)
        Me._lblComments_31.Name = "_lblComments_31"
        Me._lblComments_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_31.Size = New System.Drawing.Size(41, 24)
        Me._lblComments_31.TabIndex = 32
        Me._lblComments_31.Text = "State:"
        Me._lblComments_31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_32
        '
        Me._lblComments_32.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_32.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_32.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_32, CType(32, Short))
        Me._lblComments_32.Location = New System.Drawing.Point(352, 8)
        Me._lblComments_32.Name = "_lblComments_32"
        Me._lblComments_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_32.Size = New System.Drawing.Size(40, 25)
        Me._lblComments_32.TabIndex = 31
        Me._lblComments_32.Text = "City:"
        Me._lblComments_32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_33
        '
        Me._lblComments_33.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_33.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_33, CType(33, Short))
        Me._lblComments_33.Location = New System.Drawing.Point(24, 104)
        Me._lblComments_33.Name = "_lblComments_33"
        Me._lblComments_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_33.Size = New System.Drawing.Size(62, 16)
        Me._lblComments_33.TabIndex = 30
        Me._lblComments_33.Text = "ByTitle:"
        Me._lblComments_33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_34
        '
        Me._lblComments_34.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_34.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_34.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_34, CType(34, Short))
        Me._lblComments_34.Location = New System.Drawing.Point(24, 72)
        Me._lblComments_34.Name = "_lblComments_34"
        Me._lblComments_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_34.Size = New System.Drawing.Size(62, 16)
        Me._lblComments_34.TabIndex = 29
        Me._lblComments_34.Text = "Byline:"
        Me._lblComments_34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIPTCDateTimeLabel
        '
        Me.lblIPTCDateTimeLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblIPTCDateTimeLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCDateTimeLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCDateTimeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me.lblIPTCDateTimeLabel, CType(35, Short))
        Me.lblIPTCDateTimeLabel.Location = New System.Drawing.Point(16, 40)
        Me.lblIPTCDateTimeLabel.Name = "lblIPTCDateTimeLabel"
        Me.lblIPTCDateTimeLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCDateTimeLabel.Size = New System.Drawing.Size(80, 16)
        Me.lblIPTCDateTimeLabel.TabIndex = 28
        Me.lblIPTCDateTimeLabel.Text = "Date/Time:"
        Me.lblIPTCDateTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIPTCInstrLabel
        '
        Me.lblIPTCInstrLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblIPTCInstrLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCInstrLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCInstrLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me.lblIPTCInstrLabel, CType(36, Short))
        Me.lblIPTCInstrLabel.Location = New System.Drawing.Point(352, 152)
        Me.lblIPTCInstrLabel.Name = "lblIPTCInstrLabel"
        Me.lblIPTCInstrLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCInstrLabel.Size = New System.Drawing.Size(41, 24)
        Me.lblIPTCInstrLabel.TabIndex = 27
        Me.lblIPTCInstrLabel.Text = "Instr:"
        Me.lblIPTCInstrLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_37
        '
        Me._lblComments_37.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_37.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_37.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_37, CType(37, Short))
        Me._lblComments_37.Location = New System.Drawing.Point(16, 200)
        Me._lblComments_37.Name = "_lblComments_37"
        Me._lblComments_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_37.Size = New System.Drawing.Size(56, 25)
        Me._lblComments_37.TabIndex = 26
        Me._lblComments_37.Text = "Caption:"
        Me._lblComments_37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIPTCSourceLabel
        '
        Me.lblIPTCSourceLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblIPTCSourceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCSourceLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCSourceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me.lblIPTCSourceLabel, CType(38, Short))
        Me.lblIPTCSourceLabel.Location = New System.Drawing.Point(336, 216)
        Me.lblIPTCSourceLabel.Name = "lblIPTCSourceLabel"
        Me.lblIPTCSourceLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCSourceLabel.Size = New System.Drawing.Size(56, 24)
        Me.lblIPTCSourceLabel.TabIndex = 25
        Me.lblIPTCSourceLabel.Text = "Source:"
        Me.lblIPTCSourceLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIPTCHeadlineLabel
        '
        Me.lblIPTCHeadlineLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblIPTCHeadlineLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCHeadlineLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCHeadlineLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me.lblIPTCHeadlineLabel, CType(39, Short))
        Me.lblIPTCHeadlineLabel.Location = New System.Drawing.Point(320, 112)
        Me.lblIPTCHeadlineLabel.Name = "lblIPTCHeadlineLabel"
        Me.lblIPTCHeadlineLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCHeadlineLabel.Size = New System.Drawing.Size(71, 24)
        Me.lblIPTCHeadlineLabel.TabIndex = 24
        Me.lblIPTCHeadlineLabel.Text = "Headline:"
        Me.lblIPTCHeadlineLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIPTCRefLabel
        '
        Me.lblIPTCRefLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblIPTCRefLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCRefLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCRefLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me.lblIPTCRefLabel, CType(40, Short))
        Me.lblIPTCRefLabel.Location = New System.Drawing.Point(352, 184)
        Me.lblIPTCRefLabel.Name = "lblIPTCRefLabel"
        Me.lblIPTCRefLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCRefLabel.Size = New System.Drawing.Size(41, 25)
        Me.lblIPTCRefLabel.TabIndex = 23
        Me.lblIPTCRefLabel.Text = "Ref:"
        Me.lblIPTCRefLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_42
        '
        Me._lblComments_42.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_42.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_42.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_42, CType(42, Short))
        Me._lblComments_42.Location = New System.Drawing.Point(24, 168)
        Me._lblComments_42.Name = "_lblComments_42"
        Me._lblComments_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_42.Size = New System.Drawing.Size(64, 25)
        Me._lblComments_42.TabIndex = 22
        Me._lblComments_42.Text = "Credit:"
        Me._lblComments_42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_43
        '
        Me._lblComments_43.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_43.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_43.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_43, CType(43, Short))
        Me._lblComments_43.Location = New System.Drawing.Point(8, 376)
        Me._lblComments_43.Name = "_lblComments_43"
        Me._lblComments_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_43.Size = New System.Drawing.Size(112, 26)
        Me._lblComments_43.TabIndex = 21
        Me._lblComments_43.Text = "Caption Writer:"
        Me._lblComments_43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIPTCDateTime
        '
        Me.lblIPTCDateTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblIPTCDateTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCDateTime.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIPTCDateTime.Location = New System.Drawing.Point(96, 48)
        Me.lblIPTCDateTime.Name = "lblIPTCDateTime"
        Me.lblIPTCDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCDateTime.Size = New System.Drawing.Size(200, 24)
        Me.lblIPTCDateTime.TabIndex = 45
        '
        '_lblComments_44
        '
        Me._lblComments_44.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_44.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_44.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_44, CType(44, Short))
        Me._lblComments_44.Location = New System.Drawing.Point(512, 80)
        Me._lblComments_44.Name = "_lblComments_44"
        Me._lblComments_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_44.Size = New System.Drawing.Size(42, 25)
        Me._lblComments_44.TabIndex = 20
        Me._lblComments_44.Text = "Code:"
        Me._lblComments_44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_45
        '
        Me._lblComments_45.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_45.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_45.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_45, CType(45, Short))
        Me._lblComments_45.Location = New System.Drawing.Point(16, 136)
        Me._lblComments_45.Name = "_lblComments_45"
        Me._lblComments_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_45.Size = New System.Drawing.Size(72, 16)
        Me._lblComments_45.TabIndex = 19
        Me._lblComments_45.Text = "Copyright:"
        Me._lblComments_45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ctlIPTCDateTime
        '
        Me.ctlIPTCDateTime.CustomFormat = "MM/dd/yyyy, HH:mm:ss"
        Me.ctlIPTCDateTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlIPTCDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ctlIPTCDateTime.Location = New System.Drawing.Point(96, 40)
        Me.ctlIPTCDateTime.Name = "ctlIPTCDateTime"
        Me.ctlIPTCDateTime.TabIndex = 47
        Me.ctlIPTCDateTime.Visible = False
        '
        'txtEdit
        '
        Me.txtEdit.AcceptsReturn = True
        Me.txtEdit.AutoSize = False
        Me.txtEdit.BackColor = System.Drawing.SystemColors.Window
        Me.txtEdit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEdit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEdit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEdit.Location = New System.Drawing.Point(480, 376)
        Me.txtEdit.MaxLength = 0
        Me.txtEdit.Multiline = True
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEdit.Size = New System.Drawing.Size(112, 37)
        Me.txtEdit.TabIndex = 37
        Me.txtEdit.TabStop = False
        Me.txtEdit.Text = "Text1"
        Me.txtEdit.Visible = False
        '
        'btnRemoveCategory
        '
        Me.btnRemoveCategory.BackColor = System.Drawing.SystemColors.Control
        Me.btnRemoveCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRemoveCategory.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveCategory.Location = New System.Drawing.Point(368, 384)
        Me.btnRemoveCategory.Name = "btnRemoveCategory"
        Me.btnRemoveCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRemoveCategory.Size = New System.Drawing.Size(71, 24)
        Me.btnRemoveCategory.TabIndex = 51
        Me.btnRemoveCategory.Text = "Remove"
        Me.btnRemoveCategory.Visible = False
        '
        'btnAddCategory
        '
        Me.btnAddCategory.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAddCategory.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddCategory.Location = New System.Drawing.Point(368, 384)
        Me.btnAddCategory.Name = "btnAddCategory"
        Me.btnAddCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAddCategory.Size = New System.Drawing.Size(71, 24)
        Me.btnAddCategory.TabIndex = 50
        Me.btnAddCategory.Text = "Add"
        Me.btnAddCategory.Visible = False
        '
        'cmbCategoryList
        '
        Me.cmbCategoryList.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmbCategoryList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbCategoryList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCategoryList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbCategoryList.Location = New System.Drawing.Point(384, 384)
        Me.cmbCategoryList.Name = "cmbCategoryList"
        Me.cmbCategoryList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbCategoryList.Size = New System.Drawing.Size(144, 24)
        Me.cmbCategoryList.Sorted = True
        Me.cmbCategoryList.TabIndex = 52
        Me.cmbCategoryList.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnCategories)
        Me.GroupBox1.Controls.Add(Me.lstIPTCCategories)
        Me.GroupBox1.Controls.Add(Me.lblIPTCCategory)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 256)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 112)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "IPTC Categories:"
        '
        'btnCategories
        '
        Me.btnCategories.Location = New System.Drawing.Point(16, 56)
        Me.btnCategories.Name = "btnCategories"
        Me.btnCategories.Size = New System.Drawing.Size(72, 24)
        Me.btnCategories.TabIndex = 58
        Me.btnCategories.Text = "Assign..."
        '
        'lstIPTCCategories
        '
        Me.lstIPTCCategories.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lstIPTCCategories.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstIPTCCategories.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstIPTCCategories.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstIPTCCategories.ItemHeight = 16
        Me.lstIPTCCategories.Location = New System.Drawing.Point(92, 24)
        Me.lstIPTCCategories.Name = "lstIPTCCategories"
        Me.lstIPTCCategories.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstIPTCCategories.Size = New System.Drawing.Size(224, 84)
        Me.lstIPTCCategories.Sorted = True
        Me.lstIPTCCategories.TabIndex = 56
        '
        'lblIPTCCategory
        '
        Me.lblIPTCCategory.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPTCCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIPTCCategory.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIPTCCategory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblIPTCCategory.Location = New System.Drawing.Point(16, 24)
        Me.lblIPTCCategory.Name = "lblIPTCCategory"
        Me.lblIPTCCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIPTCCategory.Size = New System.Drawing.Size(72, 24)
        Me.lblIPTCCategory.TabIndex = 54
        '
        'ctlIPTCEditor
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmbCategoryList)
        Me.Controls.Add(Me.btnRemoveCategory)
        Me.Controls.Add(Me.btnAddCategory)
        Me.Controls.Add(Me.ctlIPTCDateTime)
        Me.Controls.Add(Me.cmbPriority)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.txtIPTCCaption)
        Me.Controls.Add(Me.lblIPTCObjectName)
        Me.Controls.Add(Me.lblIPTCCountry0)
        Me.Controls.Add(Me.lblIPTCState)
        Me.Controls.Add(Me.lblIPTCCity)
        Me.Controls.Add(Me.lblIPTCByTitle)
        Me.Controls.Add(Me.lblIPTCByline)
        Me.Controls.Add(Me.lblIPTCSpecialInstructions)
        Me.Controls.Add(Me.lblIPTCSuppCategories)
        Me.Controls.Add(Me.lblIPTCCaptionWriter)
        Me.Controls.Add(Me.lblIPTCSource)
        Me.Controls.Add(Me.lblIPTCHeadline)
        Me.Controls.Add(Me.lblIPTCTransRef)
        Me.Controls.Add(Me.lblIPTCCredit)
        Me.Controls.Add(Me.lblIPTCCountry1)
        Me.Controls.Add(Me.lblIPTCCopyright)
        Me.Controls.Add(Me.lblIPTCPriority)
        Me.Controls.Add(Me._lblComments_25)
        Me.Controls.Add(Me._lblComments_26)
        Me.Controls.Add(Me._lblComments_30)
        Me.Controls.Add(Me._lblComments_31)
        Me.Controls.Add(Me._lblComments_32)
        Me.Controls.Add(Me._lblComments_33)
        Me.Controls.Add(Me._lblComments_34)
        Me.Controls.Add(Me.lblIPTCDateTimeLabel)
        Me.Controls.Add(Me.lblIPTCInstrLabel)
        Me.Controls.Add(Me._lblComments_37)
        Me.Controls.Add(Me.lblIPTCSourceLabel)
        Me.Controls.Add(Me.lblIPTCHeadlineLabel)
        Me.Controls.Add(Me.lblIPTCRefLabel)
        Me.Controls.Add(Me._lblComments_42)
        Me.Controls.Add(Me._lblComments_43)
        Me.Controls.Add(Me.lblIPTCDateTime)
        Me.Controls.Add(Me._lblComments_44)
        Me.Controls.Add(Me._lblComments_45)
        Me.Controls.Add(Me.btnRemoveKeyword)
        Me.Controls.Add(Me.cmbKeywordList)
        Me.Controls.Add(Me.lblIPTCKeywords)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctlIPTCEditor"
        Me.Size = New System.Drawing.Size(648, 408)
        Me.Frame1.ResumeLayout(False)
        CType(Me.lblComments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
