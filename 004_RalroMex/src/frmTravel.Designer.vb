Partial Class frmTravel
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTravel))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.dlgFolderLocation = New AxEvreVan.AxDorraFenShFolderBrowseDlg
		Me.btnHelp = New System.Windows.Forms.Button
		Me.btnSync = New System.Windows.Forms.Button
		Me.btnClone = New System.Windows.Forms.Button
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.chkAutoFile = New System.Windows.Forms.CheckBox
		Me.chkCopyReturn = New System.Windows.Forms.CheckBox
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me._btnFolderLocation_0 = New System.Windows.Forms.Button
		Me.txtServerFolder = New System.Windows.Forms.TextBox
		Me._btnFolderLocation_1 = New System.Windows.Forms.Button
		Me.txtNotebookFolder = New System.Windows.Forms.TextBox
		Me.lblFCNotebook = New System.Windows.Forms.Label
		Me.lblFCServer = New System.Windows.Forms.Label
		Me.lblFileCabinet = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.lblHelp = New System.Windows.Forms.Label
		Me.btnClose = New System.Windows.Forms.Button
		Me.ctlSync = New AxDPSYNCLib.AxDPSync
		Me.btnFolderLocation = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(components)
		CType(Me.dlgFolderLocation, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		CType(Me.ctlSync, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.btnFolderLocation, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'dlgFolderLocation
		'
		Me.dlgFolderLocation.Enabled = True
		Me.dlgFolderLocation.Location = New System.Drawing.Point(790, 393)
		Me.dlgFolderLocation.Name = "dlgFolderLocation"
		Me.dlgFolderLocation.OcxState = CType(resources.GetObject("dlgFolderLocation.OcxState"), System.Windows.Forms.AxHost.State)
		Me.dlgFolderLocation.Size = New System.Drawing.Size(32, 32)
		Me.dlgFolderLocation.TabIndex = 0
		'
		'btnHelp
		'
		Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
		Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnHelp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnHelp.Location = New System.Drawing.Point(758, 241)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnHelp.Size = New System.Drawing.Size(121, 37)
		Me.btnHelp.TabIndex = 15
		Me.btnHelp.Text = "Help"
		'
		'btnSync
		'
		Me.btnSync.BackColor = System.Drawing.SystemColors.Control
		Me.btnSync.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnSync.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnSync.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnSync.Location = New System.Drawing.Point(748, 94)
		Me.btnSync.Name = "btnSync"
		Me.btnSync.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnSync.Size = New System.Drawing.Size(133, 51)
		Me.btnSync.TabIndex = 14
		Me.btnSync.Text = "Return"
		'
		'btnClone
		'
		Me.btnClone.BackColor = System.Drawing.SystemColors.Control
		Me.btnClone.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnClone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnClone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnClone.Location = New System.Drawing.Point(748, 31)
		Me.btnClone.Name = "btnClone"
		Me.btnClone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnClone.Size = New System.Drawing.Size(133, 52)
		Me.btnClone.TabIndex = 13
		Me.btnClone.Text = "Travel"
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.chkAutoFile)
		Me.Frame3.Controls.Add(Me.chkCopyReturn)
		Me.Frame3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(10, 388)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(721, 115)
		Me.Frame3.TabIndex = 10
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Advanced Settings"
		'
		'chkAutoFile
		'
		Me.chkAutoFile.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAutoFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoFile.Location = New System.Drawing.Point(36, 73)
		Me.chkAutoFile.Name = "chkAutoFile"
		Me.chkAutoFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoFile.Size = New System.Drawing.Size(659, 27)
		Me.chkAutoFile.TabIndex = 12
		Me.chkAutoFile.Text = "Use auto-filing prefix && auto-numbering when filing images on Return"
		'
		'chkCopyReturn
		'
		Me.chkCopyReturn.BackColor = System.Drawing.SystemColors.Control
		Me.chkCopyReturn.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCopyReturn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCopyReturn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCopyReturn.Location = New System.Drawing.Point(36, 37)
		Me.chkCopyReturn.Name = "chkCopyReturn"
		Me.chkCopyReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCopyReturn.Size = New System.Drawing.Size(659, 26)
		Me.chkCopyReturn.TabIndex = 11
		Me.chkCopyReturn.Text = "Copy instead of move images to the server on Return"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me._btnFolderLocation_0)
		Me.Frame2.Controls.Add(Me.txtServerFolder)
		Me.Frame2.Controls.Add(Me._btnFolderLocation_1)
		Me.Frame2.Controls.Add(Me.txtNotebookFolder)
		Me.Frame2.Controls.Add(Me.lblFCNotebook)
		Me.Frame2.Controls.Add(Me.lblFCServer)
		Me.Frame2.Controls.Add(Me.lblFileCabinet)
		Me.Frame2.Controls.Add(Me.Label1)
		Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(10, 10)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(721, 198)
		Me.Frame2.TabIndex = 2
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Image Folder Locations:"
		'
		'_btnFolderLocation_0
		'
		Me._btnFolderLocation_0.BackColor = System.Drawing.SystemColors.Control
		Me._btnFolderLocation_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._btnFolderLocation_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._btnFolderLocation_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._btnFolderLocation_0.Image = CType(resources.GetObject("_btnFolderLocation_0.Image"), System.Drawing.Image)
		Me.btnFolderLocation.SetIndex(Me._btnFolderLocation_0, CType(0, Short))
		Me._btnFolderLocation_0.Location = New System.Drawing.Point(479, 60)
		Me._btnFolderLocation_0.Name = "_btnFolderLocation_0"
		Me._btnFolderLocation_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._btnFolderLocation_0.Size = New System.Drawing.Size(38, 40)
		Me._btnFolderLocation_0.TabIndex = 9
		Me._btnFolderLocation_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'txtServerFolder
		'
		Me.txtServerFolder.AcceptsReturn = True
		Me.txtServerFolder.AutoSize = False
		Me.txtServerFolder.BackColor = System.Drawing.SystemColors.Window
		Me.txtServerFolder.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtServerFolder.Enabled = False
		Me.txtServerFolder.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtServerFolder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtServerFolder.Location = New System.Drawing.Point(23, 60)
		Me.txtServerFolder.MaxLength = 0
		Me.txtServerFolder.Name = "txtServerFolder"
		Me.txtServerFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtServerFolder.Size = New System.Drawing.Size(433, 33)
		Me.txtServerFolder.TabIndex = 8
		Me.txtServerFolder.Text = "(current folder)"
		'
		'_btnFolderLocation_1
		'
		Me._btnFolderLocation_1.BackColor = System.Drawing.SystemColors.Control
		Me._btnFolderLocation_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._btnFolderLocation_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._btnFolderLocation_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._btnFolderLocation_1.Image = CType(resources.GetObject("_btnFolderLocation_1.Image"), System.Drawing.Image)
		Me.btnFolderLocation.SetIndex(Me._btnFolderLocation_1, CType(1, Short))
		Me._btnFolderLocation_1.Location = New System.Drawing.Point(479, 147)
		Me._btnFolderLocation_1.Name = "_btnFolderLocation_1"
		Me._btnFolderLocation_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._btnFolderLocation_1.Size = New System.Drawing.Size(38, 39)
		Me._btnFolderLocation_1.TabIndex = 4
		Me._btnFolderLocation_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'txtNotebookFolder
		'
		Me.txtNotebookFolder.AcceptsReturn = True
		Me.txtNotebookFolder.AutoSize = False
		Me.txtNotebookFolder.BackColor = System.Drawing.SystemColors.Window
		Me.txtNotebookFolder.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNotebookFolder.Enabled = False
		Me.txtNotebookFolder.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNotebookFolder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNotebookFolder.Location = New System.Drawing.Point(23, 147)
		Me.txtNotebookFolder.MaxLength = 0
		Me.txtNotebookFolder.Name = "txtNotebookFolder"
		Me.txtNotebookFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNotebookFolder.Size = New System.Drawing.Size(433, 33)
		Me.txtNotebookFolder.TabIndex = 3
		Me.txtNotebookFolder.Text = "(current folder)"
		'
		'lblFCNotebook
		'
		Me.lblFCNotebook.BackColor = System.Drawing.SystemColors.Control
		Me.lblFCNotebook.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFCNotebook.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFCNotebook.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFCNotebook.Location = New System.Drawing.Point(539, 147)
		Me.lblFCNotebook.Name = "lblFCNotebook"
		Me.lblFCNotebook.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFCNotebook.Size = New System.Drawing.Size(169, 26)
		Me.lblFCNotebook.TabIndex = 17
		Me.lblFCNotebook.Text = "<-Current File Cabinet"
		Me.lblFCNotebook.Visible = False
		'
		'lblFCServer
		'
		Me.lblFCServer.BackColor = System.Drawing.SystemColors.Control
		Me.lblFCServer.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFCServer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFCServer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFCServer.Location = New System.Drawing.Point(539, 60)
		Me.lblFCServer.Name = "lblFCServer"
		Me.lblFCServer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFCServer.Size = New System.Drawing.Size(169, 40)
		Me.lblFCServer.TabIndex = 16
		Me.lblFCServer.Text = "<-Current File Cabinet"
		Me.lblFCServer.Visible = False
		'
		'lblFileCabinet
		'
		Me.lblFileCabinet.BackColor = System.Drawing.SystemColors.Control
		Me.lblFileCabinet.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFileCabinet.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFileCabinet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFileCabinet.Location = New System.Drawing.Point(23, 37)
		Me.lblFileCabinet.Name = "lblFileCabinet"
		Me.lblFileCabinet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFileCabinet.Size = New System.Drawing.Size(445, 26)
		Me.lblFileCabinet.TabIndex = 6
		Me.lblFileCabinet.Text = "Server (or desktop) image folders, normally your File Cabinet:"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(23, 123)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(433, 25)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "Laptop computer image folders:"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.lblHelp)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(10, 220)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(721, 161)
		Me.Frame1.TabIndex = 1
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Instructions / Progress:"
		'
		'lblHelp
		'
		Me.lblHelp.BackColor = System.Drawing.SystemColors.Control
		Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHelp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHelp.Location = New System.Drawing.Point(47, 25)
		Me.lblHelp.Name = "lblHelp"
		Me.lblHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHelp.Size = New System.Drawing.Size(648, 123)
		Me.lblHelp.TabIndex = 7
		'
		'btnClose
		'
		Me.btnClose.BackColor = System.Drawing.SystemColors.Control
		Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnClose.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnClose.Location = New System.Drawing.Point(758, 189)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnClose.Size = New System.Drawing.Size(121, 38)
		Me.btnClose.TabIndex = 0
		Me.btnClose.Text = "Close"
		'
		'ctlSync
		'
		Me.ctlSync.Enabled = True
		Me.ctlSync.Location = New System.Drawing.Point(760, 296)
		Me.ctlSync.Name = "ctlSync"
		Me.ctlSync.OcxState = CType(resources.GetObject("ctlSync.OcxState"), System.Windows.Forms.AxHost.State)
		Me.ctlSync.Size = New System.Drawing.Size(76, 79)
		Me.ctlSync.TabIndex = 16
		Me.ctlSync.Visible = False
		'
		'frmTravel
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.AutoScroll = True
		Me.CancelButton = Me.btnClose
		Me.ClientSize = New System.Drawing.Size(896, 514)
		Me.Controls.Add(Me.dlgFolderLocation)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.btnSync)
		Me.Controls.Add(Me.btnClone)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.ctlSync)
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(4, 24)
		Me.Name = "frmTravel"
		Me.Text = "RalroMex: Travel Tools"
		CType(Me.dlgFolderLocation, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		CType(Me.ctlSync, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.btnFolderLocation, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents chkAutoFile As System.Windows.Forms.CheckBox
    Public WithEvents btnFolderLocation As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents btnSync As System.Windows.Forms.Button
    Public WithEvents btnClone As System.Windows.Forms.Button
	Public WithEvents chkCopyReturn As System.Windows.Forms.CheckBox
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents txtServerFolder As System.Windows.Forms.TextBox
    Public WithEvents _btnFolderLocation_0 As System.Windows.Forms.Button
    Public WithEvents txtNotebookFolder As System.Windows.Forms.TextBox
    Public WithEvents lblFCNotebook As System.Windows.Forms.Label
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents _btnFolderLocation_1 As System.Windows.Forms.Button
	Public WithEvents lblFCServer As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents ctlSync As AxDPSYNCLib.AxDPSync
    Public WithEvents lblFileCabinet As System.Windows.Forms.Label
    Public WithEvents lblHelp As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnHelp As System.Windows.Forms.Button
    Public WithEvents dlgFolderLocation As AxEvreVan.AxDorraFenShFolderBrowseDlg
#End Region
End Class
