Partial Class cTree
    Inherits DevExpress.XtraTreeList.TreeList

    Private components As System.ComponentModel.IContainer

    Friend WithEvents imgChecks As System.Windows.Forms.ImageList
    Friend WithEvents menuCatContext As System.Windows.Forms.ContextMenu
    Friend WithEvents menuAddCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuDeleteCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddTopCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuCatRefresh As System.Windows.Forms.MenuItem

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(cTree))
        Me.imgChecks = New System.Windows.Forms.ImageList(Me.components)
        Me.menuCatContext = New System.Windows.Forms.ContextMenu()
        Me.menuAddCategory = New System.Windows.Forms.MenuItem()
        Me.menuDeleteCategory = New System.Windows.Forms.MenuItem()
        Me.menuAddTopCategory = New System.Windows.Forms.MenuItem()
        Me.menuCatRefresh = New System.Windows.Forms.MenuItem()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'imgChecks
        '
        Me.imgChecks.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgChecks.ImageStream = CType(resources.GetObject("imgChecks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgChecks.TransparentColor = System.Drawing.Color.Magenta
        '
        'menuCatContext
        '
        Me.menuCatContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAddCategory, Me.menuDeleteCategory, Me.menuAddTopCategory, Me.menuCatRefresh})
        '
        'menuAddCategory
        '
        Me.menuAddCategory.Index = 0
        Me.menuAddCategory.Text = "Add Sub-Category"
        '
        'menuDeleteCategory
        '
        Me.menuDeleteCategory.Index = 1
        Me.menuDeleteCategory.Text = "Delete Category"
        '
        'menuAddTopCategory
        '
        Me.menuAddTopCategory.Index = 2
        Me.menuAddTopCategory.Text = "Add Top Level Category"
        '
        'menuCatRefresh
        '
        Me.menuCatRefresh.Index = 3
        Me.menuCatRefresh.Text = "Refresh"
        '
        'cTree
        '
        Me.AllowDrop = True
        Me.BehaviorOptions = CType(464308, DevExpress.XtraTreeList.BehaviorOptionsFlags)
        Me.ContextMenu = Me.menuCatContext
        Me.StateImageList = Me.imgChecks
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
