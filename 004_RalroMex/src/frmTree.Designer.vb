<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTree
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cTree As RalroMex.cTree
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cTree = New RalroMex.cTree
        CType(Me.cTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cTree
        '
        Me.cTree.AllowDrop = True
        Me.cTree.BehaviorOptions = CType(464308, DevExpress.XtraTreeList.BehaviorOptionsFlags)
        Me.cTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cTree.Location = New System.Drawing.Point(0, 0)
        Me.cTree.Name = "cTree"
        Me.cTree.TabIndex = 0
        Me.cTree.Text = "Check to Assign..."
        '
        'frmTree
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(292, 260)
        Me.Controls.Add(Me.cTree)
        Me.Name = "frmTree"
        Me.Text = "Check to Assign..."
        CType(Me.cTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
