' Holds the File Cabinet settings: whether the folder tree spans all drives, and which folder is
' the cabinet. Both are cached in shared fields and kept in the registry through the VB6
' GetSetting and SaveSetting calls. Getters load from the registry on first use, and setters write
' through. Refresh then applies both values to the main form's directory tree.
Option Strict Off
Option Explicit On 

Imports Microsoft.VisualBasic.Compatibility.VB6
Namespace dpUtil

    Friend Class FC
        ''' <summary>
        ''' The flag is kept as the text "True" or "False", defaulting to "True". An empty cached
        ''' value counts as unloaded, so assigning "" is replaced by the registry value on the next
        ''' read.
        ''' </summary>
        Public Shared Property Multi() As String
            Get
                If m_Multi Is Nothing OrElse m_Multi = "" Then
                    m_Multi = GetSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_multi_drives", "True")
                End If

                Return m_Multi
            End Get

            Set(ByVal value As String)
                m_Multi = value
                SaveSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_multi_drives", m_Multi)
            End Set
        End Property

        ''' <summary>
        ''' Reads under the fixed app name "RalroMex", not dpLicense_Renamed.AppName, so it can
        ''' differ from Location.
        ''' </summary>
        Friend Shared ReadOnly Property LocationDP2() As String
            Get
                Return GetSetting("RalroMex", "Options", "file_cabinet_dir", "")
            End Get
        End Property

        Friend Shared Property Location() As String
            Get
                ' While no folder has been saved, every read goes back to the registry.
                If m_Location = "" Then
                    InitLocation()
                End If

                Return m_Location
            End Get

            Set(ByVal value As String)
                ' A missing or empty folder leaves both the cached value and the registry
                ' unchanged and only shows a message.
                If IO.Directory.Exists(value) And value <> "" Then
                    m_Location = value

                    SaveSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_dir", value)
                Else
                    MsgBox("You've tried to set your File Cabinet folder to: " & value & " which doesn't exist. Setting ignored.", MsgBoxStyle.Information)
                End If
            End Set
        End Property
        Private Shared Function DefaultLocation() As String
            Return "c:\photos"
        End Function
        Private Shared Sub InitLocation()
            m_Location = GetSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_dir", "")
            If m_Location = "" Then
            End If
        End Sub

        Public Shared Sub Refresh()
            Try
                dpLog("Refresh FC: " & Multi & " with location: " & Location, "", True)
                ' "True" roots the tree at the drives list and selects the cabinet folder. "False"
                ' roots the tree at the cabinet folder itself. Any other value roots it at the
                ' desktop. An invalid location leaves the tree's folder as it was.
                Select Case Multi
                    Case "True"
                        fMain.ctlDirTree.BaseFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDrives
                        If Files.DirectoryValid(Location) Then
                            Try
                                fMain.ctlDirTree.SelectedFolder.PathName = Location
                            Catch ex As Exception
                                dpEx(ex, "Error setting selected folder to: " & Location, False)
                            End Try

                        End If
                    Case "False"
                        If Files.DirectoryValid(Location) Then
                            Try
                                fMain.ctlDirTree.BaseFolder.PathName = Location
                            Catch ex As Exception
                                dpEx(ex, "Error setting base folder to: " & Location, False)
                            End Try

                        End If

                    Case Else
                        fMain.ctlDirTree.BaseFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDesktop
                        If Files.DirectoryValid(Location) Then
                            Try
                                fMain.ctlDirTree.SelectedFolder.PathName = Location
                            Catch ex As Exception
                                dpEx(ex, "Error setting Desktop selected folder to: " & Location, False)
                            End Try

                        End If
                End Select

            Catch ex As Exception
                dpEx(ex, "Error setting new File Cabinet location", False)
            End Try
        End Sub

        Private Shared m_Location As String

        Private Shared m_Multi As String

    End Class

End Namespace
