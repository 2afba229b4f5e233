Partial Public Class frmTree

    Public Sub New()
        ' The base Form must exist before InitializeComponent adds the tree.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
