Public Class frmAbout

    Private Shared m_vb6FormDefInstance As frmAbout

    Public Shared Property DefInstance() As frmAbout
        Get
            ' A disposed form cannot be shown again, so a closed default instance is replaced.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New frmAbout()
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmAbout)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the licence state as the licence form leaves it: the serial number, and the
    ''' licensee or the evaluation notice.
    ''' </summary>
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProduct.Text = dpLicense_Renamed.AppName
        lblVersion.Text = dpUtil.DPVersion()
        lblSerialNumber.Text = "SN#: " & dpLicense_Renamed.SN
        ' Only a key that validated sets an edition (dpLicenseInfo); TimeLimit 0 then means unlimited.
        If dpLicense_Renamed.Version = dpVersion.DP_VERSION_NONE Then
            lblLicensee.Text = "(un-licensed evaluation copy)"
        ElseIf dpLicense_Renamed.TimeLimit = 0 Then
            lblLicensee.Text = "Licensed to: " & dpLicense_Renamed.UserName
        Else
            lblLicensee.Text = "Evaluation for: " & dpLicense_Renamed.UserName & "," & Str(dpLicense_Renamed.DaysLeft) & " days left"
        End If
    End Sub
End Class
