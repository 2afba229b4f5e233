''' <summary>A setting as Options stores it and the program reads it where it uses it.</summary>
Public Class SettingsTests
    Implements IDisposable

    Public Sub New()
        Program.StartMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    <Fact>
    Public Sub SlideshowIntervalFromOptionsTimesThePreview()
        Dim fOptions As New frmOptions
        Using boxes As New MessageBoxes
            fOptions.Init()
            boxes.AssertNone()
        End Using
        ' The value is set after Init has loaded the options, and the form is disposed without OK.
        ' The preview still reads 7.
        fOptions.numberTimer.Value = 7
        fOptions.Dispose()
        Dim fPreview As New frmImagePreview
        Using boxes As New MessageBoxes
            fPreview.SetTimer(True)
            ' A 7-second interval becomes a timer interval of 7000 milliseconds.
            Assert.Equal(7000, fPreview.ctlImageTimer.Interval)
            fPreview.SetTimer(False)
            Assert.Contains("Interval is  7 seconds", boxes.Texts(0))
        End Using
        fPreview.Dispose()
    End Sub
End Class
