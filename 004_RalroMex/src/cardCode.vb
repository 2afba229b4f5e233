' Offers to format a removable drive that looks nearly empty, and moves files from one folder to
' another. FormatCard checks that the path exists and gets its drive through the Scripting
' runtime. Only for a removable drive with under about a megabyte in use does it ask the user,
' then open the shell format dialog through winCode. Errors are reported through DP.dpEx rather
' than thrown.
Option Strict Off
Option Explicit On

Module cardCode
    Friend Function FormatCard(ByVal fParent As System.Windows.Forms.Form, ByVal sPath As String) As Boolean
        ' Static, so one FileSystemObject is created and reused across calls.
        Static fso As New Scripting.FileSystemObject
        Try
            If IO.Directory.Exists(sPath) Then
                Dim objDrive As Scripting.Drive
                objDrive = fso.GetDrive(sPath)
                If objDrive Is Nothing Then
                    ' Should never get in here
                    Exit Function
                End If
                If objDrive.DriveType = Scripting.DriveTypeConst.Removable Then
                    ' Only format the drive if it is removable. Otherwise
                    ' we could wipe up the C drive which could cause problems.
                    If CLng(objDrive.AvailableSpace) + 1000000 > objDrive.TotalSize Then
                        Dim ans As Integer, nCardAvail As Integer, nCardSize As Integer
                        ' Integer division truncates to whole decimal megabytes.
                        nCardSize = objDrive.TotalSize \ 1000000               ' convert from bytes to MBytes
                        nCardAvail = objDrive.AvailableSpace \ 1000000        ' ditto
                        ans = MsgBox("Your card is Volume: " & objDrive.VolumeName & " and holds " & Format(nCardSize, "##,###") & _
                        " MBytes of which " & Format(nCardAvail, "##,###") & " MBytes is available. Your card is possibly empty," & _
                        " do you wish to format it?", MsgBoxStyle.YesNo)
                        If ans = vbYes Then
                            Dim nDrive As System.Int16 = -1
                            If False Then
                                MsgBox("Could not find the drive in the Drives list to format it.")
                            Else
                                ' Zero-based drive index for the format call, so "E" gives 4.
                                nDrive = Asc(objDrive.DriveLetter) - Asc("A")
                                ans = vbYes
                                If ans = vbYes Then
                                    Dim nReserved, nQuick As Integer
                                    nQuick = -1
                                    nReserved = 0
                                    ' The form's window handle owns the shell format dialog.
                                    ans = winCode.SHFormatDrive(fParent.Handle.ToInt32, nDrive, nQuick, nReserved)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception, including from the drive lookup, ends up here, and nothing is
            ' formatted.
            DP.dpEx(ex, "Error checking to see if card can be reformatted", False)
        End Try
    End Function
    ''' <summary>
    ''' Only files directly in sFrom are moved, keeping their names; subfolders stay behind.
    ''' </summary>
    Public Function oldCardMoveImages(ByRef sFrom As String, ByRef sTo As String) As System.Int16
        Dim oShellDirectory As System.IO.DirectoryInfo
        Dim oShellDriveFiles As System.IO.DirectoryInfo

        oShellDirectory = New System.IO.DirectoryInfo(sFrom)
        oShellDriveFiles = New System.IO.DirectoryInfo(sTo)
        For Each oFile As System.IO.FileInfo In oShellDirectory.GetFiles()
            Debug.WriteLine("moving " & oFile.Name & " to " & sTo)
            ' MoveTo throws if sTo already holds a file of that name, which stops the loop with
            ' earlier files already moved.
            oFile.MoveTo(sTo & "\" & oFile.Name)
        Next
    End Function
End Module
