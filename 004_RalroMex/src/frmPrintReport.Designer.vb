<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintReport
#Region "Windows Form Designer generated code"
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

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

    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cmbReportList As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _Frame2_1 As System.Windows.Forms.GroupBox
    Public WithEvents chkCalendarTo As System.Windows.Forms.CheckBox
    Friend WithEvents ctlCalendarTo As System.Windows.Forms.DateTimePicker
    Public WithEvents _Frame2_0 As System.Windows.Forms.GroupBox
    Friend WithEvents ctlCalendarFrom As System.Windows.Forms.DateTimePicker
    Public WithEvents chkCalendarFrom As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmbReportList = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._Frame2_1 = New System.Windows.Forms.GroupBox()
        Me.chkCalendarTo = New System.Windows.Forms.CheckBox()
        Me.ctlCalendarTo = New System.Windows.Forms.DateTimePicker()
        Me._Frame2_0 = New System.Windows.Forms.GroupBox()
        Me.ctlCalendarFrom = New System.Windows.Forms.DateTimePicker()
        Me.chkCalendarFrom = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me._Frame2_1.SuspendLayout()
        Me._Frame2_0.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(568, 24)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(120, 32)
        Me.btnPreview.TabIndex = 0
        Me.btnPreview.Text = "Print w. Preview..."
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(568, 64)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(120, 32)
        Me.btnPrint.TabIndex = 1
        Me.btnPrint.Text = "Print"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(568, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(120, 32)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'cmbReportList
        '
        Me.cmbReportList.Location = New System.Drawing.Point(24, 88)
        Me.cmbReportList.Name = "cmbReportList"
        Me.cmbReportList.Size = New System.Drawing.Size(224, 24)
        Me.cmbReportList.TabIndex = 3
        Me.cmbReportList.Text = "ComboBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Select Report to Print:"
        '
        '_Frame2_1
        '
        Me._Frame2_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_1.Controls.Add(Me.chkCalendarTo)
        Me._Frame2_1.Controls.Add(Me.ctlCalendarTo)
        Me._Frame2_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_1.Location = New System.Drawing.Point(296, 160)
        Me._Frame2_1.Name = "_Frame2_1"
        Me._Frame2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_1.Size = New System.Drawing.Size(253, 88)
        Me._Frame2_1.TabIndex = 16
        Me._Frame2_1.TabStop = False
        '
        'chkCalendarTo
        '
        Me.chkCalendarTo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalendarTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalendarTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalendarTo.Location = New System.Drawing.Point(16, 24)
        Me.chkCalendarTo.Name = "chkCalendarTo"
        Me.chkCalendarTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalendarTo.Size = New System.Drawing.Size(201, 16)
        Me.chkCalendarTo.TabIndex = 19
        Me.chkCalendarTo.Text = "On or Before:"
        '
        'ctlCalendarTo
        '
        Me.ctlCalendarTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarTo.Location = New System.Drawing.Point(16, 48)
        Me.ctlCalendarTo.Name = "ctlCalendarTo"
        Me.ctlCalendarTo.Size = New System.Drawing.Size(219, 23)
        Me.ctlCalendarTo.TabIndex = 0
        '
        '_Frame2_0
        '
        Me._Frame2_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_0.Controls.Add(Me.ctlCalendarFrom)
        Me._Frame2_0.Controls.Add(Me.chkCalendarFrom)
        Me._Frame2_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_0.Location = New System.Drawing.Point(24, 160)
        Me._Frame2_0.Name = "_Frame2_0"
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Size = New System.Drawing.Size(254, 88)
        Me._Frame2_0.TabIndex = 15
        Me._Frame2_0.TabStop = False
        '
        'ctlCalendarFrom
        '
        Me.ctlCalendarFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarFrom.Location = New System.Drawing.Point(16, 48)
        Me.ctlCalendarFrom.Name = "ctlCalendarFrom"
        Me.ctlCalendarFrom.Size = New System.Drawing.Size(219, 23)
        Me.ctlCalendarFrom.TabIndex = 18
        '
        'chkCalendarFrom
        '
        Me.chkCalendarFrom.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalendarFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalendarFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalendarFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalendarFrom.Location = New System.Drawing.Point(16, 24)
        Me.chkCalendarFrom.Name = "chkCalendarFrom"
        Me.chkCalendarFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalendarFrom.Size = New System.Drawing.Size(225, 16)
        Me.chkCalendarFrom.TabIndex = 17
        Me.chkCalendarFrom.Text = "On or After:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 16)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Date Range:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 280)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(216, 16)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Sort by:"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(32, 304)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(224, 24)
        Me.ComboBox1.TabIndex = 18
        Me.ComboBox1.Text = "ComboBox1"
        '
        'frmPrintReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(712, 512)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me._Frame2_1)
        Me.Controls.Add(Me._Frame2_0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbReportList)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnPreview)
        Me.Name = "frmPrintReport"
        Me.Text = "Print RalroMex Image Report"
        Me._Frame2_1.ResumeLayout(False)
        Me._Frame2_0.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
