Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me._btnDefaultFolder_2.Location = New System.Drawing.Point(720, 169)
        Me._btnDefaultFolder_2.Name = "_btnDefaultFolder_2"
        Me._btnDefaultFolder_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnDefaultFolder_2.Size = New System.Drawing.Size(32, 23)
        Me._btnDefaultFolder_2.TabIndex = 96
        Me._btnDefaultFolder_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._btnDefaultFolder_1.BackColor = System.Drawing.SystemColors.Control
        Me._btnDefaultFolder_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnDefaultFolder_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnDefaultFolder_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnDefaultFolder_1.Image = CType(resources.GetObject("_btnDefaultFolder_1.Image"), System.Drawing.Image)
        Me.btnDefaultFolder.SetIndex(Me._btnDefaultFolder_1, CType(1, Short))
        Me._btnDefaultFolder_1.Location = New System.Drawing.Point(720, 121)
        Me._btnDefaultFolder_1.Name = "_btnDefaultFolder_1"
        Me._btnDefaultFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnDefaultFolder_1.Size = New System.Drawing.Size(32, 23)
        Me._btnDefaultFolder_1.TabIndex = 95
        Me._btnDefaultFolder_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._btnDefaultFolder_0.BackColor = System.Drawing.SystemColors.Control
        Me._btnDefaultFolder_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnDefaultFolder_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnDefaultFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnDefaultFolder_0.Image = CType(resources.GetObject("_btnDefaultFolder_0.Image"), System.Drawing.Image)
        Me.btnDefaultFolder.SetIndex(Me._btnDefaultFolder_0, CType(0, Short))
        Me._btnDefaultFolder_0.Location = New System.Drawing.Point(728, 32)
        Me._btnDefaultFolder_0.Name = "_btnDefaultFolder_0"
        Me._btnDefaultFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnDefaultFolder_0.Size = New System.Drawing.Size(32, 22)
        Me._btnDefaultFolder_0.TabIndex = 94
        Me._btnDefaultFolder_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me._lblArray_12.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_12, CType(12, Short))
        Me._lblArray_12.Location = New System.Drawing.Point(8, 208)
        Me._lblArray_12.Name = "_lblArray_12"
        Me._lblArray_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_12.Size = New System.Drawing.Size(112, 16)
        Me._lblArray_12.TabIndex = 147
        Me._lblArray_12.Text = "Offline Catalogs:"
        Me._lblArray_12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._lblDefaultFolder_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblDefaultFolder_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDefaultFolder_3.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDefaultFolder_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaultFolder.SetIndex(Me._lblDefaultFolder_3, CType(3, Short))
        Me._lblDefaultFolder_3.Location = New System.Drawing.Point(160, 208)
        Me._lblDefaultFolder_3.Name = "_lblDefaultFolder_3"
        Me._lblDefaultFolder_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDefaultFolder_3.Size = New System.Drawing.Size(544, 25)
        Me._lblDefaultFolder_3.TabIndex = 146
        Me._lblDefaultFolder_3.Text = "(default location)"
        Me._lblDefaultFolder_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(64, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(184, 25)
        Me.Label4.TabIndex = 103
        Me.Label4.Text = "Advanced Options:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me._lblArray_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_11, CType(11, Short))
        Me._lblArray_11.Location = New System.Drawing.Point(24, 64)
        Me._lblArray_11.Name = "_lblArray_11"
        Me._lblArray_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_11.Size = New System.Drawing.Size(136, 28)
        Me._lblArray_11.TabIndex = 101
        Me._lblArray_11.Text = "Filing Tree Displays:"
        Me._lblDefaultFolder_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblDefaultFolder_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDefaultFolder_2.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDefaultFolder_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaultFolder.SetIndex(Me._lblDefaultFolder_2, CType(2, Short))
        Me._lblDefaultFolder_2.Location = New System.Drawing.Point(160, 169)
        Me._lblDefaultFolder_2.Name = "_lblDefaultFolder_2"
        Me._lblDefaultFolder_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDefaultFolder_2.Size = New System.Drawing.Size(544, 17)
        Me._lblDefaultFolder_2.TabIndex = 100
        Me._lblDefaultFolder_2.Text = "(default location)"
        Me._lblDefaultFolder_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._lblDefaultFolder_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblDefaultFolder_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDefaultFolder_1.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDefaultFolder_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaultFolder.SetIndex(Me._lblDefaultFolder_1, CType(1, Short))
        Me._lblDefaultFolder_1.Location = New System.Drawing.Point(160, 128)
        Me._lblDefaultFolder_1.Name = "_lblDefaultFolder_1"
        Me._lblDefaultFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDefaultFolder_1.Size = New System.Drawing.Size(552, 25)
        Me._lblDefaultFolder_1.TabIndex = 99
        Me._lblDefaultFolder_1.Text = "(default location)"
        Me._lblDefaultFolder_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._lblDefaultFolder_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblDefaultFolder_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDefaultFolder_0.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDefaultFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaultFolder.SetIndex(Me._lblDefaultFolder_0, CType(0, Short))
        Me._lblDefaultFolder_0.Location = New System.Drawing.Point(184, 32)
        Me._lblDefaultFolder_0.Name = "_lblDefaultFolder_0"
        Me._lblDefaultFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDefaultFolder_0.Size = New System.Drawing.Size(528, 25)
        Me._lblDefaultFolder_0.TabIndex = 98
        Me._lblDefaultFolder_0.Text = "(default location)"
        Me._lblArray_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_10, CType(10, Short))
        Me._lblArray_10.Location = New System.Drawing.Point(32, 169)
        Me._lblArray_10.Name = "_lblArray_10"
        Me._lblArray_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_10.Size = New System.Drawing.Size(96, 16)
        Me._lblArray_10.TabIndex = 97
        Me._lblArray_10.Text = "Submissions:"
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(16, 105)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(736, 2)
        Me.Line1.TabIndex = 148
        Me._lblArray_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_4, CType(4, Short))
        Me._lblArray_4.Location = New System.Drawing.Point(24, 32)
        Me._lblArray_4.Name = "_lblArray_4"
        Me._lblArray_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_4.Size = New System.Drawing.Size(104, 22)
        Me._lblArray_4.TabIndex = 18
        Me._lblArray_4.Text = "File Cabinet:"
        Me._lblArray_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_6, CType(6, Short))
        Me._lblArray_6.Location = New System.Drawing.Point(64, 128)
        Me._lblArray_6.Name = "_lblArray_6"
        Me._lblArray_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_6.Size = New System.Drawing.Size(85, 25)
        Me._lblArray_6.TabIndex = 17
        Me._lblArray_6.Text = "Shoots:"
        Me._tbsOptions_TabPage2.Controls.Add(Me.Frame7)
        Me._tbsOptions_TabPage2.Controls.Add(Me.Frame8)
        Me._tbsOptions_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage2.Name = "_tbsOptions_TabPage2"
        Me._tbsOptions_TabPage2.Size = New System.Drawing.Size(852, 474)
        Me._tbsOptions_TabPage2.TabIndex = 2
        Me._tbsOptions_TabPage2.Text = "Editors"
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.txtPhotoShopLocation)
        Me.Frame7.Controls.Add(Me.btnPhotoShopLocation)
        Me.Frame7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(24, 25)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(680, 80)
        Me.Frame7.TabIndex = 52
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Image Editor location:"
        Me.txtPhotoShopLocation.AcceptsReturn = True
        Me.txtPhotoShopLocation.AutoSize = False
        Me.txtPhotoShopLocation.BackColor = System.Drawing.SystemColors.Window
        Me.txtPhotoShopLocation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPhotoShopLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhotoShopLocation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPhotoShopLocation.Location = New System.Drawing.Point(16, 32)
        Me.txtPhotoShopLocation.MaxLength = 0
        Me.txtPhotoShopLocation.Name = "txtPhotoShopLocation"
        Me.txtPhotoShopLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPhotoShopLocation.Size = New System.Drawing.Size(592, 30)
        Me.txtPhotoShopLocation.TabIndex = 54
        Me.txtPhotoShopLocation.Text = "(default)"
        Me.btnPhotoShopLocation.BackColor = System.Drawing.SystemColors.Control
        Me.btnPhotoShopLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPhotoShopLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPhotoShopLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPhotoShopLocation.Image = CType(resources.GetObject("btnPhotoShopLocation.Image"), System.Drawing.Image)
        Me.btnPhotoShopLocation.Location = New System.Drawing.Point(624, 32)
        Me.btnPhotoShopLocation.Name = "btnPhotoShopLocation"
        Me.btnPhotoShopLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPhotoShopLocation.Size = New System.Drawing.Size(32, 32)
        Me.btnPhotoShopLocation.TabIndex = 53
        Me.btnPhotoShopLocation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.Label5)
        Me.Frame8.Controls.Add(Me.txtNEFEditorLocation)
        Me.Frame8.Controls.Add(Me.btnNEFEditorLocation)
        Me.Frame8.Controls.Add(Me._optNEFEditor_0)
        Me.Frame8.Controls.Add(Me._optNEFEditor_1)
        Me.Frame8.Controls.Add(Me._optNEFEditor_2)
        Me.Frame8.Controls.Add(Me._Label1_1)
        Me.Frame8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(24, 121)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(768, 151)
        Me.Frame8.TabIndex = 62
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Choose which is your Primary Raw file Editor:"
        Me.Label5.Location = New System.Drawing.Point(168, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(480, 25)
        Me.Label5.TabIndex = 69
        Me.Label5.Text = "Ctl-E will edit using your primary editor, Ctl-Shift-E uses the alternate."
        Me.txtNEFEditorLocation.AcceptsReturn = True
        Me.txtNEFEditorLocation.AutoSize = False
        Me.txtNEFEditorLocation.BackColor = System.Drawing.SystemColors.Window
        Me.txtNEFEditorLocation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNEFEditorLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNEFEditorLocation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNEFEditorLocation.Location = New System.Drawing.Point(144, 73)
        Me.txtNEFEditorLocation.MaxLength = 0
        Me.txtNEFEditorLocation.Name = "txtNEFEditorLocation"
        Me.txtNEFEditorLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNEFEditorLocation.Size = New System.Drawing.Size(524, 23)
        Me.txtNEFEditorLocation.TabIndex = 67
        Me.txtNEFEditorLocation.Text = "(default)"
        Me.txtNEFEditorLocation.Visible = False
        Me.btnNEFEditorLocation.BackColor = System.Drawing.SystemColors.Control
        Me.btnNEFEditorLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNEFEditorLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNEFEditorLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNEFEditorLocation.Image = CType(resources.GetObject("btnNEFEditorLocation.Image"), System.Drawing.Image)
        Me.btnNEFEditorLocation.Location = New System.Drawing.Point(688, 73)
        Me.btnNEFEditorLocation.Name = "btnNEFEditorLocation"
        Me.btnNEFEditorLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnNEFEditorLocation.Size = New System.Drawing.Size(40, 32)
        Me.btnNEFEditorLocation.TabIndex = 66
        Me.btnNEFEditorLocation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnNEFEditorLocation.Visible = False
        Me._optNEFEditor_0.BackColor = System.Drawing.SystemColors.Control
        Me._optNEFEditor_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optNEFEditor_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optNEFEditor_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNEFEditor.SetIndex(Me._optNEFEditor_0, CType(0, Short))
        Me._optNEFEditor_0.Location = New System.Drawing.Point(32, 34)
        Me._optNEFEditor_0.Name = "_optNEFEditor_0"
        Me._optNEFEditor_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optNEFEditor_0.Size = New System.Drawing.Size(184, 35)
        Me._optNEFEditor_0.TabIndex = 65
        Me._optNEFEditor_0.TabStop = True
        Me._optNEFEditor_0.Text = "Chosen Image Editor"
        Me._optNEFEditor_1.BackColor = System.Drawing.SystemColors.Control
        Me._optNEFEditor_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optNEFEditor_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optNEFEditor_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNEFEditor.SetIndex(Me._optNEFEditor_1, CType(1, Short))
        Me._optNEFEditor_1.Location = New System.Drawing.Point(246, 34)
        Me._optNEFEditor_1.Name = "_optNEFEditor_1"
        Me._optNEFEditor_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optNEFEditor_1.Size = New System.Drawing.Size(458, 35)
        Me._optNEFEditor_1.TabIndex = 64
        Me._optNEFEditor_1.TabStop = True
        Me._optNEFEditor_1.Text = "Windows default (set the Windows File Association for NEF & CRW)"
        Me._optNEFEditor_2.BackColor = System.Drawing.SystemColors.Control
        Me._optNEFEditor_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optNEFEditor_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optNEFEditor_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNEFEditor.SetIndex(Me._optNEFEditor_2, CType(2, Short))
        Me._optNEFEditor_2.Location = New System.Drawing.Point(632, 32)
        Me._optNEFEditor_2.Name = "_optNEFEditor_2"
        Me._optNEFEditor_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optNEFEditor_2.Size = New System.Drawing.Size(128, 34)
        Me._optNEFEditor_2.TabIndex = 63
        Me._optNEFEditor_2.TabStop = True
        Me._optNEFEditor_2.Text = "Other (below):"
        Me._optNEFEditor_2.Visible = False
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
        Me._Label1_1.Location = New System.Drawing.Point(32, 73)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(104, 21)
        Me._Label1_1.TabIndex = 68
        Me._Label1_1.Text = "NEF Processor:"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._Label1_1.Visible = False
        Me._tbsOptions_TabPage7.Controls.Add(Me.GroupBox2)
        Me._tbsOptions_TabPage7.Controls.Add(Me.GroupBox1)
        Me._tbsOptions_TabPage7.Controls.Add(Me.Frame12)
        Me._tbsOptions_TabPage7.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage7.Name = "_tbsOptions_TabPage7"
        Me._tbsOptions_TabPage7.Size = New System.Drawing.Size(852, 474)
        Me._tbsOptions_TabPage7.TabIndex = 7
        Me._tbsOptions_TabPage7.Text = "Display"
        Me.GroupBox2.Controls.Add(Me.btnLTFont)
        Me.GroupBox2.Controls.Add(Me.lblLTFont)
        Me.GroupBox2.Location = New System.Drawing.Point(440, 304)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(392, 153)
        Me.GroupBox2.TabIndex = 128
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Light Table Caption Information"
        Me.btnLTFont.Location = New System.Drawing.Point(312, 32)
        Me.btnLTFont.Name = "btnLTFont"
        Me.btnLTFont.Size = New System.Drawing.Size(74, 23)
        Me.btnLTFont.TabIndex = 1
        Me.btnLTFont.Text = "Font..."
        Me.lblLTFont.Location = New System.Drawing.Point(16, 32)
        Me.lblLTFont.Name = "lblLTFont"
        Me.lblLTFont.Size = New System.Drawing.Size(280, 23)
        Me.lblLTFont.TabIndex = 0
        Me.lblLTFont.Text = "Font: "
        Me.GroupBox1.Controls.Add(Me.CheckBox10)
        Me.GroupBox1.Controls.Add(Me.CheckBox9)
        Me.GroupBox1.Controls.Add(Me.CheckBox8)
        Me.GroupBox1.Controls.Add(Me.chkGlyphRaw)
        Me.GroupBox1.Controls.Add(Me.chkGlyphAudio)
        Me.GroupBox1.Controls.Add(Me.chkGlyphTone)
        Me.GroupBox1.Controls.Add(Me.chkGlyphEComp)
        Me.GroupBox1.Controls.Add(Me.chkGlyphFlash)
        Me.GroupBox1.Controls.Add(Me.chkGlyphLog)
        Me.GroupBox1.Controls.Add(Me.chkGlyphGPS)
        Me.GroupBox1.Controls.Add(Me.chkGlyphIPTC)
        Me.GroupBox1.Controls.Add(Me.chkGlyphEXIF)
        Me.GroupBox1.Location = New System.Drawing.Point(432, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 249)
        Me.GroupBox1.TabIndex = 127
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Info Icons to Display on Light Table Images"
        Me.CheckBox10.Location = New System.Drawing.Point(216, 192)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(152, 25)
        Me.CheckBox10.TabIndex = 11
        Me.CheckBox10.Text = "IPTC Caption"
        Me.CheckBox10.Visible = False
        Me.CheckBox9.Location = New System.Drawing.Point(216, 160)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(152, 25)
        Me.CheckBox9.TabIndex = 10
        Me.CheckBox9.Text = "IPTC Caption"
        Me.CheckBox9.Visible = False
        Me.CheckBox8.Location = New System.Drawing.Point(216, 128)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(152, 25)
        Me.CheckBox8.TabIndex = 9
        Me.CheckBox8.Text = "IPTC Caption"
        Me.CheckBox8.Visible = False
        Me.chkGlyphRaw.Location = New System.Drawing.Point(216, 96)
        Me.chkGlyphRaw.Name = "chkGlyphRaw"
        Me.chkGlyphRaw.Size = New System.Drawing.Size(152, 25)
        Me.chkGlyphRaw.TabIndex = 8
        Me.chkGlyphRaw.Tag = "Raw"
        Me.chkGlyphRaw.Text = "JPEG+Raw File"
        Me.chkGlyphAudio.Location = New System.Drawing.Point(216, 64)
        Me.chkGlyphAudio.Name = "chkGlyphAudio"
        Me.chkGlyphAudio.Size = New System.Drawing.Size(152, 25)
        Me.chkGlyphAudio.TabIndex = 7
        Me.chkGlyphAudio.Tag = "Audio"
        Me.chkGlyphAudio.Text = "Audio Annotation"
        Me.chkGlyphTone.Location = New System.Drawing.Point(216, 32)
        Me.chkGlyphTone.Name = "chkGlyphTone"
        Me.chkGlyphTone.Size = New System.Drawing.Size(152, 25)
        Me.chkGlyphTone.TabIndex = 6
        Me.chkGlyphTone.Tag = "Tone"
        Me.chkGlyphTone.Text = "Tone High/Low"
        Me.chkGlyphEComp.Location = New System.Drawing.Point(32, 192)
        Me.chkGlyphEComp.Name = "chkGlyphEComp"
        Me.chkGlyphEComp.Size = New System.Drawing.Size(176, 25)
        Me.chkGlyphEComp.TabIndex = 5
        Me.chkGlyphEComp.Tag = "EComp"
        Me.chkGlyphEComp.Text = "Exposure Compensation"
        Me.chkGlyphFlash.Location = New System.Drawing.Point(32, 160)
        Me.chkGlyphFlash.Name = "chkGlyphFlash"
        Me.chkGlyphFlash.Size = New System.Drawing.Size(152, 25)
        Me.chkGlyphFlash.TabIndex = 4
        Me.chkGlyphFlash.Tag = "Flash"
        Me.chkGlyphFlash.Text = "Flash Used"
        Me.chkGlyphLog.Location = New System.Drawing.Point(32, 128)
        Me.chkGlyphLog.Name = "chkGlyphLog"
        Me.chkGlyphLog.Size = New System.Drawing.Size(152, 25)
        Me.chkGlyphLog.TabIndex = 3
        Me.chkGlyphLog.Tag = "Log"
        Me.chkGlyphLog.Text = "Event Log Data"
        Me.chkGlyphGPS.Location = New System.Drawing.Point(32, 96)
        Me.chkGlyphGPS.Name = "chkGlyphGPS"
        Me.chkGlyphGPS.Size = New System.Drawing.Size(152, 25)
        Me.chkGlyphGPS.TabIndex = 2
        Me.chkGlyphGPS.Tag = "GPS"
        Me.chkGlyphGPS.Text = "GPS Data"
        Me.chkGlyphIPTC.Location = New System.Drawing.Point(32, 64)
        Me.chkGlyphIPTC.Name = "chkGlyphIPTC"
        Me.chkGlyphIPTC.Size = New System.Drawing.Size(152, 25)
        Me.chkGlyphIPTC.TabIndex = 1
        Me.chkGlyphIPTC.Tag = "IPTC"
        Me.chkGlyphIPTC.Text = "IPTC Caption"
        Me.chkGlyphEXIF.Location = New System.Drawing.Point(32, 32)
        Me.chkGlyphEXIF.Name = "chkGlyphEXIF"
        Me.chkGlyphEXIF.Size = New System.Drawing.Size(152, 25)
        Me.chkGlyphEXIF.TabIndex = 0
        Me.chkGlyphEXIF.Tag = "EXIF"
        Me.chkGlyphEXIF.Text = "Image Cataloged"
        Me.Frame12.BackColor = System.Drawing.SystemColors.Control
        Me.Frame12.Controls.Add(Me.gridPrioritiesControl)
        Me.Frame12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame12.Location = New System.Drawing.Point(29, 30)
        Me.Frame12.Name = "Frame12"
        Me.Frame12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame12.Size = New System.Drawing.Size(384, 254)
        Me.Frame12.TabIndex = 126
        Me.Frame12.TabStop = False
        Me.Frame12.Text = "Set Labels && Colors for Priorities"
        Me.gridPrioritiesControl.EmbeddedNavigator.Name = ""
        Me.gridPrioritiesControl.Location = New System.Drawing.Point(29, 30)
        Me.gridPrioritiesControl.MainView = Me.gridPriorities
        Me.gridPrioritiesControl.Name = "gridPrioritiesControl"
        Me.gridPrioritiesControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1})
        Me.gridPrioritiesControl.Size = New System.Drawing.Size(336, 206)
        Me.gridPrioritiesControl.Styles.AddReplace("Preview", New DevExpress.Utils.ViewStyleEx("Preview", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", True, True, False, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Top, Nothing, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(247, Byte), Integer)), System.Drawing.Color.Teal, System.Drawing.Color.White, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("FooterPanel", New DevExpress.Utils.ViewStyleEx("FooterPanel", "Grid", "", True, False, False, DevExpress.Utils.HorzAlignment.Far, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("GroupButton", New DevExpress.Utils.ViewStyleEx("GroupButton", "Grid", System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("FixedLine", New DevExpress.Utils.ViewStyleEx("FixedLine", "Grid", System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(34, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("HeaderPanel", New DevExpress.Utils.ViewStyleEx("HeaderPanel", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", True, False, False, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("HideSelectionRow", New DevExpress.Utils.ViewStyleEx("HideSelectionRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), DevExpress.Utils.StyleOptions.StyleEnabled Or DevExpress.Utils.StyleOptions.UseBackColor Or DevExpress.Utils.StyleOptions.UseDrawFocusRect Or DevExpress.Utils.StyleOptions.UseFont Or DevExpress.Utils.StyleOptions.UseForeColor Or DevExpress.Utils.StyleOptions.UseImage, System.Drawing.Color.Gray, System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("GroupPanel", New DevExpress.Utils.ViewStyleEx("GroupPanel", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold), "", True, False, False, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.White, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("Row", New DevExpress.Utils.ViewStyleEx("Row", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), DevExpress.Utils.StyleOptions.StyleEnabled, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("GroupFooter", New DevExpress.Utils.ViewStyleEx("GroupFooter", "Grid", "", True, False, False, DevExpress.Utils.HorzAlignment.Far, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(197, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("FilterCloseButton", New DevExpress.Utils.ViewStyleEx("FilterCloseButton", "Grid", System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(164, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal))
        Me.gridPrioritiesControl.Styles.AddReplace("GroupRow", New DevExpress.Utils.ViewStyleEx("GroupRow", "Grid", "", True, False, False, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("ColumnFilterButton", New DevExpress.Utils.ViewStyleEx("ColumnFilterButton", "Grid", System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Gray, System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("Empty", New DevExpress.Utils.ViewStyleEx("Empty", "Grid", System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("VertLine", New DevExpress.Utils.ViewStyleEx("VertLine", "Grid", "", True, False, False, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("EvenRow", New DevExpress.Utils.ViewStyleEx("EvenRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), DevExpress.Utils.StyleOptions.StyleEnabled Or DevExpress.Utils.StyleOptions.UseBackColor, System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.GhostWhite, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal))
        Me.gridPrioritiesControl.Styles.AddReplace("FocusedCell", New DevExpress.Utils.ViewStyleEx("FocusedCell", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), DevExpress.Utils.StyleOptions.StyleEnabled Or DevExpress.Utils.StyleOptions.UseBackColor Or DevExpress.Utils.StyleOptions.UseDrawFocusRect Or DevExpress.Utils.StyleOptions.UseFont Or DevExpress.Utils.StyleOptions.UseForeColor Or DevExpress.Utils.StyleOptions.UseImage, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("OddRow", New DevExpress.Utils.ViewStyleEx("OddRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), DevExpress.Utils.StyleOptions.StyleEnabled Or DevExpress.Utils.StyleOptions.UseBackColor, System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(221, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.White, System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal))
        Me.gridPrioritiesControl.Styles.AddReplace("SelectedRow", New DevExpress.Utils.ViewStyleEx("SelectedRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), DevExpress.Utils.StyleOptions.StyleEnabled Or DevExpress.Utils.StyleOptions.UseBackColor Or DevExpress.Utils.StyleOptions.UseDrawFocusRect Or DevExpress.Utils.StyleOptions.UseFont Or DevExpress.Utils.StyleOptions.UseForeColor Or DevExpress.Utils.StyleOptions.UseImage, System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("FocusedRow", New DevExpress.Utils.ViewStyleEx("FocusedRow", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), DevExpress.Utils.StyleOptions.StyleEnabled Or DevExpress.Utils.StyleOptions.UseBackColor Or DevExpress.Utils.StyleOptions.UseDrawFocusRect Or DevExpress.Utils.StyleOptions.UseFont Or DevExpress.Utils.StyleOptions.UseForeColor Or DevExpress.Utils.StyleOptions.UseImage, System.Drawing.Color.Teal, System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("HorzLine", New DevExpress.Utils.ViewStyleEx("HorzLine", "Grid", System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("FilterPanel", New DevExpress.Utils.ViewStyleEx("FilterPanel", "Grid", "", True, False, False, DevExpress.Utils.HorzAlignment.Near, DevExpress.Utils.VertAlignment.Center, Nothing, System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(74, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal))
        Me.gridPrioritiesControl.Styles.AddReplace("RowSeparator", New DevExpress.Utils.ViewStyleEx("RowSeparator", "Grid", New System.Drawing.Font("Microsoft Sans Serif", 8.0!), DevExpress.Utils.StyleOptions.StyleEnabled, System.Drawing.Color.White, System.Drawing.Color.Gray, System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer)), System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("ColumnFilterButtonActive", New DevExpress.Utils.ViewStyleEx("ColumnFilterButtonActive", "Grid", System.Drawing.Color.LightGray, System.Drawing.Color.Blue, System.Drawing.Color.WhiteSmoke, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.Styles.AddReplace("DetailTip", New DevExpress.Utils.ViewStyleEx("DetailTip", "Grid", System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer)), System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Drawing2D.LinearGradientMode.Horizontal))
        Me.gridPrioritiesControl.TabIndex = 128
        Me.gridPrioritiesControl.Text = "GridControl1"
        Me.gridPriorities.GridControl = Me.gridPrioritiesControl
        Me.gridPriorities.Name = "gridPriorities"
        Me.gridPriorities.OptionsMenu.EnableColumnMenu = False
        Me.gridPriorities.OptionsMenu.EnableFooterMenu = False
        Me.gridPriorities.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridPriorities.OptionsView.ShowDetailButtons = False
        Me.gridPriorities.OptionsView.ShowFilterPanel = False
        Me.gridPriorities.OptionsView.ShowGroupPanel = False
        Me.gridPriorities.OptionsView.ShowVertLines = False
        Me.RepositoryItemTextEdit1.AllowFocused = False
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        Me._tbsOptions_TabPage6.Controls.Add(Me.Frame11)
        Me._tbsOptions_TabPage6.Controls.Add(Me.Frame10)
        Me._tbsOptions_TabPage6.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage6.Name = "_tbsOptions_TabPage6"
        Me._tbsOptions_TabPage6.Size = New System.Drawing.Size(852, 474)
        Me._tbsOptions_TabPage6.TabIndex = 6
        Me._tbsOptions_TabPage6.Tag = "DP3"
        Me._tbsOptions_TabPage6.Text = "NEF & GPS"
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.Add(Me.lblSharp)
        Me.Frame11.Controls.Add(Me.Label14)
        Me.Frame11.Controls.Add(Me.slideNEFSharpen)
        Me.Frame11.Controls.Add(Me.chkNEFAutoLevel)
        Me.Frame11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(32, 144)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame11.Size = New System.Drawing.Size(736, 160)
        Me.Frame11.TabIndex = 117
        Me.Frame11.TabStop = False
        Me.Frame11.Text = "Other NEF file display Options"
        Me.lblSharp.Location = New System.Drawing.Point(256, 73)
        Me.lblSharp.Name = "lblSharp"
        Me.lblSharp.Size = New System.Drawing.Size(88, 16)
        Me.lblSharp.TabIndex = 121
        Me.lblSharp.Text = "Sharp %"
        Me.Label14.Location = New System.Drawing.Point(48, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(192, 23)
    End Sub
End Class
