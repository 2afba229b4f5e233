' Provides file helpers: bumping a file's last-write time, checking that a folder exists, moving
' or copying with optional overwrite, and saving an EXIF control's image through a temp file. An
' overwriting move parks the existing target under a temp name, so a failed move can put the
' original back. Errors go to dpEx. Callers then get False or a fallback value instead of an
' exception.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6

Namespace dpUtil
#Region "File Utilities"
    Friend Class Files

        ''' <summary>
        ''' Adjust modified date by 1 millisecond.
        ''' </summary>
        ''' <param name="Path">Path to the file.</param>
        ''' <returns>New date time</returns>         
        Friend Shared Function NudgeDate(ByVal Path As String) As Date
            ' Rebuilds the UTC write time from its parts plus one millisecond, for example
            ' 12:00:00.250 becoming 12:00:00.251. Ticks finer than a millisecond are dropped. At
            ' 999 ms the Date constructor rejects 1000, so the catch path returns the unchanged
            ' time.
            Dim fi As New System.IO.FileInfo(Path)
            Dim aDate As Date

            Try
                aDate = New Date(fi.LastWriteTimeUtc.Year, fi.LastWriteTimeUtc.Month, fi.LastWriteTimeUtc.Day, _
                fi.LastWriteTimeUtc.Hour, fi.LastWriteTimeUtc.Minute, fi.LastWriteTimeUtc.Second, _
                fi.LastWriteTimeUtc.Millisecond + 1)
                fi.LastWriteTimeUtc = aDate
                Return aDate
            Catch ex As Exception
                dpEx(ex, "Failed to nudge date on: " & Path, False)
                Return fi.LastWriteTimeUtc
            End Try
        End Function
        Friend Shared Function DirectoryValid(ByVal Path As String) As Boolean

            ' Nothing and empty strings are rejected before Directory.Exists is asked.
            If Path Is Nothing Then
                Return False
            ElseIf Path = "" Then
                Return False
            ElseIf System.IO.Directory.Exists(Path) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' With bCopy set, File.Copy handles bOverwrite itself. A plain move refuses an existing
        ''' target and returns False. An overwriting move sets the target aside first. The final
        ''' True is reached only when no branch returned early.
        ''' </summary>
        Friend Shared Function SafeMove(ByVal sFrom As String, ByVal sTo As String, ByVal bCopy As Boolean, Optional ByVal bOverwrite As Boolean = False) As Boolean
            Dim sTmp As String
            sTmp = ""


            Try
                If bCopy Then
                    System.IO.File.Copy(sFrom, sTo, bOverwrite)
                Else
                    If Not bOverwrite Then
                        If System.IO.File.Exists(sTo) Then
                            Return False
                        Else
                            System.IO.File.Move(sFrom, sTo)
                        End If
                    Else
                        If System.IO.File.Exists(sTo) Then
                            Try
                                ' The existing target is renamed rather than deleted, so if the
                                ' source cannot be moved in, the old file can be restored.
                                sTmp = dpLocalTempFile(sTo)
                                System.IO.File.Move(sTo, sTmp)
                                Try
                                    System.IO.File.Move(sFrom, sTo)
                                Catch gxe As Exception
                                    ' Puts the original target back before reporting failure.
                                    System.IO.File.Move(sTmp, sTo)
                                    dpEx(gxe, "Failed to move: " & sFrom & " to: " & sTo, False)
                                    Return False
                                End Try

                                ' The set-aside original is only discarded once the new file is in
                                ' place.
                                System.IO.File.Delete(sTmp)

                            Catch ocex As Exception
                                dpEx(ocex, "Failed to create tmpfile for moving: " & sFrom & " to: " & sTo, True)

                                ' Covers a failure after the target was already renamed aside, so
                                ' it is not left under the temp name.
                                If System.IO.File.Exists(sTmp) Then
                                    System.IO.File.Move(sTmp, sTo)
                                End If
                                Return False
                            End Try
                        Else
                            System.IO.File.Move(sFrom, sTo)

                        End If
                    End If
                End If
            Catch ex As Exception
                dpEx(ex, "Error doing safe move/ of: " & sFrom & " to: " & sTo, True)
                Return False
            Finally
                ' The Finally block runs on every exit, including the early Returns. Any temp file
                ' still present is recycled or deleted according to settings. File.Exists also
                ' returns False for an empty name.
                If sTmp <> "" And System.IO.File.Exists(sTmp) Then
                    If dpSettings_Renamed.bUseRecycleBin Then
                        fileRecycle(sTmp, False)
                    Else
                        System.IO.File.Delete(sTmp)
                    End If
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' The image is written to a temp file in the target's own folder first. The original is
        ''' deleted only after SaveAs reports success (nonzero). Using the same folder keeps the final Move on one
        ''' volume.
        ''' </summary>
        Friend Shared Function SafeSave(ByVal cExif As DPEXIFLib.DPEXIFCtrl, ByVal SaveFileName As String) As Boolean
            Try
                'first create a copy of the new file
                Dim vRet As Integer
                Dim sTmp As String
                Dim bErr As Boolean

                ' The temp name keeps the target's extension and lives in the target's folder.
                sTmp = dpTempFile(dpExt(SaveFileName), System.IO.Path.GetDirectoryName(SaveFileName))

                vRet = cExif.SaveAs(sTmp)
                ' This is a comparison: SaveAs returning 0 means failure.
                bErr = vRet = 0
                ' The control is closed before the original file is deleted.
                cExif.Close()

                If bErr Then
                    Return False
                End If

                System.IO.File.Delete(SaveFileName)

                If vRet <> 0 Then
                    System.IO.File.Move(sTmp, SaveFileName)
                    Return True
                End If
            Catch ex As Exception
                ' After an exception the function ends without a Return and yields False, the
                ' Boolean default.
                dpEx(ex, "Error in Safe Save", False)
            End Try

        End Function
    End Class

#End Region

End Namespace
