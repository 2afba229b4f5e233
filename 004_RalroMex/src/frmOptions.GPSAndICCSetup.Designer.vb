Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me.Label14.TabIndex = 120
        Me.Label14.Text = "NEF Sharpening (0%-500%)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkNEFAutoLevel.BackColor = System.Drawing.SystemColors.Control
        Me.chkNEFAutoLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNEFAutoLevel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNEFAutoLevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNEFAutoLevel.Location = New System.Drawing.Point(560, 105)
        Me.chkNEFAutoLevel.Name = "chkNEFAutoLevel"
        Me.chkNEFAutoLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNEFAutoLevel.Size = New System.Drawing.Size(460, 34)
        Me.chkNEFAutoLevel.TabIndex = 118
        Me.chkNEFAutoLevel.Text = "Auto-Level NEF images"
        Me.Frame10.BackColor = System.Drawing.SystemColors.Control
        Me.Frame10.Controls.Add(Me.btnTagImages)
        Me.Frame10.Controls.Add(Me.btnImportTrackLog)
        Me.Frame10.Controls.Add(Me.btnColorBiasReset)
        Me.Frame10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame10.Location = New System.Drawing.Point(32, 16)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame10.Size = New System.Drawing.Size(736, 112)
        Me.Frame10.TabIndex = 112
        Me.Frame10.TabStop = False
        Me.Frame10.Text = "GPS Import (Garmin currently supported)"
        Me.btnTagImages.Location = New System.Drawing.Point(40, 73)
        Me.btnTagImages.Name = "btnTagImages"
        Me.btnTagImages.Size = New System.Drawing.Size(176, 22)
        Me.btnTagImages.TabIndex = 118
        Me.btnTagImages.Text = "Tag Images with Location"
        Me.btnImportTrackLog.Location = New System.Drawing.Point(40, 41)
        Me.btnImportTrackLog.Name = "btnImportTrackLog"
        Me.btnImportTrackLog.Size = New System.Drawing.Size(176, 22)
        Me.btnImportTrackLog.TabIndex = 117
        Me.btnImportTrackLog.Text = "Import Track Log"
        Me.btnColorBiasReset.BackColor = System.Drawing.SystemColors.Control
        Me.btnColorBiasReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnColorBiasReset.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColorBiasReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnColorBiasReset.Location = New System.Drawing.Point(560, 41)
        Me.btnColorBiasReset.Name = "btnColorBiasReset"
        Me.btnColorBiasReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnColorBiasReset.Size = New System.Drawing.Size(166, 53)
        Me.btnColorBiasReset.TabIndex = 116
        Me.btnColorBiasReset.Text = "Reset"
        Me._tbsOptions_TabPage4.Controls.Add(Me.Frame1)
        Me._tbsOptions_TabPage4.Controls.Add(Me.Frame6)
        Me._tbsOptions_TabPage4.Controls.Add(Me.Frame5)
        Me._tbsOptions_TabPage4.Controls.Add(Me._Frame4_0)
        Me._tbsOptions_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage4.Name = "_tbsOptions_TabPage4"
        Me._tbsOptions_TabPage4.Size = New System.Drawing.Size(852, 474)
        Me._tbsOptions_TabPage4.TabIndex = 4
        Me._tbsOptions_TabPage4.Text = "ICC Profiles"
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me._btnICCProfile_9)
        Me.Frame1.Controls.Add(Me.chk1DProfile)
        Me.Frame1.Controls.Add(Me._lblICCFile_9)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 313)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(768, 64)
        Me.Frame1.TabIndex = 107
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "ICC Profiles to use with Canon images:"
        Me._btnICCProfile_9.BackColor = System.Drawing.SystemColors.Control
        Me._btnICCProfile_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_9.Image = CType(resources.GetObject("_btnICCProfile_9.Image"), System.Drawing.Image)
        Me.btnICCProfile.SetIndex(Me._btnICCProfile_9, CType(9, Short))
        Me._btnICCProfile_9.Location = New System.Drawing.Point(712, 25)
        Me._btnICCProfile_9.Name = "_btnICCProfile_9"
        Me._btnICCProfile_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_9.Size = New System.Drawing.Size(32, 29)
        Me._btnICCProfile_9.TabIndex = 110
        Me._btnICCProfile_9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chk1DProfile.BackColor = System.Drawing.SystemColors.Control
        Me.chk1DProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chk1DProfile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk1DProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk1DProfile.Location = New System.Drawing.Point(40, 32)
        Me.chk1DProfile.Name = "chk1DProfile"
        Me.chk1DProfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chk1DProfile.Size = New System.Drawing.Size(142, 22)
        Me.chk1DProfile.TabIndex = 108
        Me.chk1DProfile.Text = "Tag Canon JPEGs:"
        Me._lblICCFile_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_9.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_9, CType(9, Short))
        Me._lblICCFile_9.Location = New System.Drawing.Point(192, 32)
        Me._lblICCFile_9.Name = "_lblICCFile_9"
        Me._lblICCFile_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_9.Size = New System.Drawing.Size(497, 25)
        Me._lblICCFile_9.TabIndex = 109
        Me._lblICCFile_9.Text = "(profile filename)"
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me._btnICCProfile_7)
        Me.Frame6.Controls.Add(Me._lblICCFile_7)
        Me.Frame6.Controls.Add(Me._lblICCFile_6)
        Me.Frame6.Controls.Add(Me._lblICCProfile_7)
        Me.Frame6.Controls.Add(Me._lblICCProfile_6)
        Me.Frame6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(16, 384)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(768, 96)
        Me.Frame6.TabIndex = 75
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Output Profiles"
        Me._btnICCProfile_7.BackColor = System.Drawing.SystemColors.Control
        Me._btnICCProfile_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_7.Image = CType(resources.GetObject("_btnICCProfile_7.Image"), System.Drawing.Image)
        Me.btnICCProfile.SetIndex(Me._btnICCProfile_7, CType(7, Short))
        Me._btnICCProfile_7.Location = New System.Drawing.Point(712, 57)
        Me._btnICCProfile_7.Name = "_btnICCProfile_7"
        Me._btnICCProfile_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_7.Size = New System.Drawing.Size(28, 25)
        Me._btnICCProfile_7.TabIndex = 81
        Me._btnICCProfile_7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._lblICCFile_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_7.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_7, CType(7, Short))
        Me._lblICCFile_7.Location = New System.Drawing.Point(192, 57)
        Me._lblICCFile_7.Name = "_lblICCFile_7"
        Me._lblICCFile_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_7.Size = New System.Drawing.Size(510, 21)
        Me._lblICCFile_7.TabIndex = 79
        Me._lblICCFile_7.Text = "(profile filename)"
        Me._lblICCFile_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_6.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_6, CType(6, Short))
        Me._lblICCFile_6.Location = New System.Drawing.Point(192, 25)
        Me._lblICCFile_6.Name = "_lblICCFile_6"
        Me._lblICCFile_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_6.Size = New System.Drawing.Size(510, 21)
        Me._lblICCFile_6.TabIndex = 78
        Me._lblICCFile_6.Text = "(profile filename)"
        Me._lblICCProfile_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCProfile_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_7, CType(7, Short))
        Me._lblICCProfile_7.Location = New System.Drawing.Point(48, 57)
        Me._lblICCProfile_7.Name = "_lblICCProfile_7"
        Me._lblICCProfile_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_7.Size = New System.Drawing.Size(120, 16)
        Me._lblICCProfile_7.TabIndex = 77
        Me._lblICCProfile_7.Text = "Proofing profile:"
        Me._lblICCProfile_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCProfile_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCProfile_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_6, CType(6, Short))
        Me._lblICCProfile_6.Location = New System.Drawing.Point(72, 25)
        Me._lblICCProfile_6.Name = "_lblICCProfile_6"
        Me._lblICCProfile_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_6.Size = New System.Drawing.Size(96, 21)
        Me._lblICCProfile_6.TabIndex = 76
        Me._lblICCProfile_6.Text = "Monitor profile:"
        Me._lblICCProfile_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me._btnICCProfile_5)
        Me.Frame5.Controls.Add(Me.chkD1Profile)
        Me.Frame5.Controls.Add(Me._btnICCProfile_2)
        Me.Frame5.Controls.Add(Me._lblICCFile_5)
        Me.Frame5.Controls.Add(Me._lblICCProfile_5)
        Me.Frame5.Controls.Add(Me._lblICCFile_2)
        Me.Frame5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(16, 201)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(768, 103)
        Me.Frame5.TabIndex = 36
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "ICC Profiles to use with Nikon D1 Classic"
        Me._btnICCProfile_5.BackColor = System.Drawing.SystemColors.Control
        Me._btnICCProfile_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_5.Image = CType(resources.GetObject("_btnICCProfile_5.Image"), System.Drawing.Image)
        Me.btnICCProfile.SetIndex(Me._btnICCProfile_5, CType(5, Short))
        Me._btnICCProfile_5.Location = New System.Drawing.Point(712, 64)
        Me._btnICCProfile_5.Name = "_btnICCProfile_5"
        Me._btnICCProfile_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_5.Size = New System.Drawing.Size(32, 25)
        Me._btnICCProfile_5.TabIndex = 74
        Me._btnICCProfile_5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkD1Profile.BackColor = System.Drawing.SystemColors.Control
        Me.chkD1Profile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkD1Profile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkD1Profile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkD1Profile.Location = New System.Drawing.Point(64, 32)
        Me.chkD1Profile.Name = "chkD1Profile"
        Me.chkD1Profile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkD1Profile.Size = New System.Drawing.Size(120, 16)
        Me.chkD1Profile.TabIndex = 42
        Me.chkD1Profile.Text = "Tag D1 JPEGs:"
        Me._btnICCProfile_2.BackColor = System.Drawing.SystemColors.Control
        Me._btnICCProfile_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_2.Image = CType(resources.GetObject("_btnICCProfile_2.Image"), System.Drawing.Image)
        Me.btnICCProfile.SetIndex(Me._btnICCProfile_2, CType(2, Short))
        Me._btnICCProfile_2.Location = New System.Drawing.Point(712, 25)
        Me._btnICCProfile_2.Name = "_btnICCProfile_2"
        Me._btnICCProfile_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_2.Size = New System.Drawing.Size(28, 23)
        Me._btnICCProfile_2.TabIndex = 37
        Me._btnICCProfile_2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._lblICCFile_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_5.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_5, CType(5, Short))
        Me._lblICCFile_5.Location = New System.Drawing.Point(192, 64)
        Me._lblICCFile_5.Name = "_lblICCFile_5"
        Me._lblICCFile_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_5.Size = New System.Drawing.Size(496, 20)
        Me._lblICCFile_5.TabIndex = 73
        Me._lblICCFile_5.Text = "(profile filename)"
        Me._lblICCProfile_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCProfile_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_5, CType(5, Short))
        Me._lblICCProfile_5.Location = New System.Drawing.Point(32, 64)
        Me._lblICCProfile_5.Name = "_lblICCProfile_5"
        Me._lblICCProfile_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_5.Size = New System.Drawing.Size(144, 20)
        Me._lblICCProfile_5.TabIndex = 72
        Me._lblICCProfile_5.Text = "D1 Custom (for NEF):"
        Me._lblICCProfile_5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCFile_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_2.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_2, CType(2, Short))
        Me._lblICCFile_2.Location = New System.Drawing.Point(192, 32)
        Me._lblICCFile_2.Name = "_lblICCFile_2"
        Me._lblICCFile_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_2.Size = New System.Drawing.Size(499, 22)
        Me._lblICCFile_2.TabIndex = 41
        Me._lblICCFile_2.Text = "(profile filename)"
        Me._Frame4_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame4_0.Controls.Add(Me.chkNEFLinear)
        Me._Frame4_0.Controls.Add(Me._btnICCProfile_8)
        Me._Frame4_0.Controls.Add(Me._btnICCProfile_4)
        Me._Frame4_0.Controls.Add(Me._btnICCProfile_1)
        Me._Frame4_0.Controls.Add(Me._btnICCProfile_0)
        Me._Frame4_0.Controls.Add(Me._lblICCFile_8)
        Me._Frame4_0.Controls.Add(Me._lblICCProfile_8)
        Me._Frame4_0.Controls.Add(Me._lblICCFile_4)
        Me._Frame4_0.Controls.Add(Me._lblICCProfile_4)
        Me._Frame4_0.Controls.Add(Me._lblICCFile_1)
        Me._Frame4_0.Controls.Add(Me._lblICCFile_0)
        Me._Frame4_0.Controls.Add(Me._lblICCProfile_1)
        Me._Frame4_0.Controls.Add(Me._lblICCProfile_0)
        Me._Frame4_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame4_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.SetIndex(Me._Frame4_0, CType(0, Short))
        Me._Frame4_0.Location = New System.Drawing.Point(16, 16)
        Me._Frame4_0.Name = "_Frame4_0"
        Me._Frame4_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame4_0.Size = New System.Drawing.Size(768, 175)
        Me._Frame4_0.TabIndex = 31
        Me._Frame4_0.TabStop = False
        Me._Frame4_0.Text = "ICC Profiles to use with Nikon D1X, D1H and D100"
        Me.chkNEFLinear.BackColor = System.Drawing.SystemColors.Control
        Me.chkNEFLinear.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNEFLinear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNEFLinear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNEFLinear.Location = New System.Drawing.Point(72, 153)
        Me.chkNEFLinear.Name = "chkNEFLinear"
        Me.chkNEFLinear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNEFLinear.Size = New System.Drawing.Size(376, 16)
        Me.chkNEFLinear.TabIndex = 124
        Me.chkNEFLinear.Text = "Use Linear NEF profiles (based on linear target captures)"
        Me._btnICCProfile_8.BackColor = System.Drawing.SystemColors.Control
        Me._btnICCProfile_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_8.Image = CType(resources.GetObject("_btnICCProfile_8.Image"), System.Drawing.Image)
        Me.btnICCProfile.SetIndex(Me._btnICCProfile_8, CType(8, Short))
        Me._btnICCProfile_8.Location = New System.Drawing.Point(712, 128)
        Me._btnICCProfile_8.Name = "_btnICCProfile_8"
        Me._btnICCProfile_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_8.Size = New System.Drawing.Size(40, 27)
        Me._btnICCProfile_8.TabIndex = 93
        Me._btnICCProfile_8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._btnICCProfile_4.BackColor = System.Drawing.SystemColors.Control
        Me._btnICCProfile_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_4.Image = CType(resources.GetObject("_btnICCProfile_4.Image"), System.Drawing.Image)
        Me.btnICCProfile.SetIndex(Me._btnICCProfile_4, CType(4, Short))
        Me._btnICCProfile_4.Location = New System.Drawing.Point(712, 96)
        Me._btnICCProfile_4.Name = "_btnICCProfile_4"
        Me._btnICCProfile_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_4.Size = New System.Drawing.Size(40, 25)
        Me._btnICCProfile_4.TabIndex = 71
        Me._btnICCProfile_4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._btnICCProfile_1.BackColor = System.Drawing.SystemColors.Control
        Me._btnICCProfile_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_1.Image = CType(resources.GetObject("_btnICCProfile_1.Image"), System.Drawing.Image)
        Me.btnICCProfile.SetIndex(Me._btnICCProfile_1, CType(1, Short))
        Me._btnICCProfile_1.Location = New System.Drawing.Point(712, 64)
        Me._btnICCProfile_1.Name = "_btnICCProfile_1"
        Me._btnICCProfile_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_1.Size = New System.Drawing.Size(40, 25)
        Me._btnICCProfile_1.TabIndex = 33
        Me._btnICCProfile_1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._btnICCProfile_0.BackColor = System.Drawing.SystemColors.Control
        Me._btnICCProfile_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnICCProfile_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._btnICCProfile_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnICCProfile_0.Image = CType(resources.GetObject("_btnICCProfile_0.Image"), System.Drawing.Image)
        Me.btnICCProfile.SetIndex(Me._btnICCProfile_0, CType(0, Short))
        Me._btnICCProfile_0.Location = New System.Drawing.Point(712, 25)
        Me._btnICCProfile_0.Name = "_btnICCProfile_0"
        Me._btnICCProfile_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnICCProfile_0.Size = New System.Drawing.Size(40, 23)
        Me._btnICCProfile_0.TabIndex = 32
        Me._btnICCProfile_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me._lblICCFile_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_8.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_8, CType(8, Short))
        Me._lblICCFile_8.Location = New System.Drawing.Point(192, 128)
        Me._lblICCFile_8.Name = "_lblICCFile_8"
        Me._lblICCFile_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_8.Size = New System.Drawing.Size(510, 16)
        Me._lblICCFile_8.TabIndex = 92
        Me._lblICCFile_8.Text = "(profile filename)"
        Me._lblICCProfile_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCProfile_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_8, CType(8, Short))
        Me._lblICCProfile_8.Location = New System.Drawing.Point(24, 128)
        Me._lblICCProfile_8.Name = "_lblICCProfile_8"
        Me._lblICCProfile_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_8.Size = New System.Drawing.Size(160, 16)
        Me._lblICCProfile_8.TabIndex = 91
        Me._lblICCProfile_8.Text = "D1H Custom (for NEF):"
        Me._lblICCProfile_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCFile_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_4.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_4, CType(4, Short))
        Me._lblICCFile_4.Location = New System.Drawing.Point(192, 96)
        Me._lblICCFile_4.Name = "_lblICCFile_4"
        Me._lblICCFile_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_4.Size = New System.Drawing.Size(510, 16)
        Me._lblICCFile_4.TabIndex = 70
        Me._lblICCFile_4.Text = "(profile filename)"
        Me._lblICCProfile_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCProfile_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_4, CType(4, Short))
        Me._lblICCProfile_4.Location = New System.Drawing.Point(32, 96)
        Me._lblICCProfile_4.Name = "_lblICCProfile_4"
        Me._lblICCProfile_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_4.Size = New System.Drawing.Size(152, 16)
        Me._lblICCProfile_4.TabIndex = 69
        Me._lblICCProfile_4.Text = "D1X Custom (for NEF):"
        Me._lblICCProfile_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCFile_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_1.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_1, CType(1, Short))
        Me._lblICCFile_1.Location = New System.Drawing.Point(192, 64)
        Me._lblICCFile_1.Name = "_lblICCFile_1"
        Me._lblICCFile_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_1.Size = New System.Drawing.Size(510, 25)
        Me._lblICCFile_1.TabIndex = 40
        Me._lblICCFile_1.Text = "(profile filename)"
        Me._lblICCFile_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCFile_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCFile_0.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCFile_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCFile.SetIndex(Me._lblICCFile_0, CType(0, Short))
        Me._lblICCFile_0.Location = New System.Drawing.Point(192, 32)
        Me._lblICCFile_0.Name = "_lblICCFile_0"
        Me._lblICCFile_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCFile_0.Size = New System.Drawing.Size(504, 25)
        Me._lblICCFile_0.TabIndex = 39
        Me._lblICCFile_0.Text = "(profile filename)"
        Me._lblICCProfile_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCProfile_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_1, CType(1, Short))
        Me._lblICCProfile_1.Location = New System.Drawing.Point(24, 64)
        Me._lblICCProfile_1.Name = "_lblICCProfile_1"
        Me._lblICCProfile_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_1.Size = New System.Drawing.Size(160, 25)
        Me._lblICCProfile_1.TabIndex = 35
        Me._lblICCProfile_1.Text = "MODE 2 (Adobe RGB):"
        Me._lblICCProfile_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblICCProfile_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblICCProfile_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblICCProfile_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblICCProfile_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblICCProfile.SetIndex(Me._lblICCProfile_0, CType(0, Short))
        Me._lblICCProfile_0.Location = New System.Drawing.Point(24, 32)
        Me._lblICCProfile_0.Name = "_lblICCProfile_0"
        Me._lblICCProfile_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblICCProfile_0.Size = New System.Drawing.Size(160, 16)
        Me._lblICCProfile_0.TabIndex = 34
        Me._lblICCProfile_0.Text = "MODE I/III (sRGB):"
        Me._lblICCProfile_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._ctlFrames_2.BackColor = System.Drawing.SystemColors.Control
    End Sub
End Class
