<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlProps
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents lblFileName As System.Windows.Forms.Label
    Public WithEvents _lblComments_1 As System.Windows.Forms.Label
    Public WithEvents _lblComments_0 As System.Windows.Forms.Label
    Public WithEvents lblLensInfo As System.Windows.Forms.Label
    Public WithEvents _lblComments_20 As System.Windows.Forms.Label
    Public WithEvents lblTone As System.Windows.Forms.Label
    Public WithEvents lblAFSensor As System.Windows.Forms.Label
    Public WithEvents lblFocusMode As System.Windows.Forms.Label
    Public WithEvents lblSharpening As System.Windows.Forms.Label
    Public WithEvents lblColor As System.Windows.Forms.Label
    Public WithEvents lblQuality As System.Windows.Forms.Label
    Public WithEvents lblWB As System.Windows.Forms.Label
    Public WithEvents _lblComments_18 As System.Windows.Forms.Label
    Public WithEvents _lblComments_17 As System.Windows.Forms.Label
    Public WithEvents _lblComments_16 As System.Windows.Forms.Label
    Public WithEvents _lblComments_15 As System.Windows.Forms.Label
    Public WithEvents _lblComments_14 As System.Windows.Forms.Label
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _lblComments_12 As System.Windows.Forms.Label
    Public WithEvents lblFlash As System.Windows.Forms.Label
    Public WithEvents lblCamera As System.Windows.Forms.Label
    Public WithEvents _lblComments_9 As System.Windows.Forms.Label
    Public WithEvents _lblComments_6 As System.Windows.Forms.Label
    Public WithEvents _lblComments_11 As System.Windows.Forms.Label
    Public WithEvents lblWidth As System.Windows.Forms.Label
    Public WithEvents lblISO As System.Windows.Forms.Label
    Public WithEvents _lblComments_2 As System.Windows.Forms.Label
    Public WithEvents lblAperture As System.Windows.Forms.Label
    Public WithEvents lblFocalLength As System.Windows.Forms.Label
    Public WithEvents lblExposureComp As System.Windows.Forms.Label
    Public WithEvents lblComments As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents _lblComments_13 As System.Windows.Forms.Label
    Public WithEvents _lblComments_10 As System.Windows.Forms.Label
    Public WithEvents _lblComments_8 As System.Windows.Forms.Label
    Public WithEvents _lblComments_5 As System.Windows.Forms.Label
    Public WithEvents lblMeteringMode As System.Windows.Forms.Label
    Public WithEvents lblShutterSpeed As System.Windows.Forms.Label
    Public WithEvents lblOrigDate As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblFileName = New System.Windows.Forms.Label
        Me._lblComments_1 = New System.Windows.Forms.Label
        Me._lblComments_0 = New System.Windows.Forms.Label
        Me.lblLensInfo = New System.Windows.Forms.Label
        Me._lblComments_20 = New System.Windows.Forms.Label
        Me.lblTone = New System.Windows.Forms.Label
        Me.lblAFSensor = New System.Windows.Forms.Label
        Me.lblFocusMode = New System.Windows.Forms.Label
        Me.lblSharpening = New System.Windows.Forms.Label
        Me.lblColor = New System.Windows.Forms.Label
        Me.lblQuality = New System.Windows.Forms.Label
        Me.lblWB = New System.Windows.Forms.Label
        Me._lblComments_18 = New System.Windows.Forms.Label
        Me._lblComments_17 = New System.Windows.Forms.Label
        Me._lblComments_16 = New System.Windows.Forms.Label
        Me._lblComments_15 = New System.Windows.Forms.Label
        Me._lblComments_14 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._lblComments_12 = New System.Windows.Forms.Label
        Me.lblFlash = New System.Windows.Forms.Label
        Me.lblCamera = New System.Windows.Forms.Label
        Me._lblComments_9 = New System.Windows.Forms.Label
        Me._lblComments_6 = New System.Windows.Forms.Label
        Me._lblComments_11 = New System.Windows.Forms.Label
        Me.lblWidth = New System.Windows.Forms.Label
        Me.lblISO = New System.Windows.Forms.Label
        Me._lblComments_2 = New System.Windows.Forms.Label
        Me.lblAperture = New System.Windows.Forms.Label
        Me.lblFocalLength = New System.Windows.Forms.Label
        Me.lblExposureComp = New System.Windows.Forms.Label
        Me.lblComments = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me._lblComments_13 = New System.Windows.Forms.Label
        Me._lblComments_10 = New System.Windows.Forms.Label
        Me._lblComments_8 = New System.Windows.Forms.Label
        Me._lblComments_5 = New System.Windows.Forms.Label
        Me.lblMeteringMode = New System.Windows.Forms.Label
        Me.lblShutterSpeed = New System.Windows.Forms.Label
        Me.lblOrigDate = New System.Windows.Forms.Label
        CType(Me.lblComments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileName.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileName.Location = New System.Drawing.Point(80, 8)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileName.Size = New System.Drawing.Size(232, 32)
        Me.lblFileName.TabIndex = 71
        Me.lblFileName.Text = "(filename)"
        '
        '_lblComments_1
        '
        Me._lblComments_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_1, CType(1, Short))
        Me._lblComments_1.Location = New System.Drawing.Point(24, 8)
        Me._lblComments_1.Name = "_lblComments_1"
        Me._lblComments_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_1.Size = New System.Drawing.Size(53, 22)
        Me._lblComments_1.TabIndex = 70
        Me._lblComments_1.Text = "Image:"
        Me._lblComments_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_0
        '
        Me._lblComments_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_0, CType(0, Short))
        Me._lblComments_0.Location = New System.Drawing.Point(208, 88)
        Me._lblComments_0.Name = "_lblComments_0"
        Me._lblComments_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_0.Size = New System.Drawing.Size(22, 23)
        Me._lblComments_0.TabIndex = 69
        Me._lblComments_0.Text = "at:"
        Me._lblComments_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLensInfo
        '
        Me.lblLensInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblLensInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLensInfo.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLensInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLensInfo.Location = New System.Drawing.Point(64, 368)
        Me.lblLensInfo.Name = "lblLensInfo"
        Me.lblLensInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLensInfo.Size = New System.Drawing.Size(232, 32)
        Me.lblLensInfo.TabIndex = 68
        Me.lblLensInfo.Text = "Lens Information"
        '
        '_lblComments_20
        '
        Me._lblComments_20.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_20, CType(20, Short))
        Me._lblComments_20.Location = New System.Drawing.Point(16, 368)
        Me._lblComments_20.Name = "_lblComments_20"
        Me._lblComments_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_20.Size = New System.Drawing.Size(42, 22)
        Me._lblComments_20.TabIndex = 67
        Me._lblComments_20.Text = "Lens:"
        Me._lblComments_20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTone
        '
        Me.lblTone.BackColor = System.Drawing.SystemColors.Control
        Me.lblTone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTone.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTone.Location = New System.Drawing.Point(224, 272)
        Me.lblTone.Name = "lblTone"
        Me.lblTone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTone.Size = New System.Drawing.Size(73, 22)
        Me.lblTone.TabIndex = 66
        Me.lblTone.Text = "Tone"
        '
        'lblAFSensor
        '
        Me.lblAFSensor.BackColor = System.Drawing.SystemColors.Control
        Me.lblAFSensor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAFSensor.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAFSensor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAFSensor.Location = New System.Drawing.Point(128, 248)
        Me.lblAFSensor.Name = "lblAFSensor"
        Me.lblAFSensor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAFSensor.Size = New System.Drawing.Size(145, 22)
        Me.lblAFSensor.TabIndex = 65
        Me.lblAFSensor.Text = "AF Sensor"
        '
        'lblFocusMode
        '
        Me.lblFocusMode.BackColor = System.Drawing.SystemColors.Control
        Me.lblFocusMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFocusMode.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFocusMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFocusMode.Location = New System.Drawing.Point(128, 160)
        Me.lblFocusMode.Name = "lblFocusMode"
        Me.lblFocusMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFocusMode.Size = New System.Drawing.Size(104, 23)
        Me.lblFocusMode.TabIndex = 64
        Me.lblFocusMode.Text = "Focus Mode"
        '
        'lblSharpening
        '
        Me.lblSharpening.BackColor = System.Drawing.SystemColors.Control
        Me.lblSharpening.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSharpening.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSharpening.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSharpening.Location = New System.Drawing.Point(128, 320)
        Me.lblSharpening.Name = "lblSharpening"
        Me.lblSharpening.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSharpening.Size = New System.Drawing.Size(145, 22)
        Me.lblSharpening.TabIndex = 63
        Me.lblSharpening.Text = "Sharpening"
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblColor.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColor.Location = New System.Drawing.Point(128, 272)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblColor.Size = New System.Drawing.Size(88, 22)
        Me.lblColor.TabIndex = 62
        Me.lblColor.Text = "Color"
        '
        'lblQuality
        '
        Me.lblQuality.BackColor = System.Drawing.SystemColors.Control
        Me.lblQuality.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuality.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuality.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuality.Location = New System.Drawing.Point(128, 232)
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuality.Size = New System.Drawing.Size(145, 23)
        Me.lblQuality.TabIndex = 61
        Me.lblQuality.Text = "Quality"
        '
        'lblWB
        '
        Me.lblWB.BackColor = System.Drawing.SystemColors.Control
        Me.lblWB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWB.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWB.Location = New System.Drawing.Point(128, 208)
        Me.lblWB.Name = "lblWB"
        Me.lblWB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWB.Size = New System.Drawing.Size(124, 23)
        Me.lblWB.TabIndex = 60
        Me.lblWB.Text = "Wh. Balance"
        '
        '_lblComments_18
        '
        Me._lblComments_18.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_18, CType(18, Short))
        Me._lblComments_18.Location = New System.Drawing.Point(23, 248)
        Me._lblComments_18.Name = "_lblComments_18"
        Me._lblComments_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_18.Size = New System.Drawing.Size(104, 22)
        Me._lblComments_18.TabIndex = 59
        Me._lblComments_18.Text = "AF Sensor:"
        Me._lblComments_18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_17
        '
        Me._lblComments_17.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_17, CType(17, Short))
        Me._lblComments_17.Location = New System.Drawing.Point(24, 160)
        Me._lblComments_17.Name = "_lblComments_17"
        Me._lblComments_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_17.Size = New System.Drawing.Size(104, 23)
        Me._lblComments_17.TabIndex = 58
        Me._lblComments_17.Text = "Focus Mode:"
        Me._lblComments_17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_16
        '
        Me._lblComments_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_16, CType(16, Short))
        Me._lblComments_16.Location = New System.Drawing.Point(40, 320)
        Me._lblComments_16.Name = "_lblComments_16"
        Me._lblComments_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_16.Size = New System.Drawing.Size(83, 22)
        Me._lblComments_16.TabIndex = 57
        Me._lblComments_16.Text = "Sharpening:"
        Me._lblComments_16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_15
        '
        Me._lblComments_15.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_15, CType(15, Short))
        Me._lblComments_15.Location = New System.Drawing.Point(23, 272)
        Me._lblComments_15.Name = "_lblComments_15"
        Me._lblComments_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_15.Size = New System.Drawing.Size(104, 22)
        Me._lblComments_15.TabIndex = 56
        Me._lblComments_15.Text = "Color && Tone:"
        Me._lblComments_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_14
        '
        Me._lblComments_14.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_14, CType(14, Short))
        Me._lblComments_14.Location = New System.Drawing.Point(23, 232)
        Me._lblComments_14.Name = "_lblComments_14"
        Me._lblComments_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_14.Size = New System.Drawing.Size(104, 23)
        Me._lblComments_14.TabIndex = 55
        Me._lblComments_14.Text = "Quality Setting:"
        Me._lblComments_14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_12
        '
        Me._lblComments_12.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_12, CType(12, Short))
        Me._lblComments_12.Location = New System.Drawing.Point(23, 208)
        Me._lblComments_12.Name = "_lblComments_12"
        Me._lblComments_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_12.Size = New System.Drawing.Size(104, 23)
        Me._lblComments_12.TabIndex = 54
        Me._lblComments_12.Text = "White Balance:"
        Me._lblComments_12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFlash
        '
        Me.lblFlash.BackColor = System.Drawing.SystemColors.Control
        Me.lblFlash.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFlash.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFlash.Location = New System.Drawing.Point(128, 344)
        Me.lblFlash.Name = "lblFlash"
        Me.lblFlash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFlash.Size = New System.Drawing.Size(176, 16)
        Me.lblFlash.TabIndex = 53
        Me.lblFlash.Text = "Flash"
        '
        'lblCamera
        '
        Me.lblCamera.BackColor = System.Drawing.SystemColors.Control
        Me.lblCamera.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCamera.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCamera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCamera.Location = New System.Drawing.Point(128, 296)
        Me.lblCamera.Name = "lblCamera"
        Me.lblCamera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCamera.Size = New System.Drawing.Size(152, 22)
        Me.lblCamera.TabIndex = 52
        Me.lblCamera.Text = "Model"
        '
        '_lblComments_9
        '
        Me._lblComments_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_9, CType(9, Short))
        Me._lblComments_9.Location = New System.Drawing.Point(80, 344)
        Me._lblComments_9.Name = "_lblComments_9"
        Me._lblComments_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_9.Size = New System.Drawing.Size(42, 22)
        Me._lblComments_9.TabIndex = 51
        Me._lblComments_9.Text = "Flash:"
        Me._lblComments_9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_6
        '
        Me._lblComments_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_6, CType(6, Short))
        Me._lblComments_6.Location = New System.Drawing.Point(54, 296)
        Me._lblComments_6.Name = "_lblComments_6"
        Me._lblComments_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_6.Size = New System.Drawing.Size(73, 22)
        Me._lblComments_6.TabIndex = 50
        Me._lblComments_6.Text = "Camera:"
        Me._lblComments_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_11
        '
        Me._lblComments_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_11, CType(11, Short))
        Me._lblComments_11.Location = New System.Drawing.Point(23, 64)
        Me._lblComments_11.Name = "_lblComments_11"
        Me._lblComments_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_11.Size = New System.Drawing.Size(104, 23)
        Me._lblComments_11.TabIndex = 49
        Me._lblComments_11.Text = "Image Size:"
        Me._lblComments_11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWidth
        '
        Me.lblWidth.BackColor = System.Drawing.SystemColors.Control
        Me.lblWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWidth.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWidth.Location = New System.Drawing.Point(128, 64)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWidth.Size = New System.Drawing.Size(136, 23)
        Me.lblWidth.TabIndex = 48
        Me.lblWidth.Text = "Width"
        '
        'lblISO
        '
        Me.lblISO.BackColor = System.Drawing.SystemColors.Control
        Me.lblISO.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblISO.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblISO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblISO.Location = New System.Drawing.Point(128, 184)
        Me.lblISO.Name = "lblISO"
        Me.lblISO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblISO.Size = New System.Drawing.Size(32, 23)
        Me.lblISO.TabIndex = 47
        Me.lblISO.Text = "ISO"
        '
        '_lblComments_2
        '
        Me._lblComments_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_2, CType(2, Short))
        Me._lblComments_2.Location = New System.Drawing.Point(64, 184)
        Me._lblComments_2.Name = "_lblComments_2"
        Me._lblComments_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_2.Size = New System.Drawing.Size(63, 23)
        Me._lblComments_2.TabIndex = 46
        Me._lblComments_2.Text = "ISO:"
        Me._lblComments_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAperture
        '
        Me.lblAperture.BackColor = System.Drawing.SystemColors.Control
        Me.lblAperture.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAperture.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAperture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAperture.Location = New System.Drawing.Point(128, 112)
        Me.lblAperture.Name = "lblAperture"
        Me.lblAperture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAperture.Size = New System.Drawing.Size(152, 23)
        Me.lblAperture.TabIndex = 45
        Me.lblAperture.Text = "Aperture"
        '
        'lblFocalLength
        '
        Me.lblFocalLength.BackColor = System.Drawing.SystemColors.Control
        Me.lblFocalLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFocalLength.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFocalLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFocalLength.Location = New System.Drawing.Point(232, 88)
        Me.lblFocalLength.Name = "lblFocalLength"
        Me.lblFocalLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFocalLength.Size = New System.Drawing.Size(48, 23)
        Me.lblFocalLength.TabIndex = 44
        Me.lblFocalLength.Text = "Focal"
        '
        'lblExposureComp
        '
        Me.lblExposureComp.BackColor = System.Drawing.SystemColors.Control
        Me.lblExposureComp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExposureComp.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExposureComp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExposureComp.Location = New System.Drawing.Point(216, 136)
        Me.lblExposureComp.Name = "lblExposureComp"
        Me.lblExposureComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExposureComp.Size = New System.Drawing.Size(73, 23)
        Me.lblExposureComp.TabIndex = 43
        Me.lblExposureComp.Text = "EComp"
        '
        '_lblComments_13
        '
        Me._lblComments_13.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_13, CType(13, Short))
        Me._lblComments_13.Location = New System.Drawing.Point(8, 112)
        Me._lblComments_13.Name = "_lblComments_13"
        Me._lblComments_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_13.Size = New System.Drawing.Size(114, 23)
        Me._lblComments_13.TabIndex = 39
        Me._lblComments_13.Text = "fStop && Program:"
        Me._lblComments_13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_10
        '
        Me._lblComments_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_10, CType(10, Short))
        Me._lblComments_10.Location = New System.Drawing.Point(-8, 136)
        Me._lblComments_10.Name = "_lblComments_10"
        Me._lblComments_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_10.Size = New System.Drawing.Size(134, 23)
        Me._lblComments_10.TabIndex = 38
        Me._lblComments_10.Text = "Metering && Comp:"
        Me._lblComments_10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_8
        '
        Me._lblComments_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_8, CType(8, Short))
        Me._lblComments_8.Location = New System.Drawing.Point(33, 40)
        Me._lblComments_8.Name = "_lblComments_8"
        Me._lblComments_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_8.Size = New System.Drawing.Size(94, 23)
        Me._lblComments_8.TabIndex = 37
        Me._lblComments_8.Text = "Date/Time:"
        Me._lblComments_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblComments_5
        '
        Me._lblComments_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblComments_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblComments_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblComments_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.SetIndex(Me._lblComments_5, CType(5, Short))
        Me._lblComments_5.Location = New System.Drawing.Point(-1, 88)
        Me._lblComments_5.Name = "_lblComments_5"
        Me._lblComments_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblComments_5.Size = New System.Drawing.Size(128, 23)
        Me._lblComments_5.TabIndex = 36
        Me._lblComments_5.Text = "Shutter && Focal:"
        Me._lblComments_5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMeteringMode
        '
        Me.lblMeteringMode.BackColor = System.Drawing.SystemColors.Control
        Me.lblMeteringMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMeteringMode.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeteringMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeteringMode.Location = New System.Drawing.Point(128, 136)
        Me.lblMeteringMode.Name = "lblMeteringMode"
        Me.lblMeteringMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMeteringMode.Size = New System.Drawing.Size(73, 23)
        Me.lblMeteringMode.TabIndex = 42
        Me.lblMeteringMode.Text = "Metering"
        '
        'lblShutterSpeed
        '
        Me.lblShutterSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.lblShutterSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblShutterSpeed.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShutterSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblShutterSpeed.Location = New System.Drawing.Point(128, 88)
        Me.lblShutterSpeed.Name = "lblShutterSpeed"
        Me.lblShutterSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShutterSpeed.Size = New System.Drawing.Size(56, 23)
        Me.lblShutterSpeed.TabIndex = 41
        Me.lblShutterSpeed.Text = "Shutter"
        '
        'lblOrigDate
        '
        Me.lblOrigDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrigDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOrigDate.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrigDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrigDate.Location = New System.Drawing.Point(128, 40)
        Me.lblOrigDate.Name = "lblOrigDate"
        Me.lblOrigDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOrigDate.Size = New System.Drawing.Size(175, 23)
        Me.lblOrigDate.TabIndex = 40
        Me.lblOrigDate.Text = "Original Date and Time"
        '
        'ctlProps
        '
        Me.Controls.Add(Me._lblComments_9)
        Me.Controls.Add(Me._lblComments_0)
        Me.Controls.Add(Me.lblLensInfo)
        Me.Controls.Add(Me._lblComments_20)
        Me.Controls.Add(Me.lblTone)
        Me.Controls.Add(Me.lblAFSensor)
        Me.Controls.Add(Me.lblFocusMode)
        Me.Controls.Add(Me.lblSharpening)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.lblQuality)
        Me.Controls.Add(Me.lblWB)
        Me.Controls.Add(Me._lblComments_18)
        Me.Controls.Add(Me._lblComments_17)
        Me.Controls.Add(Me._lblComments_16)
        Me.Controls.Add(Me._lblComments_15)
        Me.Controls.Add(Me._lblComments_14)
        Me.Controls.Add(Me._lblComments_12)
        Me.Controls.Add(Me.lblFlash)
        Me.Controls.Add(Me.lblCamera)
        Me.Controls.Add(Me._lblComments_6)
        Me.Controls.Add(Me._lblComments_11)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.lblISO)
        Me.Controls.Add(Me._lblComments_2)
        Me.Controls.Add(Me.lblAperture)
        Me.Controls.Add(Me.lblFocalLength)
        Me.Controls.Add(Me.lblExposureComp)
        Me.Controls.Add(Me._lblComments_13)
        Me.Controls.Add(Me._lblComments_10)
        Me.Controls.Add(Me._lblComments_8)
        Me.Controls.Add(Me._lblComments_5)
        Me.Controls.Add(Me.lblMeteringMode)
        Me.Controls.Add(Me.lblShutterSpeed)
        Me.Controls.Add(Me.lblOrigDate)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me._lblComments_1)
        Me.Name = "ctlProps"
        Me.Size = New System.Drawing.Size(304, 408)
        CType(Me.lblComments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
