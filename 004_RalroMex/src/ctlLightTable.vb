Public Class ctlLightTable

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' barMgr and both toolbars stay Nothing until InitializeComponent has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


End Class
