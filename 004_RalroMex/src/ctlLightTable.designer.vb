<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlLightTable
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents barLightTable As DevExpress.XtraBars.Bar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.barLightTable = New DevExpress.XtraBars.Bar
        Me.barMgr = New DevExpress.XtraBars.BarManager
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.Bar1 = New DevExpress.XtraBars.Bar
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'barLightTable
        '
        Me.barLightTable.BarName = "RalroMex Toolbar"
        Me.barLightTable.DockCol = 0
        Me.barLightTable.DockRow = 1
        Me.barLightTable.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barLightTable.FloatSize = New System.Drawing.Size(0, 0)
        Me.barLightTable.Text = "RalroMex Toolbar"
        '
        'barMgr
        '
        Me.barMgr.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barLightTable, Me.Bar1})
        Me.barMgr.DockControls.Add(Me.BarDockControl1)
        Me.barMgr.DockControls.Add(Me.BarDockControl2)
        Me.barMgr.DockControls.Add(Me.BarDockControl3)
        Me.barMgr.DockControls.Add(Me.BarDockControl4)
        Me.barMgr.Form = Me
        Me.barMgr.MaxItemId = 0
        '
        'Bar1
        '
        Me.Bar1.BarName = "barLightTableCommands"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.FloatSize = New System.Drawing.Size(0, 0)
        Me.Bar1.Text = "barLightTableCommands"
        '
        'ctlLightTable
        '
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Name = "ctlLightTable"
        Me.Size = New System.Drawing.Size(744, 528)
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
