Partial Class frmImagePreview
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
    Public WithEvents ctlImageTimer As System.Windows.Forms.Timer
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents barMGR As DevExpress.XtraBars.BarManager
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents sbImageNumber As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents sbImageInfo As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents btnStartSlideshow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents sbStatus As DevExpress.XtraBars.Bar
    Friend WithEvents btnBarPrevious As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarNext As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents PriorityMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnPriority3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnBarDelete As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarRotate As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority0 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnBarSelect As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents popupImageMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnPriority1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnBarRotateRight As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents ctlImageViewer As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents barButtons As DevExpress.XtraBars.Bar
    Friend WithEvents lafDefault As DevExpress.LookAndFeel.DefaultLookAndFeel
#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmImagePreview))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlImageTimer = New System.Windows.Forms.Timer(Me.components)
        Me.barMGR = New DevExpress.XtraBars.BarManager
        Me.sbStatus = New DevExpress.XtraBars.Bar
        Me.sbImageNumber = New DevExpress.XtraBars.BarStaticItem
        Me.sbImageInfo = New DevExpress.XtraBars.BarStaticItem
        Me.btnStartSlideshow = New DevExpress.XtraBars.BarButtonItem
        Me.barButtons = New DevExpress.XtraBars.Bar
        Me.btnBarPrevious = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarNext = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarDelete = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarRotate = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarRotateRight = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarSelect = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.btnPriority1 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority2 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority3 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority4 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority5 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority0 = New DevExpress.XtraBars.BarButtonItem
        Me.PriorityMenu = New DevExpress.XtraBars.BarSubItem
        Me.popupImageMenu = New DevExpress.XtraBars.PopupMenu
        Me.ctlImageViewer = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.lafDefault = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ctlImageTimer
        '
        Me.ctlImageTimer.Interval = 1
        '
        'barMGR
        '
        Me.barMGR.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.sbStatus, Me.barButtons})
        Me.barMGR.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Button Bar", New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")), New DevExpress.XtraBars.BarManagerCategory("StatusBar", New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")), New DevExpress.XtraBars.BarManagerCategory("Priorities", New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf"))})
        Me.barMGR.DockControls.Add(Me.BarDockControl1)
        Me.barMGR.DockControls.Add(Me.BarDockControl2)
        Me.barMGR.DockControls.Add(Me.BarDockControl3)
        Me.barMGR.DockControls.Add(Me.BarDockControl4)
        Me.barMGR.Form = Me
        Me.barMGR.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.sbImageNumber, Me.sbImageInfo, Me.btnStartSlideshow, Me.btnBarPrevious, Me.btnBarNext, Me.btnBarDelete, Me.btnBarRotate, Me.btnBarRotateRight, Me.btnBarSelect, Me.btnPriority1, Me.btnPriority2, Me.btnPriority3, Me.btnPriority4, Me.btnPriority5, Me.btnPriority0, Me.PriorityMenu})
        Me.barMGR.MainMenu = Me.barButtons
        Me.barMGR.MaxItemId = 16
        Me.barMGR.RegistryPath = "Software\ZalbeZa\RalroMex\PreviewLayout\"
        Me.barMGR.StatusBar = Me.sbStatus
        '
        'sbStatus
        '
        Me.sbStatus.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.sbStatus.BarName = "Status Bar"
        Me.sbStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.sbStatus.DockCol = 0
        Me.sbStatus.DockRow = 0
        Me.sbStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.sbStatus.FloatLocation = New System.Drawing.Point(313, 627)
        Me.sbStatus.FloatSize = New System.Drawing.Size(341, 25)
        Me.sbStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.None, False, Me.sbImageNumber, False), New DevExpress.XtraBars.LinkPersistInfo(Me.sbImageInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStartSlideshow)})
        Me.sbStatus.OptionsBar.AllowQuickCustomization = False
        Me.sbStatus.OptionsBar.DisableClose = True
        Me.sbStatus.OptionsBar.DrawDragBorder = False
        Me.sbStatus.OptionsBar.RotateWhenVertical = False
        Me.sbStatus.OptionsBar.UseWholeRow = True
        Me.sbStatus.Text = "Status Bar"
        '
        'sbImageNumber
        '
        Me.sbImageNumber.Caption = "Image ## of ###"
        Me.sbImageNumber.CategoryGuid = New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")
        Me.sbImageNumber.Id = 0
        Me.sbImageNumber.Name = "sbImageNumber"
        Me.sbImageNumber.TextAlignment = System.Drawing.StringAlignment.Near
        Me.sbImageNumber.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'sbImageInfo
        '
        Me.sbImageInfo.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.sbImageInfo.Caption = "Image Info..."
        Me.sbImageInfo.CategoryGuid = New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")
        Me.sbImageInfo.Description = "Shooting Data"
        Me.sbImageInfo.Id = 1
        Me.sbImageInfo.Name = "sbImageInfo"
        Me.sbImageInfo.TextAlignment = System.Drawing.StringAlignment.Near
        Me.sbImageInfo.Width = 32
        '
        'btnStartSlideshow
        '
        Me.btnStartSlideshow.AllowAllUp = True
        Me.btnStartSlideshow.Caption = "Start Slideshow"
        Me.btnStartSlideshow.CategoryGuid = New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")
        Me.btnStartSlideshow.Id = 2
        Me.btnStartSlideshow.Name = "btnStartSlideshow"
        '
        'barButtons
        '
        Me.barButtons.Appearance.BackColor = System.Drawing.SystemColors.ControlDark
        Me.barButtons.BarName = "Buttons"
        Me.barButtons.DockCol = 0
        Me.barButtons.DockRow = 0
        Me.barButtons.DockStyle = DevExpress.XtraBars.BarDockStyle.Left
        Me.barButtons.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarPrevious, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarNext), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarDelete, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarRotate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarRotateRight), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarSelect, True)})
        Me.barButtons.OptionsBar.AllowQuickCustomization = False
        Me.barButtons.OptionsBar.DisableClose = True
        Me.barButtons.OptionsBar.MultiLine = True
        Me.barButtons.OptionsBar.RotateWhenVertical = False
        Me.barButtons.OptionsBar.UseWholeRow = True
        Me.barButtons.Text = "Buttons"
        '
        'btnBarPrevious
        '
        Me.btnBarPrevious.Caption = "Prev"
        Me.btnBarPrevious.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarPrevious.Id = 3
        Me.btnBarPrevious.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys))
        Me.btnBarPrevious.LargeGlyph = CType(resources.GetObject("btnBarPrevious.LargeGlyph"), System.Drawing.Image)
        Me.btnBarPrevious.Name = "btnBarPrevious"
        Me.btnBarPrevious.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarNext
        '
        Me.btnBarNext.Caption = "Next"
        Me.btnBarNext.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarNext.Id = 4
        Me.btnBarNext.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys))
        Me.btnBarNext.LargeGlyph = CType(resources.GetObject("btnBarNext.LargeGlyph"), System.Drawing.Image)
        Me.btnBarNext.Name = "btnBarNext"
        Me.btnBarNext.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarDelete
        '
        Me.btnBarDelete.Caption = "Delete"
        Me.btnBarDelete.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarDelete.Id = 5
        Me.btnBarDelete.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Delete)
        Me.btnBarDelete.LargeGlyph = CType(resources.GetObject("btnBarDelete.LargeGlyph"), System.Drawing.Image)
        Me.btnBarDelete.Name = "btnBarDelete"
        Me.btnBarDelete.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarRotate
        '
        Me.btnBarRotate.Caption = "Rotate"
        Me.btnBarRotate.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarRotate.Id = 6
        Me.btnBarRotate.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys))
        Me.btnBarRotate.LargeGlyph = CType(resources.GetObject("btnBarRotate.LargeGlyph"), System.Drawing.Image)
        Me.btnBarRotate.Name = "btnBarRotate"
        Me.btnBarRotate.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarRotateRight
        '
        Me.btnBarRotateRight.Caption = "R. Right"
        Me.btnBarRotateRight.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarRotateRight.Id = 15
        Me.btnBarRotateRight.LargeGlyph = CType(resources.GetObject("btnBarRotateRight.LargeGlyph"), System.Drawing.Image)
        Me.btnBarRotateRight.Name = "btnBarRotateRight"
        Me.btnBarRotateRight.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarSelect
        '
        Me.btnBarSelect.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnBarSelect.Caption = "Select"
        Me.btnBarSelect.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarSelect.Id = 7
        Me.btnBarSelect.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys))
        Me.btnBarSelect.LargeGlyph = CType(resources.GetObject("btnBarSelect.LargeGlyph"), System.Drawing.Image)
        Me.btnBarSelect.Name = "btnBarSelect"
        Me.btnBarSelect.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnPriority1
        '
        Me.btnPriority1.Caption = "Priority 1"
        Me.btnPriority1.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority1.Id = 8
        Me.btnPriority1.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys))
        Me.btnPriority1.Name = "btnPriority1"
        Me.btnPriority1.Tag = 1
        '
        'btnPriority2
        '
        Me.btnPriority2.Caption = "Priority 2"
        Me.btnPriority2.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority2.Id = 9
        Me.btnPriority2.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys))
        Me.btnPriority2.Name = "btnPriority2"
        Me.btnPriority2.Tag = 2
        '
        'btnPriority3
        '
        Me.btnPriority3.Caption = "Priority 3"
        Me.btnPriority3.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority3.Id = 10
        Me.btnPriority3.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys))
        Me.btnPriority3.Name = "btnPriority3"
        Me.btnPriority3.Tag = 3
        '
        'btnPriority4
        '
        Me.btnPriority4.Caption = "Priority 4"
        Me.btnPriority4.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority4.Id = 11
        Me.btnPriority4.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys))
        Me.btnPriority4.Name = "btnPriority4"
        Me.btnPriority4.Tag = 4
        '
        'btnPriority5
        '
        Me.btnPriority5.Caption = "Priority 5"
        Me.btnPriority5.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority5.Id = 12
        Me.btnPriority5.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys))
        Me.btnPriority5.Name = "btnPriority5"
        Me.btnPriority5.Tag = 5
        '
        'btnPriority0
        '
        Me.btnPriority0.Caption = "Clear Priority"
        Me.btnPriority0.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority0.Id = 13
        Me.btnPriority0.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D0), System.Windows.Forms.Keys))
        Me.btnPriority0.Name = "btnPriority0"
        Me.btnPriority0.Tag = 0
        '
        'PriorityMenu
        '
        Me.PriorityMenu.Caption = "Set Priority"
        Me.PriorityMenu.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.PriorityMenu.Id = 14
        Me.PriorityMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority0, True)})
        Me.PriorityMenu.Name = "PriorityMenu"
        '
        'popupImageMenu
        '
        Me.popupImageMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.PriorityMenu), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarRotate), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarSelect), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarDelete)})
        Me.popupImageMenu.Manager = Me.barMGR
        Me.popupImageMenu.Name = "popupImageMenu"
        '
        'ctlImageViewer
        '
        Me.ctlImageViewer.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.ctlImageViewer.Centered = True
        Me.ctlImageViewer.DisplayProfile = Nothing
        Me.ctlImageViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlImageViewer.Location = New System.Drawing.Point(64, 0)
        Me.ctlImageViewer.Magnifier.BackColor = System.Drawing.Color.White
        Me.ctlImageViewer.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.ctlImageViewer.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.ctlImageViewer.Name = "ctlImageViewer"
        Me.ctlImageViewer.OutputProfile = Nothing
        Me.ctlImageViewer.ScrollPosition = New System.Drawing.Point(476, 369)
        Me.ctlImageViewer.ScrollSize = New System.Drawing.Size(0, 0)
        Me.ctlImageViewer.Selection = Nothing
        Me.ctlImageViewer.Size = New System.Drawing.Size(952, 739)
        Me.ctlImageViewer.TabIndex = 4
        Me.ctlImageViewer.Text = "Image Previewer"
        Me.ctlImageViewer.ZoomRectangle = Nothing
        '
        'lafDefault
        '
        Me.lafDefault.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        '
        'frmImagePreview
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.MenuText
        Me.ClientSize = New System.Drawing.Size(1016, 766)
        Me.Controls.Add(Me.ctlImageViewer)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmImagePreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "RalroMex Image Previewer"
        Me.TopMost = True
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
