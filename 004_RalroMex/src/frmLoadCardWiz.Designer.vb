Option Strict Off
Option Explicit On
Partial Class frmLoadCardWiz
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLoadCardWiz))
        Dim appConfigReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.wizLoadCard = New ActiproSoftware.Wizard.Wizard
        Me.pgCardLocation = New ActiproSoftware.Wizard.WizardPage
        Me.btnSelectFolders = New System.Windows.Forms.Button
        Me.ctlFolders = New AxEvreVan.AxDorraFenShTree
        Me.btnBackupFolder = New System.Windows.Forms.Button
        Me.chkBackupFolder = New System.Windows.Forms.CheckBox
        Me.lblBackupFolder = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkCopyImages = New System.Windows.Forms.CheckBox
        Me.ctlDrives = New AxEvreVan.AxDorraFenShCombo
        Me._lblCard_0 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pgGetDestination = New ActiproSoftware.Wizard.WizardPage
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.btnPatternHelpImage = New System.Windows.Forms.Button
        Me.txtImageRename = New System.Windows.Forms.TextBox
        Me.chkImageRename = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.frameImportOptions = New System.Windows.Forms.GroupBox
        Me.optUseFolderNames = New System.Windows.Forms.RadioButton
        Me.btnPatternHelp = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSubFolder = New System.Windows.Forms.TextBox
        Me.btnFilingLocation = New System.Windows.Forms.Button
        Me.chkSubFolder = New System.Windows.Forms.CheckBox
        Me._optAddToShoot_2 = New System.Windows.Forms.RadioButton
        Me.txtNewShootName = New System.Windows.Forms.TextBox
        Me.ctlShootCombo = New System.Windows.Forms.ComboBox
        Me._optAddToShoot_1 = New System.Windows.Forms.RadioButton
        Me._optAddToShoot_0 = New System.Windows.Forms.RadioButton
        Me.lblFilingLocation = New System.Windows.Forms.Label
        Me.pgCaption = New ActiproSoftware.Wizard.WizardPage
        Me.frmTag = New System.Windows.Forms.GroupBox
        Me.txtImageCaption = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkEXIFInfo = New System.Windows.Forms.CheckBox
        Me.btnCustomCaption = New System.Windows.Forms.Button
        Me.chkICCProfile = New System.Windows.Forms.CheckBox
        Me.chkPhotoInfo = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.pgEnd = New ActiproSoftware.Wizard.WizardPage
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblLoadAction = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblProgress = New System.Windows.Forms.Label
        Me.ctlProgress = New DevExpress.XtraEditors.ProgressBarControl
        Me.Label7 = New System.Windows.Forms.Label
        Me.ctlPreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.pgOtherOptions = New ActiproSoftware.Wizard.WizardPage
        Me.WizardPage1 = New ActiproSoftware.Wizard.WizardPage
        Me.wizLoadCard.SuspendLayout()
        Me.pgCardLocation.SuspendLayout()
        CType(Me.ctlFolders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDrives, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgGetDestination.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.frameImportOptions.SuspendLayout()
        Me.pgCaption.SuspendLayout()
        Me.frmTag.SuspendLayout()
        Me.pgEnd.SuspendLayout()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wizLoadCard
        '
        Me.wizLoadCard.BackButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.ButtonFlatStyle = System.Windows.Forms.FlatStyle.System
        Me.wizLoadCard.CancelButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.CancelButtonWidth = 76
        Me.wizLoadCard.CausesValidation = False
        Me.wizLoadCard.Controls.Add(Me.pgCardLocation)
        Me.wizLoadCard.Controls.Add(Me.pgGetDestination)
        Me.wizLoadCard.Controls.Add(Me.pgCaption)
        Me.wizLoadCard.Controls.Add(Me.pgEnd)
        Me.wizLoadCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wizLoadCard.FinishButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.FinishButtonText = "Start"
        Me.wizLoadCard.FinishButtonWidth = 76
        Me.wizLoadCard.HeaderImage = CType(resources.GetObject("wizLoadCard.HeaderImage"), System.Drawing.Image)
        Me.wizLoadCard.HelpButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.Location = New System.Drawing.Point(0, 0)
        Me.wizLoadCard.Name = "wizLoadCard"
        Me.wizLoadCard.NextButtonBackColor = System.Drawing.SystemColors.Control
        Me.wizLoadCard.NextButtonWidth = 76
        Me.wizLoadCard.PageCaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wizLoadCard.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.pgCardLocation, Me.pgGetDestination, Me.pgCaption, Me.pgEnd})
        Me.wizLoadCard.Size = New System.Drawing.Size(631, 439)
        Me.wizLoadCard.TabIndex = 0
        '
        'pgCardLocation
        '
        Me.pgCardLocation.Controls.Add(Me.btnSelectFolders)
        Me.pgCardLocation.Controls.Add(Me.ctlFolders)
        Me.pgCardLocation.Controls.Add(Me.btnBackupFolder)
        Me.pgCardLocation.Controls.Add(Me.chkBackupFolder)
        Me.pgCardLocation.Controls.Add(Me.lblBackupFolder)
        Me.pgCardLocation.Controls.Add(Me.Label2)
        Me.pgCardLocation.Controls.Add(Me.chkCopyImages)
        Me.pgCardLocation.Controls.Add(Me.ctlDrives)
        Me.pgCardLocation.Controls.Add(Me._lblCard_0)
        Me.pgCardLocation.Controls.Add(Me.Label1)
        Me.pgCardLocation.Location = New System.Drawing.Point(17, 76)
        Me.pgCardLocation.Name = "pgCardLocation"
        Me.pgCardLocation.PageCaption = "Digital Film Location"
        Me.pgCardLocation.PageDescription = "Select the location of your images to be transferred"
        Me.pgCardLocation.Size = New System.Drawing.Size(597, 308)
        Me.pgCardLocation.TabIndex = 37
        '
        'btnSelectFolders
        '
        Me.btnSelectFolders.Location = New System.Drawing.Point(80, 136)
        Me.btnSelectFolders.Name = "btnSelectFolders"
        Me.btnSelectFolders.Size = New System.Drawing.Size(75, 64)
        Me.btnSelectFolders.TabIndex = 52
        Me.btnSelectFolders.Text = "Select Individual Folders"
        '
        'ctlFolders
        '
        Me.ctlFolders.ContainingControl = Me
        Me.ctlFolders.Location = New System.Drawing.Point(176, 136)
        Me.ctlFolders.Name = "ctlFolders"
        Me.ctlFolders.CheckBoxes = True
        Me.ctlFolders.OcxState = CType(resources.GetObject("ctlFolders.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlFolders.Size = New System.Drawing.Size(336, 112)
        Me.ctlFolders.TabIndex = 51
        Me.ctlFolders.Visible = False
        '
        'btnBackupFolder
        '
        Me.btnBackupFolder.BackColor = System.Drawing.SystemColors.Control
        Me.btnBackupFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBackupFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBackupFolder.Image = CType(resources.GetObject("btnBackupFolder.Image"), System.Drawing.Image)
        Me.btnBackupFolder.Location = New System.Drawing.Point(528, 272)
        Me.btnBackupFolder.Name = "btnBackupFolder"
        Me.btnBackupFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBackupFolder.Size = New System.Drawing.Size(38, 28)
        Me.btnBackupFolder.TabIndex = 49
        Me.btnBackupFolder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'chkBackupFolder
        '
        Me.chkBackupFolder.BackColor = System.Drawing.SystemColors.Control
        Me.chkBackupFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBackupFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBackupFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBackupFolder.Location = New System.Drawing.Point(96, 256)
        Me.chkBackupFolder.Name = "chkBackupFolder"
        Me.chkBackupFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBackupFolder.Size = New System.Drawing.Size(208, 16)
        Me.chkBackupFolder.TabIndex = 48
        Me.chkBackupFolder.Text = "Create a Backup copy in:"
        '
        'lblBackupFolder
        '
        Me.lblBackupFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblBackupFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBackupFolder.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackupFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBackupFolder.Location = New System.Drawing.Point(96, 280)
        Me.lblBackupFolder.Name = "lblBackupFolder"
        Me.lblBackupFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBackupFolder.Size = New System.Drawing.Size(403, 16)
        Me.lblBackupFolder.TabIndex = 50
        Me.lblBackupFolder.Text = "(backup folder)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(80, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(472, 32)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "First: Select the digital film or other media with your images. By default images" & _
            " in all sub-folders are also transferred."
        '
        'chkCopyImages
        '
        Me.chkCopyImages.BackColor = System.Drawing.SystemColors.Control
        Me.chkCopyImages.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCopyImages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopyImages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCopyImages.Location = New System.Drawing.Point(312, 256)
        Me.chkCopyImages.Name = "chkCopyImages"
        Me.chkCopyImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCopyImages.Size = New System.Drawing.Size(256, 16)
        Me.chkCopyImages.TabIndex = 46
        Me.chkCopyImages.Text = "Copy the images--don't move them."
        '
        'ctlDrives
        '
        Me.ctlDrives.ContainingControl = Me
        Me.ctlDrives.Enabled = True
        Me.ctlDrives.Location = New System.Drawing.Point(176, 104)
        Me.ctlDrives.Name = "ctlDrives"
        Me.ctlDrives.OcxState = CType(resources.GetObject("ctlDrives.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlDrives.Size = New System.Drawing.Size(336, 24)
        Me.ctlDrives.TabIndex = 45
        '
        '_lblCard_0
        '
        Me._lblCard_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblCard_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCard_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCard_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCard_0.Location = New System.Drawing.Point(80, 112)
        Me._lblCard_0.Name = "_lblCard_0"
        Me._lblCard_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCard_0.Size = New System.Drawing.Size(80, 18)
        Me._lblCard_0.TabIndex = 44
        Me._lblCard_0.Text = "From Card:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(80, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(480, 16)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Quickly transfer your images from your digital film to your computer."
        '
        'pgGetDestination
        '
        Me.pgGetDestination.Controls.Add(Me.Frame2)
        Me.pgGetDestination.Controls.Add(Me.Label4)
        Me.pgGetDestination.Controls.Add(Me.frameImportOptions)
        Me.pgGetDestination.Location = New System.Drawing.Point(17, 76)
        Me.pgGetDestination.Name = "pgGetDestination"
        Me.pgGetDestination.PageCaption = "Image Destination"
        Me.pgGetDestination.PageDescription = "Set the location where RalroMex will move or copy your images."
        Me.pgGetDestination.Size = New System.Drawing.Size(597, 308)
        Me.pgGetDestination.TabIndex = 38
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.btnPatternHelpImage)
        Me.Frame2.Controls.Add(Me.txtImageRename)
        Me.Frame2.Controls.Add(Me.chkImageRename)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(40, 240)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(519, 63)
        Me.Frame2.TabIndex = 34
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "(Optionally) Rename Images:"
        '
        'btnPatternHelpImage
        '
        Me.btnPatternHelpImage.BackColor = System.Drawing.SystemColors.Control
        Me.btnPatternHelpImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPatternHelpImage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPatternHelpImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPatternHelpImage.Image = CType(resources.GetObject("btnPatternHelpImage.Image"), System.Drawing.Image)
        Me.btnPatternHelpImage.Location = New System.Drawing.Point(424, 24)
        Me.btnPatternHelpImage.Name = "btnPatternHelpImage"
        Me.btnPatternHelpImage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPatternHelpImage.Size = New System.Drawing.Size(27, 24)
        Me.btnPatternHelpImage.TabIndex = 33
        Me.btnPatternHelpImage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtImageRename
        '
        Me.txtImageRename.AcceptsReturn = True
        Me.txtImageRename.AutoSize = False
        Me.txtImageRename.BackColor = System.Drawing.SystemColors.Window
        Me.txtImageRename.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtImageRename.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImageRename.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtImageRename.Location = New System.Drawing.Point(204, 25)
        Me.txtImageRename.MaxLength = 0
        Me.txtImageRename.Name = "txtImageRename"
        Me.txtImageRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtImageRename.Size = New System.Drawing.Size(212, 29)
        Me.txtImageRename.TabIndex = 12
        Me.txtImageRename.Text = "%Y%M%D%H%N%S%s"
        '
        'chkImageRename
        '
        Me.chkImageRename.BackColor = System.Drawing.SystemColors.Control
        Me.chkImageRename.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkImageRename.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImageRename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImageRename.Location = New System.Drawing.Point(12, 25)
        Me.chkImageRename.Name = "chkImageRename"
        Me.chkImageRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkImageRename.Size = New System.Drawing.Size(170, 25)
        Me.chkImageRename.TabIndex = 11
        Me.chkImageRename.Text = "Rename to String:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(48, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(432, 28)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "RalroMex can either place images into your working folders, called ""Shoots"", or" & _
            " directly into an existing or newly created filing location."
        '
        'frameImportOptions
        '
        Me.frameImportOptions.BackColor = System.Drawing.SystemColors.Control
        Me.frameImportOptions.Controls.Add(Me.optUseFolderNames)
        Me.frameImportOptions.Controls.Add(Me.btnPatternHelp)
        Me.frameImportOptions.Controls.Add(Me.Label3)
        Me.frameImportOptions.Controls.Add(Me.txtSubFolder)
        Me.frameImportOptions.Controls.Add(Me.btnFilingLocation)
        Me.frameImportOptions.Controls.Add(Me.chkSubFolder)
        Me.frameImportOptions.Controls.Add(Me._optAddToShoot_2)
        Me.frameImportOptions.Controls.Add(Me.txtNewShootName)
        Me.frameImportOptions.Controls.Add(Me.ctlShootCombo)
        Me.frameImportOptions.Controls.Add(Me._optAddToShoot_1)
        Me.frameImportOptions.Controls.Add(Me._optAddToShoot_0)
        Me.frameImportOptions.Controls.Add(Me.lblFilingLocation)
        Me.frameImportOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameImportOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameImportOptions.Location = New System.Drawing.Point(38, 46)
        Me.frameImportOptions.Name = "frameImportOptions"
        Me.frameImportOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameImportOptions.Size = New System.Drawing.Size(519, 194)
        Me.frameImportOptions.TabIndex = 22
        Me.frameImportOptions.TabStop = False
        Me.frameImportOptions.Text = "Transfer images to:"
        '
        'optUseFolderNames
        '
        Me.optUseFolderNames.BackColor = System.Drawing.SystemColors.Control
        Me.optUseFolderNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.optUseFolderNames.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUseFolderNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUseFolderNames.Location = New System.Drawing.Point(16, 88)
        Me.optUseFolderNames.Name = "optUseFolderNames"
        Me.optUseFolderNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optUseFolderNames.Size = New System.Drawing.Size(256, 20)
        Me.optUseFolderNames.TabIndex = 36
        Me.optUseFolderNames.TabStop = True
        Me.optUseFolderNames.Text = "Use Source Folder Names for Shoots"
        '
        'btnPatternHelp
        '
        Me.btnPatternHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnPatternHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPatternHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPatternHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPatternHelp.Image = CType(resources.GetObject("btnPatternHelp.Image"), System.Drawing.Image)
        Me.btnPatternHelp.Location = New System.Drawing.Point(344, 160)
        Me.btnPatternHelp.Name = "btnPatternHelp"
        Me.btnPatternHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPatternHelp.Size = New System.Drawing.Size(33, 24)
        Me.btnPatternHelp.TabIndex = 34
        Me.btnPatternHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label3.Location = New System.Drawing.Point(16, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(472, 4)
        Me.Label3.TabIndex = 32
        '
        'txtSubFolder
        '
        Me.txtSubFolder.AcceptsReturn = True
        Me.txtSubFolder.AutoSize = False
        Me.txtSubFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtSubFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSubFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSubFolder.Location = New System.Drawing.Point(200, 160)
        Me.txtSubFolder.MaxLength = 0
        Me.txtSubFolder.Name = "txtSubFolder"
        Me.txtSubFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSubFolder.Size = New System.Drawing.Size(128, 24)
        Me.txtSubFolder.TabIndex = 10
        Me.txtSubFolder.Text = "%Y%M%D"
        '
        'btnFilingLocation
        '
        Me.btnFilingLocation.BackColor = System.Drawing.SystemColors.Control
        Me.btnFilingLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFilingLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFilingLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFilingLocation.Image = CType(resources.GetObject("btnFilingLocation.Image"), System.Drawing.Image)
        Me.btnFilingLocation.Location = New System.Drawing.Point(461, 128)
        Me.btnFilingLocation.Name = "btnFilingLocation"
        Me.btnFilingLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFilingLocation.Size = New System.Drawing.Size(33, 26)
        Me.btnFilingLocation.TabIndex = 31
        Me.btnFilingLocation.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'chkSubFolder
        '
        Me.chkSubFolder.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSubFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubFolder.Location = New System.Drawing.Point(24, 160)
        Me.chkSubFolder.Name = "chkSubFolder"
        Me.chkSubFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSubFolder.Size = New System.Drawing.Size(168, 26)
        Me.chkSubFolder.TabIndex = 9
        Me.chkSubFolder.Text = "New sub-folder named:"
        '
        '_optAddToShoot_2
        '
        Me._optAddToShoot_2.BackColor = System.Drawing.SystemColors.Control
        Me._optAddToShoot_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAddToShoot_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAddToShoot_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAddToShoot_2.Location = New System.Drawing.Point(19, 128)
        Me._optAddToShoot_2.Name = "_optAddToShoot_2"
        Me._optAddToShoot_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAddToShoot_2.Size = New System.Drawing.Size(108, 16)
        Me._optAddToShoot_2.TabIndex = 8
        Me._optAddToShoot_2.TabStop = True
        Me._optAddToShoot_2.Text = "Filing Folder:"
        '
        'txtNewShootName
        '
        Me.txtNewShootName.AcceptsReturn = True
        Me.txtNewShootName.AutoSize = False
        Me.txtNewShootName.BackColor = System.Drawing.SystemColors.Window
        Me.txtNewShootName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNewShootName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewShootName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNewShootName.Location = New System.Drawing.Point(136, 56)
        Me.txtNewShootName.MaxLength = 0
        Me.txtNewShootName.Name = "txtNewShootName"
        Me.txtNewShootName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNewShootName.Size = New System.Drawing.Size(168, 25)
        Me.txtNewShootName.TabIndex = 7
        Me.txtNewShootName.Text = "091500"
        '
        'ctlShootCombo
        '
        Me.ctlShootCombo.BackColor = System.Drawing.SystemColors.Window
        Me.ctlShootCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ctlShootCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ctlShootCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlShootCombo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ctlShootCombo.Location = New System.Drawing.Point(136, 24)
        Me.ctlShootCombo.Name = "ctlShootCombo"
        Me.ctlShootCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ctlShootCombo.Size = New System.Drawing.Size(312, 24)
        Me.ctlShootCombo.TabIndex = 5
        '
        '_optAddToShoot_1
        '
        Me._optAddToShoot_1.BackColor = System.Drawing.SystemColors.Control
        Me._optAddToShoot_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAddToShoot_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAddToShoot_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAddToShoot_1.Location = New System.Drawing.Point(16, 56)
        Me._optAddToShoot_1.Name = "_optAddToShoot_1"
        Me._optAddToShoot_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAddToShoot_1.Size = New System.Drawing.Size(104, 20)
        Me._optAddToShoot_1.TabIndex = 6
        Me._optAddToShoot_1.TabStop = True
        Me._optAddToShoot_1.Text = "New Shoot..."
        '
        '_optAddToShoot_0
        '
        Me._optAddToShoot_0.BackColor = System.Drawing.SystemColors.Control
        Me._optAddToShoot_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAddToShoot_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAddToShoot_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAddToShoot_0.Location = New System.Drawing.Point(16, 24)
        Me._optAddToShoot_0.Name = "_optAddToShoot_0"
        Me._optAddToShoot_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAddToShoot_0.Size = New System.Drawing.Size(120, 19)
        Me._optAddToShoot_0.TabIndex = 4
        Me._optAddToShoot_0.TabStop = True
        Me._optAddToShoot_0.Text = "Existing Shoot..."
        '
        'lblFilingLocation
        '
        Me.lblFilingLocation.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilingLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilingLocation.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilingLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilingLocation.Location = New System.Drawing.Point(134, 128)
        Me.lblFilingLocation.Name = "lblFilingLocation"
        Me.lblFilingLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilingLocation.Size = New System.Drawing.Size(305, 17)
        Me.lblFilingLocation.TabIndex = 30
        Me.lblFilingLocation.Text = "(filing location)"
        Me.lblFilingLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pgCaption
        '
        Me.pgCaption.Controls.Add(Me.frmTag)
        Me.pgCaption.Controls.Add(Me.Label5)
        Me.pgCaption.Location = New System.Drawing.Point(17, 76)
        Me.pgCaption.Name = "pgCaption"
        Me.pgCaption.PageCaption = "Automatically Caption your images"
        Me.pgCaption.Size = New System.Drawing.Size(597, 308)
        Me.pgCaption.TabIndex = 39
        '
        'frmTag
        '
        Me.frmTag.BackColor = System.Drawing.SystemColors.Control
        Me.frmTag.Controls.Add(Me.txtImageCaption)
        Me.frmTag.Controls.Add(Me.Label8)
        Me.frmTag.Controls.Add(Me.chkEXIFInfo)
        Me.frmTag.Controls.Add(Me.btnCustomCaption)
        Me.frmTag.Controls.Add(Me.chkICCProfile)
        Me.frmTag.Controls.Add(Me.chkPhotoInfo)
        Me.frmTag.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTag.Location = New System.Drawing.Point(64, 83)
        Me.frmTag.Name = "frmTag"
        Me.frmTag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmTag.Size = New System.Drawing.Size(472, 201)
        Me.frmTag.TabIndex = 29
        Me.frmTag.TabStop = False
        Me.frmTag.Text = "Automatically Caption / Tag images:"
        '
        'txtImageCaption
        '
        Me.txtImageCaption.Location = New System.Drawing.Point(176, 96)
        Me.txtImageCaption.Name = "txtImageCaption"
        Me.txtImageCaption.Size = New System.Drawing.Size(237, 23)
        Me.txtImageCaption.TabIndex = 32
        Me.txtImageCaption.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(40, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 24)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Caption Images:"
        '
        'chkEXIFInfo
        '
        Me.chkEXIFInfo.BackColor = System.Drawing.SystemColors.Control
        Me.chkEXIFInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEXIFInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEXIFInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEXIFInfo.Location = New System.Drawing.Point(40, 63)
        Me.chkEXIFInfo.Name = "chkEXIFInfo"
        Me.chkEXIFInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEXIFInfo.Size = New System.Drawing.Size(252, 17)
        Me.chkEXIFInfo.TabIndex = 30
        Me.chkEXIFInfo.Text = "Preserve EXIF Data as IPTC Caption"
        '
        'btnCustomCaption
        '
        Me.btnCustomCaption.Location = New System.Drawing.Point(40, 160)
        Me.btnCustomCaption.Name = "btnCustomCaption"
        Me.btnCustomCaption.Size = New System.Drawing.Size(376, 23)
        Me.btnCustomCaption.TabIndex = 29
        Me.btnCustomCaption.Text = "Additional Custom IPTC Captions"
        '
        'chkICCProfile
        '
        Me.chkICCProfile.BackColor = System.Drawing.SystemColors.Control
        Me.chkICCProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkICCProfile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkICCProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkICCProfile.Location = New System.Drawing.Point(40, 136)
        Me.chkICCProfile.Name = "chkICCProfile"
        Me.chkICCProfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkICCProfile.Size = New System.Drawing.Size(388, 16)
        Me.chkICCProfile.TabIndex = 14
        Me.chkICCProfile.Text = "Tag JPEGs with an ICC profile (see Tools->Options->ICC)"
        '
        'chkPhotoInfo
        '
        Me.chkPhotoInfo.BackColor = System.Drawing.SystemColors.Control
        Me.chkPhotoInfo.Checked = CType(appConfigReader.GetValue("chkPhotoInfo.Checked", GetType(System.Boolean)), Boolean)
        Me.chkPhotoInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPhotoInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPhotoInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPhotoInfo.Location = New System.Drawing.Point(40, 32)
        Me.chkPhotoInfo.Name = "chkPhotoInfo"
        Me.chkPhotoInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPhotoInfo.Size = New System.Drawing.Size(416, 16)
        Me.chkPhotoInfo.TabIndex = 13
        Me.chkPhotoInfo.Text = "Caption with my Copyright && Credit (plus add'l info below)"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(72, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(392, 72)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "The Pro version of RalroMex can automatcially caption your images as they are t" & _
            "ransferred, saving you time later. Choose the captioning options you'd like:"
        '
        'pgEnd
        '
        Me.pgEnd.BackColor = System.Drawing.SystemColors.Control
        Me.pgEnd.Controls.Add(Me.Label10)
        Me.pgEnd.Controls.Add(Me.lblLoadAction)
        Me.pgEnd.Controls.Add(Me.Label9)
        Me.pgEnd.Controls.Add(Me.lblProgress)
        Me.pgEnd.Controls.Add(Me.ctlProgress)
        Me.pgEnd.Controls.Add(Me.Label7)
        Me.pgEnd.Controls.Add(Me.ctlPreview)
        Me.pgEnd.IsInteriorPage = False
        Me.pgEnd.Location = New System.Drawing.Point(0, 0)
        Me.pgEnd.Name = "pgEnd"
        Me.pgEnd.Size = New System.Drawing.Size(631, 399)
        Me.pgEnd.TabIndex = 41
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(48, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(496, 24)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "The transfer will:"
        '
        'lblLoadAction
        '
        Me.lblLoadAction.Location = New System.Drawing.Point(48, 200)
        Me.lblLoadAction.Name = "lblLoadAction"
        Me.lblLoadAction.Size = New System.Drawing.Size(472, 88)
        Me.lblLoadAction.TabIndex = 5
        Me.lblLoadAction.Text = "(Effect of Proceeding)"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(48, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(232, 48)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Press Start to begin the image transfer."
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(24, 328)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(544, 23)
        Me.lblProgress.TabIndex = 3
        Me.lblProgress.Text = "(image transfer progress)"
        '
        'ctlProgress
        '
        Me.ctlProgress.Location = New System.Drawing.Point(24, 360)
        Me.ctlProgress.Name = "ctlProgress"
        Me.ctlProgress.Size = New System.Drawing.Size(568, 24)
        Me.ctlProgress.TabIndex = 2
        Me.ctlProgress.TabStop = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(384, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(224, 24)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Image being transferred:"
        '
        'ctlPreview
        '
        Me.ctlPreview.DisplayProfile = Nothing
        Me.ctlPreview.Location = New System.Drawing.Point(376, 104)
        Me.ctlPreview.Magnifier.BackColor = System.Drawing.Color.White
        Me.ctlPreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.ctlPreview.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.ctlPreview.Name = "ctlPreview"
        Me.ctlPreview.OutputProfile = Nothing
        Me.ctlPreview.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.ctlPreview.ScrollSize = New System.Drawing.Size(0, 0)
        Me.ctlPreview.Selection = Nothing
        Me.ctlPreview.Size = New System.Drawing.Size(240, 180)
        Me.ctlPreview.TabIndex = 0
        Me.ctlPreview.Text = "WorkspaceViewer1"
        Me.ctlPreview.ZoomRectangle = Nothing
        '
        'pgOtherOptions
        '
        Me.pgOtherOptions.Location = New System.Drawing.Point(17, 76)
        Me.pgOtherOptions.Name = "pgOtherOptions"
        Me.pgOtherOptions.PageCaption = "Other Options"
        Me.pgOtherOptions.Size = New System.Drawing.Size(492, 250)
        Me.pgOtherOptions.TabIndex = 40
        '
        'WizardPage1
        '
        Me.WizardPage1.Location = New System.Drawing.Point(17, 76)
        Me.WizardPage1.Name = "WizardPage1"
        Me.WizardPage1.Size = New System.Drawing.Size(598, 309)
        Me.WizardPage1.TabIndex = 39
        '
        'frmLoadCardWiz
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(631, 439)
        Me.Controls.Add(Me.wizLoadCard)
        Me.Name = "frmLoadCardWiz"
        Me.Text = "Load DigitalFilm Card Wizard"
        Me.wizLoadCard.ResumeLayout(False)
        Me.pgCardLocation.ResumeLayout(False)
        CType(Me.ctlFolders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDrives, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgGetDestination.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.frameImportOptions.ResumeLayout(False)
        Me.pgCaption.ResumeLayout(False)
        Me.frmTag.ResumeLayout(False)
        Me.pgEnd.ResumeLayout(False)
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents wizLoadCard As ActiproSoftware.Wizard.Wizard
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chkCopyImages As System.Windows.Forms.CheckBox
    Friend WithEvents ctlDrives As AxEvreVan.AxDorraFenShCombo
    Public WithEvents _lblCard_0 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pgCardLocation As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgGetDestination As ActiproSoftware.Wizard.WizardPage
    Public WithEvents frameImportOptions As System.Windows.Forms.GroupBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtSubFolder As System.Windows.Forms.TextBox
    Public WithEvents btnFilingLocation As System.Windows.Forms.Button
    Public WithEvents chkSubFolder As System.Windows.Forms.CheckBox
    Public WithEvents _optAddToShoot_2 As System.Windows.Forms.RadioButton
    Public WithEvents txtNewShootName As System.Windows.Forms.TextBox
    Public WithEvents ctlShootCombo As System.Windows.Forms.ComboBox
    Public WithEvents _optAddToShoot_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optAddToShoot_0 As System.Windows.Forms.RadioButton
    Public WithEvents lblFilingLocation As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents btnPatternHelp As System.Windows.Forms.Button
    Friend WithEvents WizardPage1 As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents frmTag As System.Windows.Forms.GroupBox
    Friend WithEvents btnCustomCaption As System.Windows.Forms.Button
    Public WithEvents chkICCProfile As System.Windows.Forms.CheckBox
    Public WithEvents chkPhotoInfo As System.Windows.Forms.CheckBox
    Friend WithEvents pgEnd As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgOtherOptions As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgCaption As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ctlProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents ctlPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Public WithEvents chkEXIFInfo As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtImageCaption As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblLoadAction As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents txtImageRename As System.Windows.Forms.TextBox
    Public WithEvents chkImageRename As System.Windows.Forms.CheckBox
    Public WithEvents btnBackupFolder As System.Windows.Forms.Button
    Public WithEvents chkBackupFolder As System.Windows.Forms.CheckBox
    Public WithEvents lblBackupFolder As System.Windows.Forms.Label
    Public WithEvents btnPatternHelpImage As System.Windows.Forms.Button
    Friend WithEvents ctlFolders As AxEvreVan.AxDorraFenShTree
    Friend WithEvents btnSelectFolders As System.Windows.Forms.Button
    Public WithEvents optUseFolderNames As System.Windows.Forms.RadioButton
#End Region
End Class
