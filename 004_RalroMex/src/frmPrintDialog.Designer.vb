Partial Class frmPrintDialog
	Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	
	Public WithEvents lstPrintImages As System.Windows.Forms.ListBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents lstProfiles As System.Windows.Forms.ComboBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents btnImageList As System.Windows.Forms.Button
	Public WithEvents btnHelp As System.Windows.Forms.Button
	Public WithEvents frmPrinter As System.Windows.Forms.GroupBox
	Public WithEvents chkDraft As System.Windows.Forms.CheckBox
	Public WithEvents btnProperties As System.Windows.Forms.Button
	Public WithEvents lstPrinters As System.Windows.Forms.ComboBox
	Public WithEvents lblPrinterProfile As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents _chkPrintOptions_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkPrintOptions_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkPrintOptions_0 As System.Windows.Forms.CheckBox
	Public WithEvents lstTemplates As System.Windows.Forms.ListBox
	Public WithEvents lblTemplate As System.Windows.Forms.Label
	Public WithEvents _Frame1_1 As System.Windows.Forms.GroupBox
	Public WithEvents frmPrintImages As System.Windows.Forms.GroupBox
	Public WithEvents _optPrintScope_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optPrintScope_0 As System.Windows.Forms.RadioButton
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents Frame1 As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
    Public WithEvents chkPrintOptions As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents optPrintScope As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Friend WithEvents ctlImagePrint As RalroMex.dpWorkspace
    Friend WithEvents cPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Public WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents ctlProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPrintDialog))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstPrintImages = New System.Windows.Forms.ListBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.lstProfiles = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnImageList = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.frmPrinter = New System.Windows.Forms.GroupBox
        Me.chkDraft = New System.Windows.Forms.CheckBox
        Me.btnProperties = New System.Windows.Forms.Button
        Me.lstPrinters = New System.Windows.Forms.ComboBox
        Me.lblPrinterProfile = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me._Frame1_1 = New System.Windows.Forms.GroupBox
        Me._chkPrintOptions_2 = New System.Windows.Forms.CheckBox
        Me._chkPrintOptions_1 = New System.Windows.Forms.CheckBox
        Me._chkPrintOptions_0 = New System.Windows.Forms.CheckBox
        Me.lstTemplates = New System.Windows.Forms.ListBox
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.frmPrintImages = New System.Windows.Forms.GroupBox
        Me._optPrintScope_1 = New System.Windows.Forms.RadioButton
        Me._optPrintScope_0 = New System.Windows.Forms.RadioButton
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.Frame1 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.chkPrintOptions = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.optPrintScope = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.cPreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.btnPrint = New System.Windows.Forms.Button
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.ctlProgress = New DevExpress.XtraEditors.ProgressBarControl
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame2.SuspendLayout()
        Me.frmPrinter.SuspendLayout()
        Me._Frame1_1.SuspendLayout()
        Me.frmPrintImages.SuspendLayout()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPrintOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optPrintScope, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstPrintImages
        '
        Me.lstPrintImages.BackColor = System.Drawing.SystemColors.Window
        Me.lstPrintImages.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPrintImages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrintImages.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPrintImages.ItemHeight = 16
        Me.lstPrintImages.Location = New System.Drawing.Point(16, 24)
        Me.lstPrintImages.Name = "lstPrintImages"
        Me.lstPrintImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPrintImages.Size = New System.Drawing.Size(229, 84)
        Me.lstPrintImages.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.lstPrintImages, "Select items from Light Table")
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.lstProfiles)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 136)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(616, 72)
        Me.Frame2.TabIndex = 22
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Convert images to Color Space before printing:"
        '
        'lstProfiles
        '
        Me.lstProfiles.BackColor = System.Drawing.SystemColors.Window
        Me.lstProfiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstProfiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstProfiles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstProfiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstProfiles.Location = New System.Drawing.Point(104, 32)
        Me.lstProfiles.Name = "lstProfiles"
        Me.lstProfiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstProfiles.Size = New System.Drawing.Size(504, 24)
        Me.lstProfiles.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(40, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(56, 21)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Profile:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnImageList
        '
        Me.btnImageList.BackColor = System.Drawing.SystemColors.Control
        Me.btnImageList.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnImageList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImageList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImageList.Location = New System.Drawing.Point(640, 232)
        Me.btnImageList.Name = "btnImageList"
        Me.btnImageList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnImageList.Size = New System.Drawing.Size(142, 24)
        Me.btnImageList.TabIndex = 13
        Me.btnImageList.Text = "Image List..."
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Location = New System.Drawing.Point(640, 136)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHelp.Size = New System.Drawing.Size(142, 44)
        Me.btnHelp.TabIndex = 12
        Me.btnHelp.Text = "Help"
        '
        'frmPrinter
        '
        Me.frmPrinter.BackColor = System.Drawing.SystemColors.Control
        Me.frmPrinter.Controls.Add(Me.chkDraft)
        Me.frmPrinter.Controls.Add(Me.btnProperties)
        Me.frmPrinter.Controls.Add(Me.lstPrinters)
        Me.frmPrinter.Controls.Add(Me.lblPrinterProfile)
        Me.frmPrinter.Controls.Add(Me.Label2)
        Me.frmPrinter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPrinter.Location = New System.Drawing.Point(680, 368)
        Me.frmPrinter.Name = "frmPrinter"
        Me.frmPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPrinter.Size = New System.Drawing.Size(614, 86)
        Me.frmPrinter.TabIndex = 19
        Me.frmPrinter.TabStop = False
        Me.frmPrinter.Text = "Printer Settings:"
        Me.frmPrinter.Visible = False
        '
        'chkDraft
        '
        Me.chkDraft.BackColor = System.Drawing.SystemColors.Control
        Me.chkDraft.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDraft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDraft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDraft.Location = New System.Drawing.Point(96, 56)
        Me.chkDraft.Name = "chkDraft"
        Me.chkDraft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDraft.Size = New System.Drawing.Size(128, 23)
        Me.chkDraft.TabIndex = 1
        Me.chkDraft.Text = "Draft Mode"
        '
        'btnProperties
        '
        Me.btnProperties.BackColor = System.Drawing.SystemColors.Control
        Me.btnProperties.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnProperties.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProperties.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnProperties.Location = New System.Drawing.Point(504, 24)
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnProperties.Size = New System.Drawing.Size(96, 27)
        Me.btnProperties.TabIndex = 2
        Me.btnProperties.Text = "Properties"
        '
        'lstPrinters
        '
        Me.lstPrinters.BackColor = System.Drawing.SystemColors.Window
        Me.lstPrinters.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstPrinters.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrinters.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPrinters.Location = New System.Drawing.Point(96, 24)
        Me.lstPrinters.Name = "lstPrinters"
        Me.lstPrinters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPrinters.Size = New System.Drawing.Size(393, 24)
        Me.lstPrinters.TabIndex = 0
        '
        'lblPrinterProfile
        '
        Me.lblPrinterProfile.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrinterProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterProfile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterProfile.Location = New System.Drawing.Point(293, 114)
        Me.lblPrinterProfile.Name = "lblPrinterProfile"
        Me.lblPrinterProfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterProfile.Size = New System.Drawing.Size(325, 33)
        Me.lblPrinterProfile.TabIndex = 21
        Me.lblPrinterProfile.Text = "(no Windows default profile)"
        Me.lblPrinterProfile.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(40, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(48, 19)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Printer:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Frame1_1
        '
        Me._Frame1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_1.Controls.Add(Me._chkPrintOptions_2)
        Me._Frame1_1.Controls.Add(Me._chkPrintOptions_1)
        Me._Frame1_1.Controls.Add(Me._chkPrintOptions_0)
        Me._Frame1_1.Controls.Add(Me.lstTemplates)
        Me._Frame1_1.Controls.Add(Me.lblTemplate)
        Me._Frame1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.SetIndex(Me._Frame1_1, CType(1, Short))
        Me._Frame1_1.Location = New System.Drawing.Point(8, 216)
        Me._Frame1_1.Name = "_Frame1_1"
        Me._Frame1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_1.Size = New System.Drawing.Size(616, 216)
        Me._Frame1_1.TabIndex = 15
        Me._Frame1_1.TabStop = False
        Me._Frame1_1.Text = "Print Options"
        '
        '_chkPrintOptions_2
        '
        Me._chkPrintOptions_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrintOptions_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrintOptions_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPrintOptions_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintOptions.SetIndex(Me._chkPrintOptions_2, CType(2, Short))
        Me._chkPrintOptions_2.Location = New System.Drawing.Point(120, 144)
        Me._chkPrintOptions_2.Name = "_chkPrintOptions_2"
        Me._chkPrintOptions_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrintOptions_2.Size = New System.Drawing.Size(267, 24)
        Me._chkPrintOptions_2.TabIndex = 7
        Me._chkPrintOptions_2.Text = "Include Header && Footer"
        '
        '_chkPrintOptions_1
        '
        Me._chkPrintOptions_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrintOptions_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrintOptions_1.Enabled = False
        Me._chkPrintOptions_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPrintOptions_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintOptions.SetIndex(Me._chkPrintOptions_1, CType(1, Short))
        Me._chkPrintOptions_1.Location = New System.Drawing.Point(120, 176)
        Me._chkPrintOptions_1.Name = "_chkPrintOptions_1"
        Me._chkPrintOptions_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrintOptions_1.Size = New System.Drawing.Size(267, 24)
        Me._chkPrintOptions_1.TabIndex = 8
        Me._chkPrintOptions_1.Text = "Include Image Description"
        '
        '_chkPrintOptions_0
        '
        Me._chkPrintOptions_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrintOptions_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrintOptions_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPrintOptions_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintOptions.SetIndex(Me._chkPrintOptions_0, CType(0, Short))
        Me._chkPrintOptions_0.Location = New System.Drawing.Point(120, 112)
        Me._chkPrintOptions_0.Name = "_chkPrintOptions_0"
        Me._chkPrintOptions_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrintOptions_0.Size = New System.Drawing.Size(267, 24)
        Me._chkPrintOptions_0.TabIndex = 6
        Me._chkPrintOptions_0.Text = "Include Image (file) Name"
        '
        'lstTemplates
        '
        Me.lstTemplates.BackColor = System.Drawing.SystemColors.Window
        Me.lstTemplates.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstTemplates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTemplates.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstTemplates.ItemHeight = 16
        Me.lstTemplates.Location = New System.Drawing.Point(120, 32)
        Me.lstTemplates.Name = "lstTemplates"
        Me.lstTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstTemplates.Size = New System.Drawing.Size(393, 68)
        Me.lstTemplates.TabIndex = 5
        '
        'lblTemplate
        '
        Me.lblTemplate.BackColor = System.Drawing.SystemColors.Control
        Me.lblTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTemplate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemplate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemplate.Location = New System.Drawing.Point(24, 32)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTemplate.Size = New System.Drawing.Size(80, 37)
        Me.lblTemplate.TabIndex = 16
        Me.lblTemplate.Text = "Use Template:"
        Me.lblTemplate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPrintImages
        '
        Me.frmPrintImages.BackColor = System.Drawing.SystemColors.Control
        Me.frmPrintImages.Controls.Add(Me._optPrintScope_1)
        Me.frmPrintImages.Controls.Add(Me._optPrintScope_0)
        Me.frmPrintImages.Controls.Add(Me.lstPrintImages)
        Me.frmPrintImages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPrintImages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPrintImages.Location = New System.Drawing.Point(8, 8)
        Me.frmPrintImages.Name = "frmPrintImages"
        Me.frmPrintImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPrintImages.Size = New System.Drawing.Size(616, 120)
        Me.frmPrintImages.TabIndex = 14
        Me.frmPrintImages.TabStop = False
        Me.frmPrintImages.Text = "Images to be Printed:"
        '
        '_optPrintScope_1
        '
        Me._optPrintScope_1.BackColor = System.Drawing.SystemColors.Control
        Me._optPrintScope_1.CausesValidation = False
        Me._optPrintScope_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPrintScope_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPrintScope_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintScope.SetIndex(Me._optPrintScope_1, CType(1, Short))
        Me._optPrintScope_1.Location = New System.Drawing.Point(264, 56)
        Me._optPrintScope_1.Name = "_optPrintScope_1"
        Me._optPrintScope_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPrintScope_1.Size = New System.Drawing.Size(235, 17)
        Me._optPrintScope_1.TabIndex = 4
        Me._optPrintScope_1.TabStop = True
        Me._optPrintScope_1.Text = "Print All Images in Folder or Shoot"
        '
        '_optPrintScope_0
        '
        Me._optPrintScope_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPrintScope_0.CausesValidation = False
        Me._optPrintScope_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPrintScope_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPrintScope_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintScope.SetIndex(Me._optPrintScope_0, CType(0, Short))
        Me._optPrintScope_0.Location = New System.Drawing.Point(264, 29)
        Me._optPrintScope_0.Name = "_optPrintScope_0"
        Me._optPrintScope_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPrintScope_0.Size = New System.Drawing.Size(275, 19)
        Me._optPrintScope_0.TabIndex = 3
        Me._optPrintScope_0.TabStop = True
        Me._optPrintScope_0.Text = "Print Selected Images from Light Table"
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(640, 80)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(142, 32)
        Me.CancelButton_Renamed.TabIndex = 11
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(640, 16)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(142, 24)
        Me.OKButton.TabIndex = 10
        Me.OKButton.Text = "Print w. Preview..."
        '
        'chkPrintOptions
        '
        '
        'cPreview
        '
        Me.cPreview.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.None
        Me.cPreview.AutoDispose = True
        Me.cPreview.AutoUpdate = True
        Me.cPreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.cPreview.Centered = False
        Me.cPreview.Location = New System.Drawing.Point(640, 264)
        Me.cPreview.Magnifier.BackColor = System.Drawing.Color.White
        Me.cPreview.Magnifier.BackgroundImage = Nothing
        Me.cPreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.cPreview.Magnifier.BorderWidth = 1
        Me.cPreview.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.cPreview.Magnifier.Zoom = 4
        Me.cPreview.MouseTool = Atalasoft.Imaging.WinControls.MouseToolType.None
        Me.cPreview.Name = "cPreview"
        Me.cPreview.ScrollBarStyle = Atalasoft.Imaging.WinControls.ScrollBarVisibility.Standard
        Me.cPreview.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.cPreview.ScrollSize = New System.Drawing.Size(0, 0)
        Me.cPreview.Selection = Nothing
        Me.cPreview.Size = New System.Drawing.Size(144, 164)
        Me.cPreview.SmoothScroll = True
        Me.cPreview.TabIndex = 25
        Me.cPreview.Text = "PictureBox1"
        Me.cPreview.Zoom = 1
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPrint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPrint.Location = New System.Drawing.Point(640, 48)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPrint.Size = New System.Drawing.Size(142, 24)
        Me.btnPrint.TabIndex = 26
        Me.btnPrint.Text = "Print"
        '
        'PageSetupDialog1
        '
        '
        'ctlProgress
        '
        Me.ctlProgress.Location = New System.Drawing.Point(152, 440)
        Me.ctlProgress.Name = "ctlProgress"
        Me.ctlProgress.Size = New System.Drawing.Size(472, 16)
        Me.ctlProgress.TabIndex = 27
        Me.ctlProgress.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 440)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Progress"
        '
        'frmPrintDialog
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.CancelButton = Me.CancelButton_Renamed
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(818, 466)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ctlProgress)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.cPreview)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.btnImageList)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.frmPrinter)
        Me.Controls.Add(Me._Frame1_1)
        Me.Controls.Add(Me.frmPrintImages)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(184, 251)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1600, 1200)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "frmPrintDialog"
        Me.Text = "RalroMex: Print Proof Sheets from images: ..."
        Me.Frame2.ResumeLayout(False)
        Me.frmPrinter.ResumeLayout(False)
        Me._Frame1_1.ResumeLayout(False)
        Me.frmPrintImages.ResumeLayout(False)
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPrintOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optPrintScope, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
