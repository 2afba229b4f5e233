Partial Class frmFindImage
    Inherits System.Windows.Forms.Form

End Class
