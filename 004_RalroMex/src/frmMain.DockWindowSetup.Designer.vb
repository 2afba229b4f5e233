Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        '
        'cDockSBS1
        '
        Me.cDockSBS1.Size = New System.Drawing.Size(500, 271)
        Me.cDockSBS1.StretchWhenDocked = False
        Me.cDockSBS1.TabCaption = "Side by Side Viewer"
        Me.cDockSBS1.TabIndex = 0
        Me.cDockSBS1.UseWholeRow = False
        '
        'cFloatViewerPicture
        '
        Me.cFloatViewerPicture.AllowDrop = True
        Me.cFloatViewerPicture.DisplayProfile = Nothing
        Me.cFloatViewerPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cFloatViewerPicture.Location = New System.Drawing.Point(0, 0)
        Me.cFloatViewerPicture.Magnifier.BackColor = System.Drawing.Color.White
        Me.cFloatViewerPicture.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.cFloatViewerPicture.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.cFloatViewerPicture.Name = "cFloatViewerPicture"
        Me.cFloatViewerPicture.OutputProfile = Nothing
        Me.cFloatViewerPicture.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.cFloatViewerPicture.ScrollSize = New System.Drawing.Size(0, 0)
        Me.cFloatViewerPicture.Selection = Nothing
        Me.cFloatViewerPicture.Size = New System.Drawing.Size(500, 271)
        Me.cFloatViewerPicture.TabIndex = 0
        Me.cFloatViewerPicture.Text = "Image Drop"
        '
        'cDockInfo
        '
        Me.cDockInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cDockInfo.Controls.Add(Me.CtlProps1)
        Me.cDockInfo.DockCaption = "Image Info Window"
        Me.cDockInfo.DockCol = 0
        Me.cDockInfo.DockedBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cDockInfo.DockedSize = New System.Drawing.Size(474, 200)
        Me.cDockInfo.DockRow = 2
        Me.cDockInfo.DockStyle = DevExpress.XtraBars.BarDockStyle.Left
        Me.cDockInfo.DockWindowVisible = False
        Me.cDockInfo.FloatLocation = New System.Drawing.Point(714, 317)
        Me.cDockInfo.FloatSize = New System.Drawing.Size(500, 300)
        Me.cDockInfo.Location = New System.Drawing.Point(3, 23)
        Me.cDockInfo.Manager = Me.barMGR
        Me.cDockInfo.Name = "cDockInfo"
        Me.cDockInfo.ShowCloseButton = False
        Me.cDockInfo.Size = New System.Drawing.Size(261, 175)
        Me.cDockInfo.TabCaption = "Info"
        Me.cDockInfo.TabImage = CType(resources.GetObject("cDockInfo.TabImage"), System.Drawing.Image)
        Me.cDockInfo.TabIndex = 0
        Me.cDockInfo.UseWholeRow = False
        '
        'CtlProps1
        '
        Me.CtlProps1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlProps1.Location = New System.Drawing.Point(0, 0)
        Me.CtlProps1.Name = "CtlProps1"
        Me.CtlProps1.Size = New System.Drawing.Size(261, 175)
        Me.CtlProps1.TabIndex = 0
        '
        'cDockFileCabinet
        '
        Me.cDockFileCabinet.BackColor = System.Drawing.Color.Transparent
        Me.cDockFileCabinet.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.All
        Me.cDockFileCabinet.Controls.Add(Me.ctlDirTree)
        Me.cDockFileCabinet.DockCaption = "File Cabinet"
        Me.cDockFileCabinet.DockCol = 0
        Me.cDockFileCabinet.DockedBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cDockFileCabinet.DockedBorderStyle = DevExpress.XtraBars.BarItemBorderStyle.Raised
        Me.cDockFileCabinet.DockedSize = New System.Drawing.Size(211, 100)
        Me.cDockFileCabinet.DockRow = 0
        Me.cDockFileCabinet.DockStyle = DevExpress.XtraBars.BarDockStyle.Right
        Me.cDockFileCabinet.FloatLocation = New System.Drawing.Point(826, 134)
        Me.cDockFileCabinet.GroupId = New System.Guid("bc79629e-addc-441a-9b72-5ca8f7717bc4")
        Me.cDockFileCabinet.Location = New System.Drawing.Point(6, dp_IMAGE_INDEX_OFFLINE)
        Me.cDockFileCabinet.Manager = Me.barMGR
        Me.cDockFileCabinet.Name = "cDockFileCabinet"
        Me.cDockFileCabinet.ShowCloseButton = False
        Me.cDockFileCabinet.Size = New System.Drawing.Size(202, 184)
        Me.cDockFileCabinet.TabCaption = "Filing"
        Me.cDockFileCabinet.TabImage = CType(resources.GetObject("cDockFileCabinet.TabImage"), System.Drawing.Image)
        Me.cDockFileCabinet.TabIndex = 0
        Me.cDockFileCabinet.UseWholeRow = False
        '
        'cDockCategories
        '
        Me.cDockCategories.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.All
        Me.cDockCategories.Controls.Add(Me.treeCategories)
        Me.cDockCategories.DockCaption = "Collections"
        Me.cDockCategories.DockCol = 0
        Me.cDockCategories.DockedBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cDockCategories.DockedSize = New System.Drawing.Size(182, 183)
        Me.cDockCategories.DockRow = 2
        Me.cDockCategories.DockStyle = DevExpress.XtraBars.BarDockStyle.Left
        Me.cDockCategories.FloatLocation = New System.Drawing.Point(1149, 490)
        Me.cDockCategories.FloatSize = New System.Drawing.Size(200, 300)
        Me.cDockCategories.GroupId = New System.Guid("89b3db31-2020-401d-861a-d5ea5e43c6ef")
        Me.cDockCategories.InnerWindows.AddRange(New DevExpress.XtraBars.BarDockWindow() {Me.cDockCategories, Me.cDockKeywords})
        Me.cDockCategories.Location = New System.Drawing.Point(3, dp_IMAGE_INDEX_OFFLINE)
        Me.cDockCategories.Manager = Me.barMGR
        Me.cDockCategories.Name = "cDockCategories"
        Me.cDockCategories.SelectedInnerWindowIndex = 1
        Me.cDockCategories.Size = New System.Drawing.Size(145, 162)
        Me.cDockCategories.TabIndex = 0
        Me.cDockCategories.UseWholeRow = False
        '
        'cDockKeywords
        '
        Me.cDockKeywords.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.All
        Me.cDockKeywords.Controls.Add(Me.treeKeywords)
        Me.cDockKeywords.DockCaption = "Keywords"
        Me.cDockKeywords.DockCol = 0
        Me.cDockKeywords.DockedBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cDockKeywords.DockedSize = New System.Drawing.Size(182, 183)
        Me.cDockKeywords.DockRow = 2
        Me.cDockKeywords.DockStyle = DevExpress.XtraBars.BarDockStyle.Left
        Me.cDockKeywords.FloatLocation = New System.Drawing.Point(1149, 490)
        Me.cDockKeywords.FloatSize = New System.Drawing.Size(200, 300)
        Me.cDockKeywords.GroupId = New System.Guid("89b3db31-2020-401d-861a-d5ea5e43c6ef")
        Me.cDockKeywords.InnerWindows.AddRange(New DevExpress.XtraBars.BarDockWindow() {Me.cDockCategories, Me.cDockKeywords})
        Me.cDockKeywords.Location = New System.Drawing.Point(3, dp_IMAGE_INDEX_OFFLINE)
        Me.cDockKeywords.Manager = Me.barMGR
        Me.cDockKeywords.Name = "cDockKeywords"
        Me.cDockKeywords.SelectedInnerWindowIndex = 1
        Me.cDockKeywords.Size = New System.Drawing.Size(145, 162)
        Me.cDockKeywords.TabIndex = 0
        Me.cDockKeywords.UseWholeRow = False
        '
        'cDockHistogram
        '
        Me.cDockHistogram.Controls.Add(Me.cHistoViewer)
        Me.cDockHistogram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cDockHistogram.DockCaption = "Histogram"
        Me.cDockHistogram.DockCol = 0
        Me.cDockHistogram.DockedBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cDockHistogram.DockedSize = New System.Drawing.Size(234, 300)
        Me.cDockHistogram.DockRow = 1
        Me.cDockHistogram.DockWindowVisible = False
        Me.cDockHistogram.FloatLocation = New System.Drawing.Point(585, 59)
        Me.cDockHistogram.FloatSize = New System.Drawing.Size(200, 300)
        Me.cDockHistogram.Location = New System.Drawing.Point(0, 0)
        Me.cDockHistogram.Manager = Me.barMGR
        Me.cDockHistogram.Name = "cDockHistogram"
        Me.cDockHistogram.ShowCloseButton = False
        Me.cDockHistogram.Size = New System.Drawing.Size(200, 271)
        Me.cDockHistogram.TabCaption = "Histogram"
        Me.cDockHistogram.TabIndex = 0
        Me.cDockHistogram.UseWholeRow = False
        '
        'cHistoViewer
        '
        Me.cHistoViewer.DisplayProfile = Nothing
        Me.cHistoViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cHistoViewer.Location = New System.Drawing.Point(0, 0)
        Me.cHistoViewer.Magnifier.BackColor = System.Drawing.Color.White
        Me.cHistoViewer.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.cHistoViewer.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.cHistoViewer.Name = "cHistoViewer"
        Me.cHistoViewer.OutputProfile = Nothing
        Me.cHistoViewer.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.cHistoViewer.ScrollSize = New System.Drawing.Size(0, 0)
        Me.cHistoViewer.Selection = Nothing
        Me.cHistoViewer.Size = New System.Drawing.Size(200, 271)
        Me.cHistoViewer.TabIndex = 0
        Me.cHistoViewer.Text = "Histogram View"
        '
        'cDockLightTable
        '
        Me.cDockLightTable.BackColor = System.Drawing.SystemColors.Control
        Me.cDockLightTable.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.All
        Me.cDockLightTable.Controls.Add(Me.ImgList)
        Me.cDockLightTable.DockCaption = "Light Table"
        Me.cDockLightTable.DockCol = 0
        Me.cDockLightTable.DockedBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cDockLightTable.DockedSize = New System.Drawing.Size(700, 243)
        Me.cDockLightTable.DockRow = 1
        Me.cDockLightTable.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.cDockLightTable.FloatLocation = New System.Drawing.Point(-607, 657)
        Me.cDockLightTable.FloatSize = New System.Drawing.Size(700, 350)
        Me.cDockLightTable.Location = New System.Drawing.Point(3, 30)
        Me.cDockLightTable.Manager = Me.barMGR
        Me.cDockLightTable.Name = "cDockLightTable"
        Me.cDockLightTable.ShowCloseButton = False
        Me.cDockLightTable.Size = New System.Drawing.Size(786, 211)
        Me.cDockLightTable.TabCaption = "Light Table"
        Me.cDockLightTable.TabIndex = 0
        '
        'ImgList
        '
        Me.ImgList.ContainingControl = Me
        Me.ImgList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImgList.Enabled = True
        Me.ImgList.Location = New System.Drawing.Point(0, 0)
        Me.ImgList.Name = "ImgList"
        Me.ImgList.OcxState = CType(resources.GetObject("ImgList.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImgList.Size = New System.Drawing.Size(786, 211)
        Me.ImgList.TabIndex = 0
        '
        'cDockProjects
        '
        Me.cDockProjects.BackColor = System.Drawing.Color.Transparent
        Me.cDockProjects.Controls.Add(Me.cProjects)
        Me.cDockProjects.DockCaption = "Projects"
        Me.cDockProjects.DockCol = 0
        Me.cDockProjects.DockedBorderColor = System.Drawing.SystemColors.ControlDark
        Me.cDockProjects.DockedSize = New System.Drawing.Size(216, 300)
        Me.cDockProjects.DockRow = 0
        Me.cDockProjects.DockStyle = DevExpress.XtraBars.BarDockStyle.Left
        Me.cDockProjects.FloatLocation = New System.Drawing.Point(376, 568)
        Me.cDockProjects.FloatSize = New System.Drawing.Size(200, 300)
        Me.cDockProjects.GroupId = New System.Guid("edf30e36-b926-4f4b-b24f-5aa78f3e1b39")
        Me.cDockProjects.Location = New System.Drawing.Point(3, dp_IMAGE_INDEX_OFFLINE)
        Me.cDockProjects.Manager = Me.barMGR
        Me.cDockProjects.Name = "cDockProjects"
        Me.cDockProjects.ShowCloseButton = False
        Me.cDockProjects.Size = New System.Drawing.Size(174, 184)
        Me.cDockProjects.TabCaption = "Projects"
        Me.cDockProjects.TabIndex = 0
        Me.cDockProjects.UseWholeRow = False
        '
        'ctlRasterView
        '
        Me.ctlRasterView.DisplayProfile = Nothing
        Me.ctlRasterView.Location = New System.Drawing.Point(3208, 628)
        Me.ctlRasterView.Magnifier.BackColor = System.Drawing.Color.White
        Me.ctlRasterView.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.ctlRasterView.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.ctlRasterView.Name = "ctlRasterView"
        Me.ctlRasterView.OutputProfile = Nothing
        Me.ctlRasterView.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.ctlRasterView.ScrollSize = New System.Drawing.Size(0, 0)
        Me.ctlRasterView.Selection = Nothing
        Me.ctlRasterView.Size = New System.Drawing.Size(1361, 546)
        Me.ctlRasterView.TabIndex = 7
        Me.ctlRasterView.Visible = False
        '
        'ctlFolderBrowser
        '
        Me.ctlFolderBrowser.Enabled = True
        Me.ctlFolderBrowser.Location = New System.Drawing.Point(1734, 1037)
        Me.ctlFolderBrowser.Name = "ctlFolderBrowser"
        Me.ctlFolderBrowser.OcxState = CType(resources.GetObject("ctlFolderBrowser.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlFolderBrowser.Size = New System.Drawing.Size(32, 32)
        Me.ctlFolderBrowser.TabIndex = 22
        '
        'ctlIdleTimer
        '
        Me.ctlIdleTimer.Interval = 10000
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(696, 192)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(87, 29)
        Me.btnHelp.TabIndex = 23
        Me.btnHelp.Text = "Invisible Help"
        Me.btnHelp.Visible = False
        '
        'lstGlyphs
        '
        Me.lstGlyphs.ImageSize = New System.Drawing.Size(16, 16)
        Me.lstGlyphs.ImageStream = CType(resources.GetObject("lstGlyphs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lstGlyphs.TransparentColor = System.Drawing.Color.Transparent
        '
        'helpProvider
        '
        Me.helpProvider.HelpNamespace = "help\RalroMex3.chm"
        '
        'fsWatchImages
        '
        Me.fsWatchImages.EnableRaisingEvents = True
        Me.fsWatchImages.SynchronizingObject = Me
        '
        'barDockingController
        '
        Me.barDockingController.Controller.AppearancesBar.MainMenu.BackColor = System.Drawing.Color.LightSteelBlue
        Me.barDockingController.Controller.AppearancesBar.MainMenu.Options.UseBackColor = True
        Me.barDockingController.Controller.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.barDockingController.Controller.PaintStyleName = "Office2003"
        '
        'lafDefault
        '
        Me.lafDefault.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        '
        'KeyTree
        '
        Me.KeyTree.Location = New System.Drawing.Point(576, 232)
        Me.KeyTree.Name = "KeyTree"
        Me.KeyTree.TabIndex = 24
        Me.KeyTree.Text = "keyTree"
        Me.KeyTree.Visible = False
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, dp_IMAGE_INDEX_BACKUPS)
        Me.ClientSize = New System.Drawing.Size(792, 560)
        Me.Controls.Add(Me.KeyTree)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.ctlFolderBrowser)
        Me.Controls.Add(Me.ctlRasterView)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.helpProvider.SetHelpKeyword(Me, "Getting Started")
        Me.helpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(9, 55)
        Me.Menu = Me.menuMain
        Me.Name = "frmMain"
        Me.helpProvider.SetShowHelp(Me, True)
        Me.Text = "RalroMex"
        CType(Me.treeKeywords, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDirTree, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeCategories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Projects, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cProjects, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repGotoImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repBtnQuickFind, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupProjectMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cDockPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockPreview.ResumeLayout(False)
        CType(Me.cDockSBS1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockSBS1.ResumeLayout(False)
        CType(Me.cDockInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockInfo.ResumeLayout(False)
        CType(Me.cDockFileCabinet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockFileCabinet.ResumeLayout(False)
        CType(Me.cDockCategories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockCategories.ResumeLayout(False)
        CType(Me.cDockKeywords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockKeywords.ResumeLayout(False)
        CType(Me.cDockHistogram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockHistogram.ResumeLayout(False)
        CType(Me.cDockLightTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockLightTable.ResumeLayout(False)
        CType(Me.ImgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cDockProjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cDockProjects.ResumeLayout(False)
        CType(Me.ctlFolderBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fsWatchImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barDockingController.Controller, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KeyTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
