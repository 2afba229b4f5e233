Partial Class frmFindImage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It must be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFindImage))
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnDisplay = New System.Windows.Forms.Button
        Me._Frame1_0 = New System.Windows.Forms.GroupBox
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.txtSearchCamera = New System.Windows.Forms.TextBox
        Me.txtSearchWB = New System.Windows.Forms.TextBox
        Me.txtSearchKeywords = New System.Windows.Forms.TextBox
        Me.txtSearchName = New System.Windows.Forms.TextBox
        Me.txtSearchCaption = New System.Windows.Forms.TextBox
        Me.Line1 = New System.Windows.Forms.Label
        Me._Label1_5 = New System.Windows.Forms.Label
        Me._Label1_4 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._Label1_3 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._Frame2_1 = New System.Windows.Forms.GroupBox
        Me.chkCalendarTo = New System.Windows.Forms.CheckBox
        Me.ctlCalendarTo = New System.Windows.Forms.DateTimePicker
        Me._Frame2_0 = New System.Windows.Forms.GroupBox
        Me.ctlCalendarFrom = New System.Windows.Forms.DateTimePicker
        Me.chkCalendarFrom = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnClear = New System.Windows.Forms.Button
        Me.treeCategories = New DevExpress.XtraTreeList.TreeList
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.gridImagesControl = New DevExpress.XtraGrid.GridControl
        Me.gridImages = New DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView
        Me.bandImage = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandEXIF = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandIPTC = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandGPS = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandAdditional = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.btnViewCaptions = New System.Windows.Forms.Button
        Me.boxPreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.Label4 = New System.Windows.Forms.Label
        Me.barMgr = New DevExpress.XtraBars.BarManager
        Me.barStatus = New DevExpress.XtraBars.Bar
        Me.lblStatus = New DevExpress.XtraBars.BarStaticItem
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.chkCategories = New System.Windows.Forms.CheckBox
        Me.chkKeywords = New System.Windows.Forms.CheckBox
        Me.btnPrintReport = New System.Windows.Forms.Button
        Me.btnHTML = New System.Windows.Forms.Button
        Me.btnExportXLS = New System.Windows.Forms.Button
        Me.btnExportText = New System.Windows.Forms.Button
        Me.ctlSearchFolder = New AxEvreVan.AxDorraFenShTree
        Me.chkSearchFolder = New System.Windows.Forms.CheckBox
        Me.ctlDateFrom = New DevExpress.XtraEditors.DateEdit
        Me.ctlDateTo = New DevExpress.XtraEditors.DateEdit
        Me.chkDateAfter = New DevExpress.XtraEditors.CheckEdit
        Me.chkDateBefore = New DevExpress.XtraEditors.CheckEdit
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnClearCategories = New System.Windows.Forms.Button
        Me.btnClearKeywords = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtInFileName = New System.Windows.Forms.TextBox
        Me.btnHelp = New System.Windows.Forms.Button
        Me.txtInCaption = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkPriority = New DevExpress.XtraEditors.CheckEdit
        Me.lstKeywords = New DevExpress.XtraTreeList.TreeList
        Me.btnExportPDF = New System.Windows.Forms.Button
        Me._Frame1_0.SuspendLayout()
        Me._Frame2_1.SuspendLayout()
        Me._Frame2_0.SuspendLayout()
        CType(Me.treeCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridImagesControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlSearchFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDateFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDateTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDateAfter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDateBefore.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPriority.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstKeywords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(888, 16)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(136, 33)
        Me.btnFind.TabIndex = 3
        Me.btnFind.Text = "Find"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(888, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(136, 31)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Close"
        '
        'btnDisplay
        '
        Me.btnDisplay.Location = New System.Drawing.Point(888, 56)
        Me.btnDisplay.Name = "btnDisplay"
        Me.btnDisplay.Size = New System.Drawing.Size(136, 24)
        Me.btnDisplay.TabIndex = 5
        Me.btnDisplay.Text = "Display"
        '
        '_Frame1_0
        '
        Me._Frame1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_0.Controls.Add(Me.Text2)
        Me._Frame1_0.Controls.Add(Me.txtSearchCamera)
        Me._Frame1_0.Controls.Add(Me.txtSearchWB)
        Me._Frame1_0.Controls.Add(Me.txtSearchKeywords)
        Me._Frame1_0.Controls.Add(Me.txtSearchName)
        Me._Frame1_0.Controls.Add(Me.txtSearchCaption)
        Me._Frame1_0.Controls.Add(Me.Line1)
        Me._Frame1_0.Controls.Add(Me._Label1_5)
        Me._Frame1_0.Controls.Add(Me._Label1_4)
        Me._Frame1_0.Controls.Add(Me._Label1_1)
        Me._Frame1_0.Controls.Add(Me._Label1_3)
        Me._Frame1_0.Controls.Add(Me._Label1_0)
        Me._Frame1_0.Controls.Add(Me._Label1_2)
        Me._Frame1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame1_0.Location = New System.Drawing.Point(125, 415)
        Me._Frame1_0.Name = "_Frame1_0"
        Me._Frame1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_0.Size = New System.Drawing.Size(423, 163)
        Me._Frame1_0.TabIndex = 8
        Me._Frame1_0.TabStop = False
        Me._Frame1_0.Text = "Strings to find in Image information:"
        Me._Frame1_0.Visible = False
        '
        'Text2
        '
        Me.Text2.AcceptsReturn = True
        Me.Text2.AutoSize = False
        Me.Text2.BackColor = System.Drawing.SystemColors.Window
        Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text2.Location = New System.Drawing.Point(280, 128)
        Me.Text2.MaxLength = 0
        Me.Text2.Name = "Text2"
        Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text2.Size = New System.Drawing.Size(80, 24)
        Me.Text2.TabIndex = 31
        Me.Text2.Text = ""
        Me.Text2.Visible = False
        '
        'txtSearchCamera
        '
        Me.txtSearchCamera.AcceptsReturn = True
        Me.txtSearchCamera.AutoSize = False
        Me.txtSearchCamera.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchCamera.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchCamera.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchCamera.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchCamera.Location = New System.Drawing.Point(152, 128)
        Me.txtSearchCamera.MaxLength = 0
        Me.txtSearchCamera.Name = "txtSearchCamera"
        Me.txtSearchCamera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchCamera.Size = New System.Drawing.Size(96, 24)
        Me.txtSearchCamera.TabIndex = 29
        Me.txtSearchCamera.Text = ""
        '
        'txtSearchWB
        '
        Me.txtSearchWB.AcceptsReturn = True
        Me.txtSearchWB.AutoSize = False
        Me.txtSearchWB.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchWB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchWB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchWB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchWB.Location = New System.Drawing.Point(16, 128)
        Me.txtSearchWB.MaxLength = 0
        Me.txtSearchWB.Name = "txtSearchWB"
        Me.txtSearchWB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchWB.Size = New System.Drawing.Size(104, 24)
        Me.txtSearchWB.TabIndex = 28
        Me.txtSearchWB.Text = ""
        '
        'txtSearchKeywords
        '
        Me.txtSearchKeywords.AcceptsReturn = True
        Me.txtSearchKeywords.AutoSize = False
        Me.txtSearchKeywords.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchKeywords.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchKeywords.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchKeywords.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchKeywords.Location = New System.Drawing.Point(280, 72)
        Me.txtSearchKeywords.MaxLength = 0
        Me.txtSearchKeywords.Name = "txtSearchKeywords"
        Me.txtSearchKeywords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchKeywords.Size = New System.Drawing.Size(80, 25)
        Me.txtSearchKeywords.TabIndex = 2
        Me.txtSearchKeywords.Text = ""
        '
        'txtSearchName
        '
        Me.txtSearchName.AcceptsReturn = True
        Me.txtSearchName.AutoSize = False
        Me.txtSearchName.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchName.Location = New System.Drawing.Point(14, 72)
        Me.txtSearchName.MaxLength = 0
        Me.txtSearchName.Name = "txtSearchName"
        Me.txtSearchName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchName.Size = New System.Drawing.Size(106, 24)
        Me.txtSearchName.TabIndex = 0
        Me.txtSearchName.Text = ""
        '
        'txtSearchCaption
        '
        Me.txtSearchCaption.AcceptsReturn = True
        Me.txtSearchCaption.AutoSize = False
        Me.txtSearchCaption.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchCaption.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchCaption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchCaption.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchCaption.Location = New System.Drawing.Point(152, 72)
        Me.txtSearchCaption.MaxLength = 0
        Me.txtSearchCaption.Name = "txtSearchCaption"
        Me.txtSearchCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchCaption.Size = New System.Drawing.Size(96, 25)
        Me.txtSearchCaption.TabIndex = 1
        Me.txtSearchCaption.Text = ""
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(210, 1722)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(9238, 3)
        Me.Line1.TabIndex = 32
        '
        '_Label1_5
        '
        Me._Label1_5.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_5.Location = New System.Drawing.Point(288, 104)
        Me._Label1_5.Name = "_Label1_5"
        Me._Label1_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_5.Size = New System.Drawing.Size(56, 16)
        Me._Label1_5.TabIndex = 32
        Me._Label1_5.Text = "in ..."
        Me._Label1_5.Visible = False
        '
        '_Label1_4
        '
        Me._Label1_4.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_4.Location = New System.Drawing.Point(152, 104)
        Me._Label1_4.Name = "_Label1_4"
        Me._Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_4.Size = New System.Drawing.Size(128, 16)
        Me._Label1_4.TabIndex = 30
        Me._Label1_4.Text = "in Make or Model"
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(16, 104)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(112, 16)
        Me._Label1_1.TabIndex = 27
        Me._Label1_1.Text = "in White Balance"
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_3.Location = New System.Drawing.Point(280, 40)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(126, 21)
        Me._Label1_3.TabIndex = 12
        Me._Label1_3.Text = "in Image Keywords"
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(14, 43)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(122, 30)
        Me._Label1_0.TabIndex = 10
        Me._Label1_0.Text = "in image file name:"
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_2.Location = New System.Drawing.Point(152, 40)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(128, 21)
        Me._Label1_2.TabIndex = 9
        Me._Label1_2.Text = "in Image Caption:"
        '
        '_Frame2_1
        '
        Me._Frame2_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_1.Controls.Add(Me.chkCalendarTo)
        Me._Frame2_1.Controls.Add(Me.ctlCalendarTo)
        Me._Frame2_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_1.Location = New System.Drawing.Point(768, 471)
        Me._Frame2_1.Name = "_Frame2_1"
        Me._Frame2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_1.Size = New System.Drawing.Size(184, 64)
        Me._Frame2_1.TabIndex = 16
        Me._Frame2_1.TabStop = False
        Me._Frame2_1.Visible = False
        '
        'chkCalendarTo
        '
        Me.chkCalendarTo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalendarTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalendarTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalendarTo.Location = New System.Drawing.Point(16, 8)
        Me.chkCalendarTo.Name = "chkCalendarTo"
        Me.chkCalendarTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalendarTo.Size = New System.Drawing.Size(160, 16)
        Me.chkCalendarTo.TabIndex = 19
        Me.chkCalendarTo.Text = "captured on or before:"
        '
        'ctlCalendarTo
        '
        Me.ctlCalendarTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarTo.Location = New System.Drawing.Point(16, 32)
        Me.ctlCalendarTo.Name = "ctlCalendarTo"
        Me.ctlCalendarTo.Size = New System.Drawing.Size(144, 23)
        Me.ctlCalendarTo.TabIndex = 0
        '
        '_Frame2_0
        '
        Me._Frame2_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_0.Controls.Add(Me.ctlCalendarFrom)
        Me._Frame2_0.Controls.Add(Me.chkCalendarFrom)
        Me._Frame2_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_0.Location = New System.Drawing.Point(538, 452)
        Me._Frame2_0.Name = "_Frame2_0"
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Size = New System.Drawing.Size(183, 65)
        Me._Frame2_0.TabIndex = 15
        Me._Frame2_0.TabStop = False
        Me._Frame2_0.Visible = False
        '
        'ctlCalendarFrom
        '
        Me.ctlCalendarFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarFrom.Location = New System.Drawing.Point(16, 32)
        Me.ctlCalendarFrom.Name = "ctlCalendarFrom"
        Me.ctlCalendarFrom.Size = New System.Drawing.Size(152, 23)
        Me.ctlCalendarFrom.TabIndex = 18
        '
        'chkCalendarFrom
        '
        Me.chkCalendarFrom.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalendarFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalendarFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalendarFrom.Location = New System.Drawing.Point(16, 8)
        Me.chkCalendarFrom.Name = "chkCalendarFrom"
        Me.chkCalendarFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalendarFrom.Size = New System.Drawing.Size(144, 16)
        Me.chkCalendarFrom.TabIndex = 17
        Me.chkCalendarFrom.Text = "captured on or after:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(19, 314)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(528, 24)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Results: Use columns to further filter, sort or group your Images"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(888, 88)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(136, 23)
        Me.btnClear.TabIndex = 21
        Me.btnClear.Text = "Clear Search Terms"
        '
        'treeCategories
        '
        Me.treeCategories.BehaviorOptions = CType(70948, DevExpress.XtraTreeList.BehaviorOptionsFlags)
        Me.treeCategories.BestFitVisibleOnly = True
        Me.treeCategories.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeCategories.GroupButtonSize = 8
        Me.treeCategories.KeyFieldName = ""
        Me.treeCategories.Location = New System.Drawing.Point(19, 88)
        Me.treeCategories.Name = "treeCategories"
        Me.treeCategories.ParentFieldName = ""
        Me.treeCategories.PreviewFieldName = "CategoryName"
        Me.treeCategories.Size = New System.Drawing.Size(197, 216)
        Me.treeCategories.Styles.AddReplace("Preview", New DevExpress.Utils.ViewStyle("Preview", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, True, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("FooterPanel", New DevExpress.Utils.ViewStyle("FooterPanel", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(3, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("GroupButton", New DevExpress.Utils.ViewStyle("GroupButton", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("EvenRow", New DevExpress.Utils.ViewStyle("EvenRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 6.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("TreeLine", New DevExpress.Utils.ViewStyle("TreeLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("PressedColumn", New DevExpress.Utils.ViewStyle("PressedColumn", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "HeaderPanel", CType(35, DevExpress.Utils.StyleOptions), True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(70, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("HideSelectionRow", New DevExpress.Utils.ViewStyle("HideSelectionRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(187, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("GroupFooter", New DevExpress.Utils.ViewStyle("GroupFooter", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(3, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(184, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("HorzLine", New DevExpress.Utils.ViewStyle("HorzLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(70, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("HeaderPanel", New DevExpress.Utils.ViewStyle("HeaderPanel", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("Empty", New DevExpress.Utils.ViewStyle("Empty", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(194, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("VertLine", New DevExpress.Utils.ViewStyle("VertLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(70, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("FocusedCell", New DevExpress.Utils.ViewStyle("FocusedCell", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(187, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("OddRow", New DevExpress.Utils.ViewStyle("OddRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 6.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(215, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("SelectedRow", New DevExpress.Utils.ViewStyle("SelectedRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(187, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(80, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("FocusedRow", New DevExpress.Utils.ViewStyle("FocusedRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 6.0!), "", CType(0, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(70, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.Styles.AddReplace("Row", New DevExpress.Utils.ViewStyle("Row", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 6.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.treeCategories.TabIndex = 24
        Me.treeCategories.Text = "Collection Tree"
        Me.treeCategories.ViewOptions = CType(5188, DevExpress.XtraTreeList.ViewOptionsFlags)
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AllowFocused = False
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.BorderStyle = CType(0, DevExpress.XtraEditors.Controls.BorderStyles)
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'gridImagesControl
        '
        Me.gridImagesControl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gridImagesControl.EmbeddedNavigator.Name = ""
        Me.gridImagesControl.Location = New System.Drawing.Point(0, 345)
        Me.gridImagesControl.MainView = Me.gridImages
        Me.gridImagesControl.Name = "gridImagesControl"
        Me.gridImagesControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2})
        Me.gridImagesControl.Size = New System.Drawing.Size(1056, 280)
        Me.gridImagesControl.Styles.AddReplace("Preview", New DevExpress.Utils.ViewStyleEx("Preview", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", True, True, False, CType(1, DevExpress.Utils.HorzAlignment), CType(1, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(247, Byte), Integer)), System.Drawing.Color.Teal, System.Drawing.Color.White, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("FooterPanel", New DevExpress.Utils.ViewStyleEx("FooterPanel", "Grid", "", True, False, False, CType(3, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("GroupButton", New DevExpress.Utils.ViewStyleEx("GroupButton", "Grid", System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("FixedLine", New DevExpress.Utils.ViewStyleEx("FixedLine", "Grid", System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(34, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("EvenRow", New DevExpress.Utils.ViewStyleEx("EvenRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), CType(3, DevExpress.Utils.StyleOptions), System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.GhostWhite, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal))
        Me.gridImagesControl.Styles.AddReplace("HideSelectionRow", New DevExpress.Utils.ViewStyleEx("HideSelectionRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), CType(187, DevExpress.Utils.StyleOptions), System.Drawing.Color.Gray, System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("HeaderPanel", New DevExpress.Utils.ViewStyleEx("HeaderPanel", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("GroupPanel", New DevExpress.Utils.ViewStyleEx("GroupPanel", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.White, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("Row", New DevExpress.Utils.ViewStyleEx("Row", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), CType(1, DevExpress.Utils.StyleOptions), System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("GroupFooter", New DevExpress.Utils.ViewStyleEx("GroupFooter", "Grid", "", True, False, False, CType(3, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(197, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("FilterCloseButton", New DevExpress.Utils.ViewStyleEx("FilterCloseButton", "Grid", System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(164, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal))
        Me.gridImagesControl.Styles.AddReplace("GroupRow", New DevExpress.Utils.ViewStyleEx("GroupRow", "Grid", "", True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("ColumnFilterButton", New DevExpress.Utils.ViewStyleEx("ColumnFilterButton", "Grid", System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Gray, System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("Empty", New DevExpress.Utils.ViewStyleEx("Empty", "Grid", System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("VertLine", New DevExpress.Utils.ViewStyleEx("VertLine", "Grid", "", True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("FocusedCell", New DevExpress.Utils.ViewStyleEx("FocusedCell", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), CType(187, DevExpress.Utils.StyleOptions), System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("OddRow", New DevExpress.Utils.ViewStyleEx("OddRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), CType(3, DevExpress.Utils.StyleOptions), System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(221, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.White, System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal))
        Me.gridImagesControl.Styles.AddReplace("SelectedRow", New DevExpress.Utils.ViewStyleEx("SelectedRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), CType(187, DevExpress.Utils.StyleOptions), System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("FocusedRow", New DevExpress.Utils.ViewStyleEx("FocusedRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), CType(187, DevExpress.Utils.StyleOptions), System.Drawing.Color.Teal, System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("HorzLine", New DevExpress.Utils.ViewStyleEx("HorzLine", "Grid", System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("FilterPanel", New DevExpress.Utils.ViewStyleEx("FilterPanel", "Grid", "", True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(74, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal))
        Me.gridImagesControl.Styles.AddReplace("RowSeparator", New DevExpress.Utils.ViewStyleEx("RowSeparator", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), CType(1, DevExpress.Utils.StyleOptions), System.Drawing.Color.White, System.Drawing.Color.Gray, System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("ColumnFilterButtonActive", New DevExpress.Utils.ViewStyleEx("ColumnFilterButtonActive", "Grid", System.Drawing.Color.LightGray, System.Drawing.Color.Blue, System.Drawing.Color.WhiteSmoke, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.Styles.AddReplace("DetailTip", New DevExpress.Utils.ViewStyleEx("DetailTip", "Grid", System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridImagesControl.TabIndex = 25
        Me.gridImagesControl.Text = "GridControl1"
        '
        'gridImages
        '
        Me.gridImages.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.bandImage, Me.bandEXIF, Me.bandIPTC, Me.bandGPS, Me.bandAdditional})
        Me.gridImages.GridControl = Me.gridImagesControl
        Me.gridImages.Name = "gridImages"
        Me.gridImages.OptionsPrint.PrintDetails = True
        Me.gridImages.OptionsView.ShowGroupedColumns = False
        '
        'bandImage
        '
        Me.bandImage.Caption = "Image"
        Me.bandImage.Name = "bandImage"
        Me.bandImage.Width = 235
        '
        'bandEXIF
        '
        Me.bandEXIF.Caption = "Shooting (EXIF) Data"
        Me.bandEXIF.Name = "bandEXIF"
        Me.bandEXIF.Width = 209
        '
        'bandIPTC
        '
        Me.bandIPTC.Caption = "Caption (IPTC) Data"
        Me.bandIPTC.Name = "bandIPTC"
        Me.bandIPTC.Width = 87
        '
        'bandGPS
        '
        Me.bandGPS.Caption = "Location (GPS) Data"
        Me.bandGPS.Name = "bandGPS"
        Me.bandGPS.Width = 87
        '
        'bandAdditional
        '
        Me.bandAdditional.Caption = "Additional Info"
        Me.bandAdditional.Name = "bandAdditional"
        Me.bandAdditional.Width = 91
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AllowFocused = False
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.BorderStyle = CType(0, DevExpress.XtraEditors.Controls.BorderStyles)
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'btnViewCaptions
        '
        Me.btnViewCaptions.Location = New System.Drawing.Point(552, 314)
        Me.btnViewCaptions.Name = "btnViewCaptions"
        Me.btnViewCaptions.Size = New System.Drawing.Size(96, 26)
        Me.btnViewCaptions.TabIndex = 27
        Me.btnViewCaptions.Text = "View Captions"
        '
        'boxPreview
        '
        Me.boxPreview.AutoZoom = CType(1, Atalasoft.Imaging.WinControls.AutoZoomMode)
        Me.boxPreview.DisplayProfile = Nothing
        Me.boxPreview.Location = New System.Drawing.Point(672, 200)
        Me.boxPreview.Magnifier.BackColor = System.Drawing.Color.White
        Me.boxPreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.boxPreview.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.boxPreview.Name = "boxPreview"
        Me.boxPreview.OutputProfile = Nothing
        Me.boxPreview.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.boxPreview.ScrollSize = New System.Drawing.Size(0, 0)
        Me.boxPreview.Selection = Nothing
        Me.boxPreview.Size = New System.Drawing.Size(208, 136)
        Me.boxPreview.TabIndex = 28
        Me.boxPreview.Text = "PictureBox1"
        Me.boxPreview.ZoomRectangle = Nothing
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(640, 24)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Select one or more categories && Keywords to search for, then press Find..."
        '
        'barMgr
        '
        Me.barMgr.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barStatus})
        Me.barMgr.DockControls.Add(Me.BarDockControl1)
        Me.barMgr.DockControls.Add(Me.BarDockControl2)
        Me.barMgr.DockControls.Add(Me.BarDockControl3)
        Me.barMgr.DockControls.Add(Me.BarDockControl4)
        Me.barMgr.Form = Me
        Me.barMgr.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.lblStatus})
        Me.barMgr.MaxItemId = 1
        '
        'barStatus
        '
        Me.barStatus.BarName = "Status Bar"
        Me.barStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.barStatus.DockCol = 0
        Me.barStatus.DockRow = 0
        Me.barStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.barStatus.FloatLocation = New System.Drawing.Point(181, 823)
        Me.barStatus.FloatSize = New System.Drawing.Size(46, 22)
        Me.barStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.lblStatus)})
        Me.barStatus.Offset = 574
        Me.barStatus.Text = "Status Bar"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.lblStatus.Border = CType(6, DevExpress.XtraEditors.Controls.BorderStyles)
        Me.lblStatus.Caption = "Status Information"
        Me.lblStatus.Id = 0
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.TextAlignment = System.Drawing.StringAlignment.Near
        Me.lblStatus.Width = 32
        '
        'chkCategories
        '
        Me.chkCategories.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategories.Location = New System.Drawing.Point(24, 56)
        Me.chkCategories.Name = "chkCategories"
        Me.chkCategories.Size = New System.Drawing.Size(184, 24)
        Me.chkCategories.TabIndex = 31
        Me.chkCategories.Text = "In Collection(s):"
        Me.chkCategories.Visible = False
        '
        'chkKeywords
        '
        Me.chkKeywords.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeywords.Location = New System.Drawing.Point(248, 56)
        Me.chkKeywords.Name = "chkKeywords"
        Me.chkKeywords.Size = New System.Drawing.Size(152, 24)
        Me.chkKeywords.TabIndex = 32
        Me.chkKeywords.Text = "With Keywords:"
        Me.chkKeywords.Visible = False
        '
        'btnPrintReport
        '
        Me.btnPrintReport.Location = New System.Drawing.Point(928, 192)
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnPrintReport.Size = New System.Drawing.Size(96, 24)
        Me.btnPrintReport.TabIndex = 33
        Me.btnPrintReport.Text = "Print Report"
        '
        'btnHTML
        '
        Me.btnHTML.Location = New System.Drawing.Point(928, 224)
        Me.btnHTML.Name = "btnHTML"
        Me.btnHTML.Size = New System.Drawing.Size(96, 23)
        Me.btnHTML.TabIndex = 34
        Me.btnHTML.Text = "Create HTML"
        '
        'btnExportXLS
        '
        Me.btnExportXLS.Location = New System.Drawing.Point(928, 256)
        Me.btnExportXLS.Name = "btnExportXLS"
        Me.btnExportXLS.Size = New System.Drawing.Size(96, 23)
        Me.btnExportXLS.TabIndex = 35
        Me.btnExportXLS.Text = "Export Excel"
        '
        'btnExportText
        '
        Me.btnExportText.Location = New System.Drawing.Point(928, 288)
        Me.btnExportText.Name = "btnExportText"
        Me.btnExportText.Size = New System.Drawing.Size(96, 23)
        Me.btnExportText.TabIndex = 36
        Me.btnExportText.Text = "Export Text"
        '
        'ctlSearchFolder
        '
        Me.ctlSearchFolder.Location = New System.Drawing.Point(424, 88)
        Me.ctlSearchFolder.Name = "ctlSearchFolder"
        Me.ctlSearchFolder.OcxState = CType(resources.GetObject("ctlSearchFolder.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlSearchFolder.Size = New System.Drawing.Size(224, 216)
        Me.ctlSearchFolder.TabIndex = 37
        '
        'chkSearchFolder
        '
        Me.chkSearchFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSearchFolder.Location = New System.Drawing.Point(432, 56)
        Me.chkSearchFolder.Name = "chkSearchFolder"
        Me.chkSearchFolder.Size = New System.Drawing.Size(176, 24)
        Me.chkSearchFolder.TabIndex = 38
        Me.chkSearchFolder.Text = "Limit to Folder:"
        '
        'ctlDateFrom
        '
        Me.ctlDateFrom.EditValue = New Date(2003, 12, 8, 0, 0, 0, 0)
        Me.ctlDateFrom.Location = New System.Drawing.Point(664, 80)
        Me.ctlDateFrom.Name = "ctlDateFrom"
        Me.ctlDateFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.ctlDateFrom.Size = New System.Drawing.Size(104, 22)
        Me.ctlDateFrom.TabIndex = 39
        '
        'ctlDateTo
        '
        Me.ctlDateTo.EditValue = New Date(2003, 12, 8, 0, 0, 0, 0)
        Me.ctlDateTo.Location = New System.Drawing.Point(776, 80)
        Me.ctlDateTo.Name = "ctlDateTo"
        Me.ctlDateTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.ctlDateTo.Size = New System.Drawing.Size(96, 22)
        Me.ctlDateTo.TabIndex = 40
        '
        'chkDateAfter
        '
        Me.chkDateAfter.Location = New System.Drawing.Point(672, 56)
        Me.chkDateAfter.Name = "chkDateAfter"
        Me.chkDateAfter.Properties.Caption = "After:"
        Me.chkDateAfter.Properties.Style = New DevExpress.Utils.ViewStyle("ControlStyle", Nothing, New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.ControlText)
        Me.chkDateAfter.Size = New System.Drawing.Size(72, 22)
        Me.chkDateAfter.TabIndex = 41
        '
        'chkDateBefore
        '
        Me.chkDateBefore.Location = New System.Drawing.Point(776, 56)
        Me.chkDateBefore.Name = "chkDateBefore"
        Me.chkDateBefore.Properties.Caption = "Before:"
        Me.chkDateBefore.Properties.Style = New DevExpress.Utils.ViewStyle("ControlStyle", Nothing, New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.ControlText)
        Me.chkDateBefore.Size = New System.Drawing.Size(80, 22)
        Me.chkDateBefore.TabIndex = 42
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(672, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 24)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Date Captured:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(232, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 24)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "With Keywords:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 24)
        Me.Label5.TabIndex = 45
        Me.Label5.Text = "In Collections:"
        '
        'btnClearCategories
        '
        Me.btnClearCategories.Location = New System.Drawing.Point(160, 56)
        Me.btnClearCategories.Name = "btnClearCategories"
        Me.btnClearCategories.Size = New System.Drawing.Size(56, 24)
        Me.btnClearCategories.TabIndex = 46
        Me.btnClearCategories.Text = "Clear"
        '
        'btnClearKeywords
        '
        Me.btnClearKeywords.Location = New System.Drawing.Point(360, 56)
        Me.btnClearKeywords.Name = "btnClearKeywords"
        Me.btnClearKeywords.Size = New System.Drawing.Size(48, 24)
        Me.btnClearKeywords.TabIndex = 47
        Me.btnClearKeywords.Text = "Clear"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(672, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 24)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "In Filename:"
        '
        'txtInFileName
        '
        Me.txtInFileName.Location = New System.Drawing.Point(672, 136)
        Me.txtInFileName.Name = "txtInFileName"
        Me.txtInFileName.Size = New System.Drawing.Size(96, 22)
        Me.txtInFileName.TabIndex = 49
        Me.txtInFileName.Text = ""
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(888, 160)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(136, 24)
        Me.btnHelp.TabIndex = 50
        Me.btnHelp.Text = "Help"
        '
        'txtInCaption
        '
        Me.txtInCaption.Location = New System.Drawing.Point(784, 136)
        Me.txtInCaption.Name = "txtInCaption"
        Me.txtInCaption.Size = New System.Drawing.Size(96, 22)
        Me.txtInCaption.TabIndex = 52
        Me.txtInCaption.Text = ""
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(784, 112)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 24)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "In Caption:"
        '
        'chkPriority
        '
        Me.chkPriority.Location = New System.Drawing.Point(672, 168)
        Me.chkPriority.Name = "chkPriority"
        Me.chkPriority.Properties.Caption = "Priority Only"
        Me.chkPriority.Size = New System.Drawing.Size(104, 22)
        Me.chkPriority.TabIndex = 53
        '
        'lstKeywords
        '
        Me.lstKeywords.Location = New System.Drawing.Point(224, 88)
        Me.lstKeywords.Name = "lstKeywords"
        Me.lstKeywords.PreviewFieldName = "KeywordName"
        Me.lstKeywords.Size = New System.Drawing.Size(192, 216)
        Me.lstKeywords.Styles.AddReplace("Preview", New DevExpress.Utils.ViewStyle("Preview", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, True, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("FooterPanel", New DevExpress.Utils.ViewStyle("FooterPanel", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(3, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("GroupButton", New DevExpress.Utils.ViewStyle("GroupButton", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("EvenRow", New DevExpress.Utils.ViewStyle("EvenRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("TreeLine", New DevExpress.Utils.ViewStyle("TreeLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("PressedColumn", New DevExpress.Utils.ViewStyle("PressedColumn", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "HeaderPanel", CType(35, DevExpress.Utils.StyleOptions), True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(70, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("HideSelectionRow", New DevExpress.Utils.ViewStyle("HideSelectionRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(187, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("GroupFooter", New DevExpress.Utils.ViewStyle("GroupFooter", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(3, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(184, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("HorzLine", New DevExpress.Utils.ViewStyle("HorzLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(70, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("HeaderPanel", New DevExpress.Utils.ViewStyle("HeaderPanel", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("Empty", New DevExpress.Utils.ViewStyle("Empty", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(194, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("VertLine", New DevExpress.Utils.ViewStyle("VertLine", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(1, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(174, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(70, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("FocusedCell", New DevExpress.Utils.ViewStyle("FocusedCell", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(187, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("OddRow", New DevExpress.Utils.ViewStyle("OddRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(215, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("SelectedRow", New DevExpress.Utils.ViewStyle("SelectedRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(187, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(80, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("FocusedRow", New DevExpress.Utils.ViewStyle("FocusedRow", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(187, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(70, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.Styles.AddReplace("Row", New DevExpress.Utils.ViewStyle("Row", "TreeList", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), "", CType(1, DevExpress.Utils.StyleOptions), True, False, False, CType(0, DevExpress.Utils.HorzAlignment), CType(2, DevExpress.Utils.VertAlignment), Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))))
        Me.lstKeywords.TabIndex = 54
        Me.lstKeywords.Text = "Keywords"
        '
        'btnExportPDF
        '
        Me.btnExportPDF.Location = New System.Drawing.Point(928, 320)
        Me.btnExportPDF.Name = "btnExportPDF"
        Me.btnExportPDF.Size = New System.Drawing.Size(96, 23)
        Me.btnExportPDF.TabIndex = 55
        Me.btnExportPDF.Text = "Export PDF"
        '
        'frmFindImage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1056, 651)
        Me.Controls.Add(Me.btnExportPDF)
        Me.Controls.Add(Me.txtInCaption)
        Me.Controls.Add(Me.txtInFileName)
        Me.Controls.Add(Me.gridImagesControl)
        Me.Controls.Add(Me.lstKeywords)
        Me.Controls.Add(Me.chkPriority)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnClearKeywords)
        Me.Controls.Add(Me.btnClearCategories)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkDateBefore)
        Me.Controls.Add(Me.chkDateAfter)
        Me.Controls.Add(Me.ctlDateTo)
        Me.Controls.Add(Me.ctlDateFrom)
        Me.Controls.Add(Me.chkSearchFolder)
        Me.Controls.Add(Me.ctlSearchFolder)
        Me.Controls.Add(Me.btnExportText)
        Me.Controls.Add(Me.btnExportXLS)
        Me.Controls.Add(Me.btnHTML)
        Me.Controls.Add(Me.btnPrintReport)
        Me.Controls.Add(Me.chkKeywords)
        Me.Controls.Add(Me.chkCategories)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.boxPreview)
        Me.Controls.Add(Me.btnViewCaptions)
        Me.Controls.Add(Me.treeCategories)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me._Frame2_1)
        Me.Controls.Add(Me._Frame2_0)
        Me.Controls.Add(Me._Frame1_0)
        Me.Controls.Add(Me.btnDisplay)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Name = "frmFindImage"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Image Finder: Select Categories, Keywords, or Search Terms"
        Me._Frame1_0.ResumeLayout(False)
        Me._Frame2_1.ResumeLayout(False)
        Me._Frame2_0.ResumeLayout(False)
        CType(Me.treeCategories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridImagesControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlSearchFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDateFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDateTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDateAfter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDateBefore.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPriority.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstKeywords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
