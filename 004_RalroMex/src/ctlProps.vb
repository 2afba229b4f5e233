' A user control that fills a panel of labels with photo details from the shared currentImageInfo
' record. ShowInfo reads the file title, size and EXIF fields, formats most of them through
' display helper functions, and writes each result to its label, so currentImageInfo must be
' filled before it is called.
Option Strict Off
Option Explicit On
Public Class ctlProps
    Inherits System.Windows.Forms.UserControl

    Private Sub ctlProps_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub ShowInfo()
        Dim apMode As String
        With (currentImageInfo)
            lblFileName.Text = .FileTitle
            lblOrigDate.Text = .EXIF.DateTime
            lblWidth.Text = Format(.Width) & " x " & Format(.Height)
            ' An empty helper result shows "unknown" instead of a blank label.
            If displayNormalRational(.EXIF.lShutter) <> "" Then lblShutterSpeed.Text = displayNormalRational(.EXIF.lShutter) Else lblShutterSpeed.Text = "unknown"

            If displayRational(.EXIF.lFStop) <> "" Then apMode = "f" & displayRational(.EXIF.lFStop) Else apMode = "unknown"

            ' The exposure program follows the aperture after a comma, such as "f" plus the f-stop
            ' text, then ", " and the program text; with no program text, only the aperture part
            ' is shown.
            If displayExposureProgram(.EXIF.Program) <> "" Then lblAperture.Text = apMode & ", " & displayExposureProgram(.EXIF.Program) Else lblAperture.Text = apMode

            lblFocalLength.Text = displayNormalRational(.EXIF.lFocal)
            lblMeteringMode.Text = displayMeteringMode(currentImageInfo, .EXIF.MeteringMode)
            lblFlash.Text = displayNikonFlash(currentImageInfo)
            ' The Nikon ISO field is used only when the standard ISO value is not positive; when
            ' neither is positive, "unknown" is shown.
            If .EXIF.Iso > 0 Then
                lblISO.Text = displayLong(.EXIF.Iso)
            ElseIf .EXIF.NikonISO > 0 Then
                lblISO.Text = displayShort(.EXIF.NikonISO)
            Else
                lblISO.Text = "unknown"
            End If

            ' Only the numerator is tested, so a zero compensation shows "(none)" whatever its
            ' denominator.
            If .EXIF.lEComp.Numerator <> 0 Then
                lblExposureComp.Text = displayRational(.EXIF.lEComp)
            Else
                lblExposureComp.Text = "(none)"
            End If
            If .EXIF.WB <> "" Then
                ' Str gives non-negative numbers a leading space, so an adjustment of 0 after
                ' "Auto" shows as "Auto  0".
                lblWB.Text = .EXIF.WB & " " & Str(.EXIF.WBAdj)
            Else
                lblWB.Text = "unknown"
            End If

            ' These fields are copied unchanged, with no "unknown" fallback.
            lblQuality.Text = .EXIF.Quality
            lblAFSensor.Text = .EXIF.AFPos
            lblColor.Text = .EXIF.PrintColorSpace
            lblTone.Text = .EXIF.Tone
            lblCamera.Text = .EXIF.Model
            lblLensInfo.Text = displayLensInfo(currentImageInfo)

            lblFocusMode.Text = .EXIF.FocusMode
            lblSharpening.Text = .EXIF.Sharpen

        End With
    End Sub
End Class
