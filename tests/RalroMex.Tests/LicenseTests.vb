''' <summary>The licence gate at start-up: an entered key the control refuses keeps the splash up.</summary>
Public Class LicenseTests
    Public Sub New()
        Program.Start()
    End Sub

    <Fact>
    Public Sub RefusedKeyShowsTheModalSplashWithExit()
        ' Where frmLicense keeps an entered key.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Options", "zoom_string_2", UCase(Trim(" dp3-tst-00000000-00 ")))
        Dim fSplash As New frmSplash
        Dim bModal As Boolean
        ' Seen while it is shown; then its own timer closes it, as a licence entered there would.
        AddHandler fSplash.Shown, Sub()
                                      bModal = fSplash.Modal AndAlso fSplash.cmdDemo.Visible
                                      fSplash.init()
                                  End Sub
        Using boxes As New MessageBoxes
            Assert.False(DP.dpDoLicense())
            fSplash.ShowDialog()
            Assert.Contains("do not match", boxes.Texts.Single())
        End Using
        Assert.True(bModal)
        Assert.Equal("Exit", fSplash.cmdDemo.Text)
        Assert.DoesNotContain("Licensed", fSplash.lblDaysLeft.Text & fSplash.lblLicenseTo.Text)
        fSplash.Dispose()
    End Sub
End Class
