' Dialog for building an offline catalog of a removable drive or folder. Init sets the starting
' path from the saved setting, or from the first CD-ROM or removable drive when that setting is
' empty. Choosing a folder shows its serial number and volume name and can fill in a default
' catalog name. The catalog button passes the name, path and subfolder flag to
' offlineCode.offlineCreate. The folder is kept in pOfflineMediaDir and saved to settings when the
' form closes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmOffline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Last media folder, loaded by Init and updated only after a successful catalog; the Closed
    ''' handler persists it.
    ''' </summary>
    Private pOfflineMediaDir As String
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnCatalog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCatalog.Click
        Dim fCatalogSubFolders As Boolean
        Dim sMediaPath As String
        Dim sCatalogName As String
        Dim bRet As Boolean


        ' Unchecked converts to False, while both Checked and Indeterminate convert to True.
        fCatalogSubFolders = CBool(chkCatalogSubFolders.CheckState)

        sCatalogName = Trim(txtCatalogName.Text)
        sMediaPath = lblMediaPath.Text
        bRet = offlineCode.offlineCreate(sCatalogName, sMediaPath, fCatalogSubFolders)
        lblMediaPath.Text = sMediaPath

        If bRet = True Then
            MsgBox("Successfully created offline catalog for: " & txtCatalogName.Text)
            ' Stored only on success, so a failed attempt never replaces the folder saved at
            ' close.
            pOfflineMediaDir = lblMediaPath.Text
        End If
    End Sub

    Private Sub btnMediaPath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMediaPath.Click
        Dim lSerialNumber As Integer
        Dim sVolumeName As String

        On Error GoTo ErrorHandler

        Dim folderDialog As New FolderBrowserDialog

        folderDialog.RootFolder = Environment.SpecialFolder.Desktop
        folderDialog.Description = "Select the removable media you wish to catalog..."

        ' Starts the browser at the current path only when it is an existing folder, not
        ' placeholder text.
        If IO.Directory.Exists(Me.lblMediaPath.Text) Then
            folderDialog.SelectedPath = lblMediaPath.Text
        End If

        ' A cancelled dialog matches this empty branch and falls through to Exit Sub with nothing
        ' changed.
        If folderDialog.ShowDialog() <> DialogResult.OK Then
        ElseIf folderDialog.SelectedPath = "" Then
            Exit Sub
        ElseIf IO.Directory.Exists(folderDialog.SelectedPath) Then
            lblMediaPath.Text = folderDialog.SelectedPath
            With folderDialog
                Call offlineCode.offlineGetDriveInfo(.SelectedPath, lSerialNumber, sVolumeName)
            End With
            lblSN.Text = VB.Format(lSerialNumber, "############")
            lblVolumeName.Text = sVolumeName

            ' Never overwrites a name the user typed; otherwise uses the volume name, or the full
            ' path when the volume has no name.
            If txtCatalogName.Text = "" Then
                If sVolumeName <> "" Then txtCatalogName.Text = sVolumeName Else txtCatalogName.Text = lblMediaPath.Text
            End If
        End If

        Exit Sub

ErrorHandler:
        ' Any runtime error from the dialog or the drive lookup lands here.
        MsgBox("Unable to access folder. Error #" & Str(Err.Number) & " with description: " & Err.Description, MsgBoxStyle.Exclamation)
        Exit Sub
    End Sub

    Public Sub Init()
        Dim DriveObj As Scripting.Drive
        Dim FileSystemObj As Scripting.FileSystemObject

        ' Defaults to the working directory, so the drive scan runs only if the stored value or
        ' that default is empty.
        pOfflineMediaDir = GetSetting(DP.dpLicense_Renamed.AppName, "Options", "offline_media_dir", DP.dpSettings_Renamed.sWorkingDir)

        If pOfflineMediaDir <> "" Then
            lblMediaPath.Text = pOfflineMediaDir
        Else
            lblMediaPath.Text = "(select removable media location)"
            FileSystemObj = New Scripting.FileSystemObject
            ' Takes the first CD-ROM or removable drive in enumeration order; if none exists, the
            ' placeholder text stays.
            For Each DriveObj In FileSystemObj.Drives
                If DriveObj.DriveType = Scripting.DriveTypeConst.CDRom OrElse DriveObj.DriveType = Scripting.DriveTypeConst.Removable Then
                    lblMediaPath.Text = DriveObj.Path
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub frmOffline_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        ' An empty path is not saved, so an earlier stored value is kept.
        If pOfflineMediaDir <> "" Then SaveSetting(DP.dpLicense_Renamed.AppName, "Options", "offline_media_dir", pOfflineMediaDir)
    End Sub

    Private Sub frmOffline_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Call dpUtil.dpHelp.ShowTopic(Me, "CatalogingyourOfflineMedia")
    End Sub
End Class
