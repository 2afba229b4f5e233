''' <summary>
''' Builds the object by running the base constructor first, then InitializeComponent to set up its
''' components.
''' </summary>
Public Class dpConfirmDelete

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
End Class
