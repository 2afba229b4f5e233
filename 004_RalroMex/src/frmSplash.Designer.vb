Option Strict Off
Option Explicit On
Partial Class frmSplash
#Region "Windows Form Designer generated code "
	Inherits System.Windows.Forms.Form
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents ctlTimer As System.Windows.Forms.Timer
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents picDPLogo As System.Windows.Forms.PictureBox
	Public WithEvents cmdDemo As System.Windows.Forms.Button
	Public WithEvents btnSerialNumber As System.Windows.Forms.Button
	Public WithEvents btnBuy As System.Windows.Forms.Button
	Public WithEvents lblDaysLeft As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents lblLicenseTo As System.Windows.Forms.Label
	Public WithEvents lblCompanyProduct As System.Windows.Forms.Label
	Public WithEvents lblPlatform As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
	Public WithEvents lblCompany As System.Windows.Forms.Label
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSplash))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.picDPLogo = New System.Windows.Forms.PictureBox
        Me.cmdDemo = New System.Windows.Forms.Button
        Me.btnSerialNumber = New System.Windows.Forms.Button
        Me.btnBuy = New System.Windows.Forms.Button
        Me.lblDaysLeft = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me.lblLicenseTo = New System.Windows.Forms.Label
        Me.lblCompanyProduct = New System.Windows.Forms.Label
        Me.lblPlatform = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ctlTimer
        '
        Me.ctlTimer.Interval = 2000
        '
        'picDPLogo
        '
        Me.picDPLogo.BackColor = System.Drawing.SystemColors.Control
        Me.picDPLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picDPLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.picDPLogo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDPLogo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picDPLogo.Image = CType(resources.GetObject("picDPLogo.Image"), System.Drawing.Image)
        Me.picDPLogo.Location = New System.Drawing.Point(40, 88)
        Me.picDPLogo.Name = "picDPLogo"
        Me.picDPLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picDPLogo.Size = New System.Drawing.Size(624, 176)
        Me.picDPLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picDPLogo.TabIndex = 30
        Me.picDPLogo.TabStop = False
        '
        'cmdDemo
        '
        Me.cmdDemo.BackColor = System.Drawing.SystemColors.Desktop
        Me.cmdDemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDemo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDemo.ForeColor = System.Drawing.Color.White
        Me.cmdDemo.Location = New System.Drawing.Point(48, 328)
        Me.cmdDemo.Name = "cmdDemo"
        Me.cmdDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDemo.Size = New System.Drawing.Size(160, 48)
        Me.cmdDemo.TabIndex = 29
        Me.cmdDemo.Text = "Try it out..."
        '
        'btnSerialNumber
        '
        Me.btnSerialNumber.BackColor = System.Drawing.SystemColors.Desktop
        Me.btnSerialNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSerialNumber.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSerialNumber.ForeColor = System.Drawing.Color.White
        Me.btnSerialNumber.Location = New System.Drawing.Point(456, 328)
        Me.btnSerialNumber.Name = "btnSerialNumber"
        Me.btnSerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSerialNumber.Size = New System.Drawing.Size(184, 48)
        Me.btnSerialNumber.TabIndex = 28
        Me.btnSerialNumber.Text = "Enter License..."
        '
        'btnBuy
        '
        Me.btnBuy.BackColor = System.Drawing.SystemColors.Desktop
        Me.btnBuy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBuy.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuy.ForeColor = System.Drawing.Color.White
        Me.btnBuy.Location = New System.Drawing.Point(232, 328)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBuy.Size = New System.Drawing.Size(203, 48)
        Me.btnBuy.TabIndex = 27
        Me.btnBuy.Text = "Purchase..."
        '
        'lblDaysLeft
        '
        Me.lblDaysLeft.BackColor = System.Drawing.Color.Transparent
        Me.lblDaysLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDaysLeft.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysLeft.ForeColor = System.Drawing.Color.White
        Me.lblDaysLeft.Location = New System.Drawing.Point(81, 48)
        Me.lblDaysLeft.Name = "lblDaysLeft"
        Me.lblDaysLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDaysLeft.Size = New System.Drawing.Size(545, 25)
        Me.lblDaysLeft.TabIndex = 26
        Me.lblDaysLeft.Text = "(trial days left)"
        Me.lblDaysLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.Color.Transparent
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.Color.MistyRose
        Me._Label1_1.Location = New System.Drawing.Point(368, 456)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(320, 34)
        Me._Label1_1.TabIndex = 24
        Me._Label1_1.Text = "                   -- J. Sample Photographer"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.Color.MistyRose
        Me._Label1_0.Location = New System.Drawing.Point(224, 408)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(476, 56)
        Me._Label1_0.TabIndex = 23
        Me._Label1_0.Text = """The only time you make money is when you're behind the camera."""
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLicenseTo
        '
        Me.lblLicenseTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenseTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicenseTo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseTo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblLicenseTo.Location = New System.Drawing.Point(15, 17)
        Me.lblLicenseTo.Name = "lblLicenseTo"
        Me.lblLicenseTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicenseTo.Size = New System.Drawing.Size(683, 23)
        Me.lblLicenseTo.TabIndex = 17
        Me.lblLicenseTo.Text = "Licensed To"
        Me.lblLicenseTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCompanyProduct
        '
        Me.lblCompanyProduct.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblCompanyProduct.AutoSize = True
        Me.lblCompanyProduct.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyProduct.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompanyProduct.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyProduct.ForeColor = System.Drawing.Color.Yellow
        Me.lblCompanyProduct.Location = New System.Drawing.Point(344, 296)
        Me.lblCompanyProduct.Name = "lblCompanyProduct"
        Me.lblCompanyProduct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompanyProduct.Size = New System.Drawing.Size(304, 23)
        Me.lblCompanyProduct.TabIndex = 22
        Me.lblCompanyProduct.Text = "-- Sam Author, Example Imaging Ltd"
        Me.lblCompanyProduct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlatform
        '
        Me.lblPlatform.AutoSize = True
        Me.lblPlatform.BackColor = System.Drawing.Color.Transparent
        Me.lblPlatform.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPlatform.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlatform.ForeColor = System.Drawing.Color.MistyRose
        Me.lblPlatform.Location = New System.Drawing.Point(40, 384)
        Me.lblPlatform.Name = "lblPlatform"
        Me.lblPlatform.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlatform.Size = New System.Drawing.Size(112, 30)
        Me.lblPlatform.TabIndex = 21
        Me.lblPlatform.Text = "Windows"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.MistyRose
        Me.lblVersion.Location = New System.Drawing.Point(40, 416)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(143, 26)
        Me.lblVersion.TabIndex = 20
        Me.lblVersion.Text = "(version here)"
        '
        'lblCompany
        '
        Me.lblCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompany.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.ForeColor = System.Drawing.Color.MistyRose
        Me.lblCompany.Location = New System.Drawing.Point(16, 472)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompany.Size = New System.Drawing.Size(314, 20)
        Me.lblCompany.TabIndex = 19
        Me.lblCompany.Text = "Example Imaging Ltd. 2000-2003"
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.MistyRose
        Me.lblCopyright.Location = New System.Drawing.Point(16, 448)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(314, 18)
        Me.lblCopyright.TabIndex = 18
        Me.lblCopyright.Text = "Copyright.  All right reserved."
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 19.8!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.PaleGreen
        Me.Label2.Location = New System.Drawing.Point(720, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 104)
        Me.Label2.TabIndex = 31
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(24, 272)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(668, 26)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = """Saving you mouse clicks to give you more time for shutter clicks."""
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(712, 416)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 72)
        Me.PictureBox1.TabIndex = 33
        Me.PictureBox1.TabStop = False
        '
        'frmSplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.AutoScroll = True
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(898, 498)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.picDPLogo)
        Me.Controls.Add(Me.cmdDemo)
        Me.Controls.Add(Me.btnSerialNumber)
        Me.Controls.Add(Me.btnBuy)
        Me.Controls.Add(Me.lblDaysLeft)
        Me.Controls.Add(Me._Label1_1)
        Me.Controls.Add(Me._Label1_0)
        Me.Controls.Add(Me.lblLicenseTo)
        Me.Controls.Add(Me.lblCompanyProduct)
        Me.Controls.Add(Me.lblPlatform)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.lblCopyright)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
