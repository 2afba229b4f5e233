#Region "Options Form"


#Region "imports"

Imports RalroMex.ajUtility
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.XtraEditors

#End Region ' imports

Partial Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "InitializeComponentPart2"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        '
        'txtBusinessName
        '
        Me.txtBusinessName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBusinessName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBusinessName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBusinessName.Location = New System.Drawing.Point(208, 89)
        Me.txtBusinessName.MaxLength = 0
        Me.txtBusinessName.Name = "txtBusinessName"
        Me.txtBusinessName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBusinessName.Size = New System.Drawing.Size(429, 38)
        Me.txtBusinessName.TabIndex = 2
        Me.txtBusinessName.Text = ""
        '
        'txtCopyrightString
        '
        Me.txtCopyrightString.AcceptsReturn = True
        Me.txtCopyrightString.AutoSize = False
        Me.txtCopyrightString.BackColor = System.Drawing.SystemColors.Window
        Me.txtCopyrightString.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCopyrightString.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCopyrightString.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCopyrightString.Location = New System.Drawing.Point(208, 265)
        Me.txtCopyrightString.MaxLength = 0
        Me.txtCopyrightString.Name = "txtCopyrightString"
        Me.txtCopyrightString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCopyrightString.Size = New System.Drawing.Size(429, 38)
        Me.txtCopyrightString.TabIndex = 7
        Me.txtCopyrightString.Text = ""
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.AutoSize = False
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Enabled = False
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(208, 32)
        Me.txtUserName.MaxLength = 0
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(429, 41)
        Me.txtUserName.TabIndex = 1
        Me.txtUserName.Text = "(registered user)"
        '
        'txtStreetAddress
        '
        Me.txtStreetAddress.AcceptsReturn = True
        Me.txtStreetAddress.AutoSize = False
        Me.txtStreetAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtStreetAddress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStreetAddress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStreetAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStreetAddress.Location = New System.Drawing.Point(208, 153)
        Me.txtStreetAddress.MaxLength = 0
        Me.txtStreetAddress.Name = "txtStreetAddress"
        Me.txtStreetAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStreetAddress.Size = New System.Drawing.Size(429, 37)
        Me.txtStreetAddress.TabIndex = 3
        Me.txtStreetAddress.Text = ""
        '
        'txtCity
        '
        Me.txtCity.AcceptsReturn = True
        Me.txtCity.AutoSize = False
        Me.txtCity.BackColor = System.Drawing.SystemColors.Window
        Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCity.Location = New System.Drawing.Point(208, 208)
        Me.txtCity.MaxLength = 0
        Me.txtCity.Name = "txtCity"
        Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCity.Size = New System.Drawing.Size(200, 39)
        Me.txtCity.TabIndex = 4
        Me.txtCity.Text = ""
        '
        '_lblArray_9
        '
        Me._lblArray_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_9, CType(9, Short))
        Me._lblArray_9.Location = New System.Drawing.Point(64, 320)
        Me._lblArray_9.Name = "_lblArray_9"
        Me._lblArray_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_9.Size = New System.Drawing.Size(128, 80)
        Me._lblArray_9.TabIndex = 8
        Me._lblArray_9.Text = "Logo for Watermarks and Reports"
        '
        '_lblArray_8
        '
        Me._lblArray_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_8, CType(8, Short))
        Me._lblArray_8.Location = New System.Drawing.Point(24, 89)
        Me._lblArray_8.Name = "_lblArray_8"
        Me._lblArray_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_8.Size = New System.Drawing.Size(168, 23)
        Me._lblArray_8.TabIndex = 24
        Me._lblArray_8.Text = "Business Name (if any):"
        Me._lblArray_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblArray_7
        '
        Me._lblArray_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_7, CType(7, Short))
        Me._lblArray_7.Location = New System.Drawing.Point(40, 256)
        Me._lblArray_7.Name = "_lblArray_7"
        Me._lblArray_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_7.Size = New System.Drawing.Size(152, 28)
        Me._lblArray_7.TabIndex = 23
        Me._lblArray_7.Text = "Copyright String:"
        Me._lblArray_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblArray_0
        '
        Me._lblArray_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_0, CType(0, Short))
        Me._lblArray_0.Location = New System.Drawing.Point(24, 41)
        Me._lblArray_0.Name = "_lblArray_0"
        Me._lblArray_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_0.Size = New System.Drawing.Size(168, 18)
        Me._lblArray_0.TabIndex = 22
        Me._lblArray_0.Text = "Photographer's Name:"
        Me._lblArray_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblArray_1
        '
        Me._lblArray_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_1, CType(1, Short))
        Me._lblArray_1.Location = New System.Drawing.Point(64, 153)
        Me._lblArray_1.Name = "_lblArray_1"
        Me._lblArray_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_1.Size = New System.Drawing.Size(128, 23)
        Me._lblArray_1.TabIndex = 21
        Me._lblArray_1.Text = "Street Address:"
        Me._lblArray_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblArray_2
        '
        Me._lblArray_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_2, CType(2, Short))
        Me._lblArray_2.Location = New System.Drawing.Point(24, 208)
        Me._lblArray_2.Name = "_lblArray_2"
        Me._lblArray_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_2.Size = New System.Drawing.Size(168, 25)
        Me._lblArray_2.TabIndex = 20
        Me._lblArray_2.Text = "City, State and Zipcode:"
        Me._lblArray_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctlSync
        '
        Me.ctlSync.ContainingControl = Me
        Me.ctlSync.Enabled = True
        Me.ctlSync.Location = New System.Drawing.Point(752, 368)
        Me.ctlSync.Name = "ctlSync"
        Me.ctlSync.OcxState = CType(resources.GetObject("ctlSync.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlSync.Size = New System.Drawing.Size(186, 262)
        Me.ctlSync.TabIndex = 31
        '
        '_tbsOptions_TabPage5
        '
        Me._tbsOptions_TabPage5.Controls.Add(Me._ctlFrames_4)
        Me._tbsOptions_TabPage5.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage5.Name = "_tbsOptions_TabPage5"
        Me._tbsOptions_TabPage5.Size = New System.Drawing.Size(852, 474)
        Me._tbsOptions_TabPage5.TabIndex = 5
        Me._tbsOptions_TabPage5.Text = "Performance"
        '
        '_tbsOptions_TabPage3
        '
        Me._tbsOptions_TabPage3.Controls.Add(Me.Frame3)
        Me._tbsOptions_TabPage3.Controls.Add(Me.Frame2)
        Me._tbsOptions_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage3.Name = "_tbsOptions_TabPage3"
        Me._tbsOptions_TabPage3.Size = New System.Drawing.Size(852, 474)
        Me._tbsOptions_TabPage3.TabIndex = 3
        Me._tbsOptions_TabPage3.Text = "Settings"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkDisableUpdate)
        Me.Frame3.Controls.Add(Me.chkDisplaySubCategories)
        Me.Frame3.Controls.Add(Me.chkAutoApplyIPTC)
        Me.Frame3.Controls.Add(Me.chkPreserveTags)
        Me.Frame3.Controls.Add(Me.Label12)
        Me.Frame3.Controls.Add(Me.numberBackupDays)
        Me.Frame3.Controls.Add(Me.numberTimer)
        Me.Frame3.Controls.Add(Me.numberLoupe)
        Me.Frame3.Controls.Add(Me.chkSplitPrintJobs)
        Me.Frame3.Controls.Add(Me.chkIPTCUrgency)
        Me.Frame3.Controls.Add(Me.chkNoConfirm)
        Me.Frame3.Controls.Add(Me.chkIgnoreTHM)
        Me.Frame3.Controls.Add(Me.chkHideExtensions)
        Me.Frame3.Controls.Add(Me.chkIgnoreCard)
        Me.Frame3.Controls.Add(Me.lblTimerAdvance)
        Me.Frame3.Controls.Add(Me.lblZoom)
        Me.Frame3.Controls.Add(Me.ctlFolderBrowser)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(16, 160)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(800, 304)
        Me.Frame3.TabIndex = 55
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Other Options"
        '
        'chkDisableUpdate
        '
        Me.chkDisableUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisableUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisableUpdate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisableUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisableUpdate.Location = New System.Drawing.Point(432, 272)
        Me.chkDisableUpdate.Name = "chkDisableUpdate"
        Me.chkDisableUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisableUpdate.Size = New System.Drawing.Size(344, 16)
        Me.chkDisableUpdate.TabIndex = 156
        Me.chkDisableUpdate.Text = "Disable checking for updates on startup"
        '
        'chkDisplaySubCategories
        '
        Me.chkDisplaySubCategories.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisplaySubCategories.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplaySubCategories.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisplaySubCategories.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisplaySubCategories.Location = New System.Drawing.Point(16, 249)
        Me.chkDisplaySubCategories.Name = "chkDisplaySubCategories"
        Me.chkDisplaySubCategories.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisplaySubCategories.Size = New System.Drawing.Size(352, 39)
        Me.chkDisplaySubCategories.TabIndex = 155
        Me.chkDisplaySubCategories.Text = "Display images belonging to all Sub-Categories when a Category is selected."
        '
        'chkAutoApplyIPTC
        '
        Me.chkAutoApplyIPTC.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoApplyIPTC.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoApplyIPTC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoApplyIPTC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoApplyIPTC.Location = New System.Drawing.Point(16, 112)
        Me.chkAutoApplyIPTC.Name = "chkAutoApplyIPTC"
        Me.chkAutoApplyIPTC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoApplyIPTC.Size = New System.Drawing.Size(320, 25)
        Me.chkAutoApplyIPTC.TabIndex = 154
        Me.chkAutoApplyIPTC.Text = "Automatically apply IPTC Changes"
        '
        'chkPreserveTags
        '
        Me.chkPreserveTags.BackColor = System.Drawing.SystemColors.Control
        Me.chkPreserveTags.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPreserveTags.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreserveTags.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPreserveTags.Location = New System.Drawing.Point(16, 201)
        Me.chkPreserveTags.Name = "chkPreserveTags"
        Me.chkPreserveTags.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPreserveTags.Size = New System.Drawing.Size(352, 39)
        Me.chkPreserveTags.TabIndex = 153
        Me.chkPreserveTags.Text = "Preserve EXIF && IPTC Tags on Submissions--Slows down submission processing!"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(416, 112)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(232, 25)
        Me.Label12.TabIndex = 152
        Me.Label12.Text = "Days to keep Backups:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numberBackupDays
        '
        Me.numberBackupDays.Location = New System.Drawing.Point(648, 112)
        Me.numberBackupDays.Name = "numberBackupDays"
        Me.numberBackupDays.ReadOnly = True
        Me.numberBackupDays.Size = New System.Drawing.Size(88, 23)
        Me.numberBackupDays.TabIndex = 151
        Me.numberBackupDays.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'numberTimer
        '
        Me.numberTimer.Location = New System.Drawing.Point(648, 73)
        Me.numberTimer.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numberTimer.Name = "numberTimer"
        Me.numberTimer.ReadOnly = True
        Me.numberTimer.Size = New System.Drawing.Size(88, 23)
        Me.numberTimer.TabIndex = 150
        Me.numberTimer.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'numberLoupe
        '
        Me.numberLoupe.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numberLoupe.Location = New System.Drawing.Point(648, 32)
        Me.numberLoupe.Maximum = New Decimal(New Integer() {1001, 0, 0, 0})
        Me.numberLoupe.Minimum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numberLoupe.Name = "numberLoupe"
        Me.numberLoupe.ReadOnly = True
        Me.numberLoupe.Size = New System.Drawing.Size(88, 23)
        Me.numberLoupe.TabIndex = 149
        Me.numberLoupe.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'chkSplitPrintJobs
        '
        Me.chkSplitPrintJobs.BackColor = System.Drawing.SystemColors.Control
        Me.chkSplitPrintJobs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSplitPrintJobs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSplitPrintJobs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSplitPrintJobs.Location = New System.Drawing.Point(432, 208)
        Me.chkSplitPrintJobs.Name = "chkSplitPrintJobs"
        Me.chkSplitPrintJobs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSplitPrintJobs.Size = New System.Drawing.Size(368, 20)
        Me.chkSplitPrintJobs.TabIndex = 148
        Me.chkSplitPrintJobs.Text = "Split print jobs into pages for improved compatibility"
        '
        'chkIPTCUrgency
        '
        Me.chkIPTCUrgency.BackColor = System.Drawing.SystemColors.Control
        Me.chkIPTCUrgency.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIPTCUrgency.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIPTCUrgency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIPTCUrgency.Location = New System.Drawing.Point(16, 144)
        Me.chkIPTCUrgency.Name = "chkIPTCUrgency"
        Me.chkIPTCUrgency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIPTCUrgency.Size = New System.Drawing.Size(352, 48)
        Me.chkIPTCUrgency.TabIndex = 111
        Me.chkIPTCUrgency.Text = "Automatically save Categories, Keywords and Priority as IPTC data in the image file" & _
            "--This will slow down captioning, but maximizes compatibility."
        '
        'chkNoConfirm
        '
        Me.chkNoConfirm.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoConfirm.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoConfirm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoConfirm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoConfirm.Location = New System.Drawing.Point(16, 57)
        Me.chkNoConfirm.Name = "chkNoConfirm"
        Me.chkNoConfirm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoConfirm.Size = New System.Drawing.Size(320, 24)
        Me.chkNoConfirm.TabIndex = 106
        Me.chkNoConfirm.Text = "Don't confirm image deletion"
        '
        'chkIgnoreTHM
        '
        Me.chkIgnoreTHM.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreTHM.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreTHM.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreTHM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreTHM.Location = New System.Drawing.Point(432, 240)
        Me.chkIgnoreTHM.Name = "chkIgnoreTHM"
        Me.chkIgnoreTHM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreTHM.Size = New System.Drawing.Size(344, 16)
        Me.chkIgnoreTHM.TabIndex = 105
        Me.chkIgnoreTHM.Text = "Ignore .thm files"
        '
        'chkHideExtensions
        '
        Me.chkHideExtensions.BackColor = System.Drawing.SystemColors.Control
        Me.chkHideExtensions.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHideExtensions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideExtensions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHideExtensions.Location = New System.Drawing.Point(16, 89)
        Me.chkHideExtensions.Name = "chkHideExtensions"
        Me.chkHideExtensions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHideExtensions.Size = New System.Drawing.Size(328, 16)
        Me.chkHideExtensions.TabIndex = 104
        Me.chkHideExtensions.Text = "Hide Filename Extensions"
        '
        'chkIgnoreCard
        '
        Me.chkIgnoreCard.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreCard.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreCard.Location = New System.Drawing.Point(16, 32)
        Me.chkIgnoreCard.Name = "chkIgnoreCard"
        Me.chkIgnoreCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreCard.Size = New System.Drawing.Size(320, 25)
        Me.chkIgnoreCard.TabIndex = 56
        Me.chkIgnoreCard.Text = "Ignore Card insertion"
        '
        'lblTimerAdvance
        '
        Me.lblTimerAdvance.BackColor = System.Drawing.SystemColors.Control
        Me.lblTimerAdvance.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTimerAdvance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimerAdvance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTimerAdvance.Location = New System.Drawing.Point(432, 73)
        Me.lblTimerAdvance.Name = "lblTimerAdvance"
        Me.lblTimerAdvance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTimerAdvance.Size = New System.Drawing.Size(216, 23)
        Me.lblTimerAdvance.TabIndex = 121
        Me.lblTimerAdvance.Text = "Slideshow Timed Advance (sec)"
        Me.lblTimerAdvance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblZoom
        '
        Me.lblZoom.BackColor = System.Drawing.SystemColors.Control
        Me.lblZoom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZoom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZoom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZoom.Location = New System.Drawing.Point(384, 32)
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZoom.Size = New System.Drawing.Size(232, 25)
        Me.lblZoom.TabIndex = 59
        Me.lblZoom.Text = "DigitalLoupe Magnification %:"
        Me.lblZoom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctlFolderBrowser
        '
        Me.ctlFolderBrowser.ContainingControl = Me
        Me.ctlFolderBrowser.Enabled = True
        Me.ctlFolderBrowser.Location = New System.Drawing.Point(720, 169)
        Me.ctlFolderBrowser.Name = "ctlFolderBrowser"
        Me.ctlFolderBrowser.OcxState = CType(resources.GetObject("ctlFolderBrowser.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlFolderBrowser.Size = New System.Drawing.Size(32, 32)
        Me.ctlFolderBrowser.TabIndex = 32
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.editSplashImage)
        Me.Frame2.Controls.Add(Me.Label10)
        Me.Frame2.Controls.Add(Me.editBackgroundColor)
        Me.Frame2.Controls.Add(Me.editBackgroundImage)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.Label8)
        Me.Frame2.Controls.Add(Me.btnBackgroundColor)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 16)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(800, 137)
        Me.Frame2.TabIndex = 25
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Display Colors && Background"
        '
        'editSplashImage
        '
        Me.editSplashImage.EditValue = "(no splash image set)"
        Me.editSplashImage.Location = New System.Drawing.Point(376, 89)
        Me.editSplashImage.Name = "editSplashImage"
        Me.editSplashImage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.editSplashImage.Size = New System.Drawing.Size(409, 22)
        Me.editSplashImage.TabIndex = 37
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(376, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(409, 16)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Splash Screen Image:"
        '
        'editBackgroundColor
        '
        Me.editBackgroundColor.EditValue = System.Drawing.SystemColors.Control
        Me.editBackgroundColor.Location = New System.Drawing.Point(208, 89)
        Me.editBackgroundColor.Name = "editBackgroundColor"
        Me.editBackgroundColor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Close)})
        Me.editBackgroundColor.Size = New System.Drawing.Size(144, 22)
        Me.editBackgroundColor.TabIndex = 35
        '
        'editBackgroundImage
        '
        Me.editBackgroundImage.EditValue = "(no background image set)"
        Me.editBackgroundImage.Location = New System.Drawing.Point(376, 48)
        Me.editBackgroundImage.Name = "editBackgroundImage"
        Me.editBackgroundImage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.editBackgroundImage.Size = New System.Drawing.Size(409, 22)
        Me.editBackgroundImage.TabIndex = 34
        Me.editBackgroundImage.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(32, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 25)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Background Color:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(376, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(409, 16)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Backround Image: (press the X to clear)"
        Me.Label8.Visible = False
        '
        'btnBackgroundColor
        '
        Me.btnBackgroundColor.BackColor = System.Drawing.SystemColors.Control
        Me.btnBackgroundColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBackgroundColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackgroundColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBackgroundColor.Location = New System.Drawing.Point(208, 41)
        Me.btnBackgroundColor.Name = "btnBackgroundColor"
        Me.btnBackgroundColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBackgroundColor.Size = New System.Drawing.Size(144, 23)
        Me.btnBackgroundColor.TabIndex = 26
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(32, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(136, 33)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Light Table Color:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_tbsOptions_TabPage1
        '
        Me._tbsOptions_TabPage1.Controls.Add(Me.frameLiberty)
        Me._tbsOptions_TabPage1.Controls.Add(Me._ctlFrames_1)
        Me._tbsOptions_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage1.Name = "_tbsOptions_TabPage1"
        Me._tbsOptions_TabPage1.Size = New System.Drawing.Size(852, 474)
        Me._tbsOptions_TabPage1.TabIndex = 1
        Me._tbsOptions_TabPage1.Text = "Filing"
        '
        'frameLiberty
        '
        Me.frameLiberty.Controls.Add(Me.btnLibertyFolder)
        Me.frameLiberty.Controls.Add(Me.lblLibertyFolder)
        Me.frameLiberty.Controls.Add(Me.Label16)
        Me.frameLiberty.Location = New System.Drawing.Point(24, 328)
        Me.frameLiberty.Name = "frameLiberty"
        Me.frameLiberty.Size = New System.Drawing.Size(768, 120)
        Me.frameLiberty.TabIndex = 17
        Me.frameLiberty.TabStop = False
        Me.frameLiberty.Text = "Liberty Document Management Options:"
        '
        'btnLibertyFolder
        '
        Me.btnLibertyFolder.BackColor = System.Drawing.SystemColors.Control
        Me.btnLibertyFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLibertyFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLibertyFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLibertyFolder.Image = CType(resources.GetObject("btnLibertyFolder.Image"), System.Drawing.Image)
        Me.btnLibertyFolder.Location = New System.Drawing.Point(688, 24)
        Me.btnLibertyFolder.Name = "btnLibertyFolder"
        Me.btnLibertyFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLibertyFolder.Size = New System.Drawing.Size(32, 23)
        Me.btnLibertyFolder.TabIndex = 101
        Me.btnLibertyFolder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblLibertyFolder
        '
        Me.lblLibertyFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblLibertyFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLibertyFolder.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLibertyFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLibertyFolder.Location = New System.Drawing.Point(184, 32)
        Me.lblLibertyFolder.Name = "lblLibertyFolder"
        Me.lblLibertyFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLibertyFolder.Size = New System.Drawing.Size(496, 25)
        Me.lblLibertyFolder.TabIndex = 102
        Me.lblLibertyFolder.Text = "(default location)"
        Me.lblLibertyFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(32, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(136, 25)
        Me.Label16.TabIndex = 100
        Me.Label16.Text = "Monitored Folder:"
        '
        '_ctlFrames_1
        '
        Me._ctlFrames_1.BackColor = System.Drawing.SystemColors.Control
        Me._ctlFrames_1.Controls.Add(Me._btnDefaultFolder_3)
        Me._ctlFrames_1.Controls.Add(Me.cmbMultiDrive)
        Me._ctlFrames_1.Controls.Add(Me._btnDefaultFolder_2)
        Me._ctlFrames_1.Controls.Add(Me._btnDefaultFolder_1)
        Me._ctlFrames_1.Controls.Add(Me._btnDefaultFolder_0)
        Me._ctlFrames_1.Controls.Add(Me._lblArray_12)
        Me._ctlFrames_1.Controls.Add(Me._lblDefaultFolder_3)
        Me._ctlFrames_1.Controls.Add(Me.Label4)
        Me._ctlFrames_1.Controls.Add(Me._lblArray_11)
        Me._ctlFrames_1.Controls.Add(Me._lblDefaultFolder_2)
        Me._ctlFrames_1.Controls.Add(Me._lblDefaultFolder_1)
        Me._ctlFrames_1.Controls.Add(Me._lblDefaultFolder_0)
        Me._ctlFrames_1.Controls.Add(Me._lblArray_10)
        Me._ctlFrames_1.Controls.Add(Me.Line1)
        Me._ctlFrames_1.Controls.Add(Me._lblArray_4)
        Me._ctlFrames_1.Controls.Add(Me._lblArray_6)
        Me._ctlFrames_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ctlFrames_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlFrames.SetIndex(Me._ctlFrames_1, CType(1, Short))
        Me._ctlFrames_1.Location = New System.Drawing.Point(16, 25)
        Me._ctlFrames_1.Name = "_ctlFrames_1"
        Me._ctlFrames_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ctlFrames_1.Size = New System.Drawing.Size(776, 295)
        Me._ctlFrames_1.TabIndex = 16
        Me._ctlFrames_1.TabStop = False
        Me._ctlFrames_1.Text = "Image File Folders (default Directories):"
        '
        '_btnDefaultFolder_3
        '
        Me._btnDefaultFolder_3.BackColor = System.Drawing.SystemColors.Control
        Me._btnDefaultFolder_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnDefaultFolder_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnDefaultFolder_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnDefaultFolder_3.Image = CType(resources.GetObject("_btnDefaultFolder_3.Image"), System.Drawing.Image)
        Me.btnDefaultFolder.SetIndex(Me._btnDefaultFolder_3, CType(3, Short))
        Me._btnDefaultFolder_3.Location = New System.Drawing.Point(720, 208)
        Me._btnDefaultFolder_3.Name = "_btnDefaultFolder_3"
        Me._btnDefaultFolder_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnDefaultFolder_3.Size = New System.Drawing.Size(32, 25)
        Me._btnDefaultFolder_3.TabIndex = 145
        Me._btnDefaultFolder_3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmbMultiDrive
        '
        Me.cmbMultiDrive.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMultiDrive.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMultiDrive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMultiDrive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMultiDrive.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMultiDrive.Location = New System.Drawing.Point(184, 64)
        Me.cmbMultiDrive.Name = "cmbMultiDrive"
        Me.cmbMultiDrive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMultiDrive.Size = New System.Drawing.Size(460, 24)
        Me.cmbMultiDrive.TabIndex = 102
        '
        '_btnDefaultFolder_2
        '
        Me._btnDefaultFolder_2.BackColor = System.Drawing.SystemColors.Control
        Me._btnDefaultFolder_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnDefaultFolder_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnDefaultFolder_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnDefaultFolder_2.Image = CType(resources.GetObject("_btnDefaultFolder_2.Image"), System.Drawing.Image)
        Me.btnDefaultFolder.SetIndex(Me._btnDefaultFolder_2, CType(2, Short))
    End Sub

#End Region

End Class
#End Region
