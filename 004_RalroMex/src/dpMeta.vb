''' <summary>
''' Opens an image file for metadata reading through a DPEXIF control. The control is created on
''' demand and handed back to the caller by reference, and the result is the control's Open return
''' value, or 0 after the failure is reported.
''' </summary>
Friend Class dpMeta

    'Simply open file for reading
    Friend Shared Function Open(ByRef ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal FileName As String) As Integer
        Dim iret As Integer
        Try
            If ctlexif Is Nothing Then
                ctlexif = New DPEXIFLib.DPEXIFCtrl()
            End If
            iret = ctlexif.Open(FileName)
            Return iret
        Catch ex As Exception
            dpEx(ex, "Failed to open image for metadata: " & FileName, False)
            Return 0
        End Try

    End Function
End Class
