Partial Class frmLicense
#Region "Windows Form Designer generated code "
	Public WithEvents _txtSN_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtSN_2 As System.Windows.Forms.TextBox
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents _txtSN_3 As System.Windows.Forms.TextBox
	Public WithEvents btnOkay As System.Windows.Forms.Button
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents txtSN As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents txtUserName As System.Windows.Forms.TextBox
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _txtSN_0 As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label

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
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me._txtSN_0 = New System.Windows.Forms.TextBox
        Me._txtSN_1 = New System.Windows.Forms.TextBox
        Me._txtSN_2 = New System.Windows.Forms.TextBox
        Me._txtSN_3 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOkay = New System.Windows.Forms.Button
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.txtSN = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.Frame1.SuspendLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtUserName, Me._txtSN_0, Me._txtSN_1, Me._txtSN_2, Me._txtSN_3, Me.Label3, Me.Label2, Me._Label1_0, Me._Label1_1})
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 10)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(462, 230)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "User license information"
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.AutoSize = False
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(154, 73)
        Me.txtUserName.MaxLength = 0
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(288, 33)
        Me.txtUserName.TabIndex = 0
        Me.txtUserName.Text = ""
        '
        '_txtSN_0
        '
        Me._txtSN_0.AcceptsReturn = True
        Me._txtSN_0.AutoSize = False
        Me._txtSN_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtSN_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSN_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtSN_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSN.SetIndex(Me._txtSN_0, CType(0, Short))
        Me._txtSN_0.Location = New System.Drawing.Point(154, 115)
        Me._txtSN_0.MaxLength = 30
        Me._txtSN_0.Name = "_txtSN_0"
        Me._txtSN_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSN_0.Size = New System.Drawing.Size(288, 33)
        Me._txtSN_0.TabIndex = 1
        Me._txtSN_0.Text = ""
        '
        '_txtSN_1
        '
        Me._txtSN_1.AcceptsReturn = True
        Me._txtSN_1.AutoSize = False
        Me._txtSN_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtSN_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSN_1.Enabled = False
        Me._txtSN_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtSN_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSN.SetIndex(Me._txtSN_1, CType(1, Short))
        Me._txtSN_1.Location = New System.Drawing.Point(224, 248)
        Me._txtSN_1.MaxLength = 3
        Me._txtSN_1.Name = "_txtSN_1"
        Me._txtSN_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSN_1.Size = New System.Drawing.Size(63, 33)
        Me._txtSN_1.TabIndex = 2
        Me._txtSN_1.Text = ""
        Me._txtSN_1.Visible = False
        '
        '_txtSN_2
        '
        Me._txtSN_2.AcceptsReturn = True
        Me._txtSN_2.AutoSize = False
        Me._txtSN_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtSN_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSN_2.Enabled = False
        Me._txtSN_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtSN_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSN.SetIndex(Me._txtSN_2, CType(2, Short))
        Me._txtSN_2.Location = New System.Drawing.Point(296, 248)
        Me._txtSN_2.MaxLength = 8
        Me._txtSN_2.Name = "_txtSN_2"
        Me._txtSN_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSN_2.Size = New System.Drawing.Size(104, 33)
        Me._txtSN_2.TabIndex = 3
        Me._txtSN_2.Text = ""
        Me._txtSN_2.Visible = False
        '
        '_txtSN_3
        '
        Me._txtSN_3.AcceptsReturn = True
        Me._txtSN_3.AutoSize = False
        Me._txtSN_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtSN_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSN_3.Enabled = False
        Me._txtSN_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtSN_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSN.SetIndex(Me._txtSN_3, CType(3, Short))
        Me._txtSN_3.Location = New System.Drawing.Point(408, 248)
        Me._txtSN_3.MaxLength = 2
        Me._txtSN_3.Name = "_txtSN_3"
        Me._txtSN_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSN_3.Size = New System.Drawing.Size(32, 33)
        Me._txtSN_3.TabIndex = 4
        Me._txtSN_3.Text = ""
        Me._txtSN_3.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(31, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(411, 33)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Current User Name and Serial Number:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(41, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(401, 56)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Enter the new User Name and Serial Number exactly as you received them when you r" & _
        "eceived your license. If you do not have a serial number, please purchase one be" & _
        "fore continuing."
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
        Me._Label1_0.Location = New System.Drawing.Point(10, 73)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(124, 23)
        Me._Label1_0.TabIndex = 9
        Me._Label1_0.Text = "User Name:"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
        Me._Label1_1.Location = New System.Drawing.Point(10, 115)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(124, 23)
        Me._Label1_1.TabIndex = 8
        Me._Label1_1.Text = "Serial Number:"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(492, 52)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(113, 33)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'btnOkay
        '
        Me.btnOkay.BackColor = System.Drawing.SystemColors.Control
        Me.btnOkay.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOkay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOkay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOkay.Location = New System.Drawing.Point(492, 10)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOkay.Size = New System.Drawing.Size(113, 33)
        Me.btnOkay.TabIndex = 5
        Me.btnOkay.Text = "Okay"
        '
        'frmLicense
        '
        Me.AcceptButton = Me.btnOkay
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(624, 256)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Frame1, Me.btnCancel, Me.btnOkay})
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmLicense"
        Me.Text = "RalroMex: License Information"
        Me.Frame1.ResumeLayout(False)
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
#End Region 
End Class
