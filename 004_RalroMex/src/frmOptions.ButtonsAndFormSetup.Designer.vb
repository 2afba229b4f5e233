Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me._ctlFrames_2.Controls.Add(Me._ctlFrames_3)
        Me._ctlFrames_2.Controls.Add(Me._lblArray_3)
        Me._ctlFrames_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ctlFrames_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlFrames.SetIndex(Me._ctlFrames_2, CType(2, Short))
        Me._ctlFrames_2.Location = New System.Drawing.Point(-2725, 100)
        Me._ctlFrames_2.Name = "_ctlFrames_2"
        Me._ctlFrames_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ctlFrames_2.Size = New System.Drawing.Size(1117, 506)
        Me._ctlFrames_2.TabIndex = 11
        Me._ctlFrames_2.TabStop = False
        Me._ctlFrames_2.Text = "Name and Address"
        Me._ctlFrames_3.BackColor = System.Drawing.SystemColors.Control
        Me._ctlFrames_3.Controls.Add(Me._lblArray_5)
        Me._ctlFrames_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ctlFrames_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ctlFrames.SetIndex(Me._ctlFrames_3, CType(3, Short))
        Me._ctlFrames_3.Location = New System.Drawing.Point(0, 0)
        Me._ctlFrames_3.Name = "_ctlFrames_3"
        Me._ctlFrames_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ctlFrames_3.Size = New System.Drawing.Size(770, 506)
        Me._ctlFrames_3.TabIndex = 13
        Me._ctlFrames_3.TabStop = False
        Me._ctlFrames_3.Text = "Name and Address"
        Me._lblArray_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_5, CType(5, Short))
        Me._lblArray_5.Location = New System.Drawing.Point(17, 270)
        Me._lblArray_5.Name = "_lblArray_5"
        Me._lblArray_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_5.Size = New System.Drawing.Size(261, 35)
        Me._lblArray_5.TabIndex = 14
        Me._lblArray_5.Text = "File Cabinet Directory:"
        Me._lblArray_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblArray_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblArray_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblArray_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArray.SetIndex(Me._lblArray_3, CType(3, Short))
        Me._lblArray_3.Location = New System.Drawing.Point(17, 270)
        Me._lblArray_3.Name = "_lblArray_3"
        Me._lblArray_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblArray_3.Size = New System.Drawing.Size(261, 35)
        Me._lblArray_3.TabIndex = 12
        Me._lblArray_3.Text = "File Cabinet Directory:"
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(352, 537)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(123, 35)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Tag = "1067"
        Me.cmdOK.Text = "OK"
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(488, 537)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(120, 35)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Tag = "1066"
        Me.cmdCancel.Text = "Cancel"
        Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApply.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApply.Location = New System.Drawing.Point(648, 537)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdApply.Size = New System.Drawing.Size(130, 35)
        Me.cmdApply.TabIndex = 10
        Me.cmdApply.Tag = "1065"
        Me.cmdApply.Text = "&Apply"
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.AutoScroll = True
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(927, 611)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.tbsOptions)
        Me.Controls.Add(Me._ctlFrames_2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "1060"
        Me.Text = "RalroMex: Options"
        Me._ctlFrames_4.ResumeLayout(False)
        Me.frmImageQuality.ResumeLayout(False)
        CType(Me.chkUseRecycleBin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLoadCardExpress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUseCanonSDK.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSettingMemoryMap.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxResults.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinJPEGQualityWeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinJPEGQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmThumbnail.ResumeLayout(False)
        Me.Frame9.ResumeLayout(False)
        CType(Me.ctlCacheSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.slideNEFSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbsOptions.ResumeLayout(False)
        Me._tbsOptions_TabPage0.ResumeLayout(False)
        Me._ctlFrames_0.ResumeLayout(False)
        CType(Me.editLogo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlSync, System.ComponentModel.ISupportInitialize).EndInit()
        Me._tbsOptions_TabPage5.ResumeLayout(False)
        Me._tbsOptions_TabPage3.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.numberBackupDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numberTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numberLoupe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlFolderBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.editSplashImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.editBackgroundColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.editBackgroundImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me._tbsOptions_TabPage1.ResumeLayout(False)
        Me.frameLiberty.ResumeLayout(False)
        Me._ctlFrames_1.ResumeLayout(False)
        Me._tbsOptions_TabPage2.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me._tbsOptions_TabPage7.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame12.ResumeLayout(False)
        CType(Me.gridPrioritiesControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridPriorities, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._tbsOptions_TabPage6.ResumeLayout(False)
        Me.Frame11.ResumeLayout(False)
        Me.Frame10.ResumeLayout(False)
        Me._tbsOptions_TabPage4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me._Frame4_0.ResumeLayout(False)
        Me._ctlFrames_2.ResumeLayout(False)
        Me._ctlFrames_3.ResumeLayout(False)
        CType(Me.Frame4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDefaultFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnICCProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlFrames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblArray, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDefaultFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblICCFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblICCProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optImageQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optNEFEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optThumbnailQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
