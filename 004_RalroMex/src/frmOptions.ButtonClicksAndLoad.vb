' Handles the options form's buttons: a colour picker for the shared image list, measuring and
' trimming the on-disk preview cache, choosing default folders, choosing ICC colour profiles, and
' locating external editor programs. The folder and profile buttons are control arrays, so one
' handler serves each group and uses the clicked button's index to pick the dialog title, the
' label to update and the setting to store. Paths chosen here are kept in the settings object, in
' labels or text boxes, and through SaveSetting under the application name. When a remembered
' location is missing, the dialogs start in the working directory instead. The file pickers end
' silently on any runtime error.
#Region "Imports"
Imports System.Windows.Forms
Imports System.IO
Imports office
Imports vb = Microsoft.VisualBasic
Imports stdole
#End Region
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    Private Sub btnBackgroundColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBackgroundColor.Click
        Dim dlg As New ColorDialog
        If dlg.ShowDialog() = DialogResult.OK Then
            btnBackgroundColor.BackColor = dlg.Color
            ' The colour goes to both the button, which acts as a swatch, and the shared image
            ' list, so previews pick it up at once.
            pubImages.ImgList.BackgroundColor = dlg.Color
        End If
    End Sub
    Private Sub btnCalculateCache_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalculateCache.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim lCurrentCache As Integer
        ' Only files with the .CMP extension in the image_previews folder under the working
        ' directory are counted, the same folder and extension that btnCleanCache trims.
        lCurrentCache = ctlSync.CheckCache(IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "image_previews"), ".CMP")
        ' The result is treated as bytes, and integer division truncates to whole megabytes:
        ' 2,499,999 shows as 2.
        lblCurrentCache.Text = Format(lCurrentCache \ 1000000, "###,###") & " Megabytes."
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub btnCleanCache_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCleanCache.Click
        Dim Answer As Integer
        ' Str puts a leading space before a positive number, which gives the gap after "to:".
        Answer = MsgBox("Cleaning old files from cache to bring it down to: " & Str(ctlCacheSize.Value) & " Megabytes. Continue?", MsgBoxStyle.YesNo)
        If Answer = MsgBoxResult.Yes Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' The megabyte target is turned into bytes with the same factor of 1,000,000 used in
            ' btnCalculateCache. A target of 500 becomes 500,000,000.
            Answer = CInt(ctlSync.MaintainCache(IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "image_previews"), ".CMP", ctlCacheSize.Value * 1000000, 0, 0, 0))
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Else
            Exit Sub
        End If
    End Sub

    Private Sub btnDefaultFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDefaultFolder.Click
        ' Each button in the array shares this handler, and the index of the clicked button picks
        ' both the dialog title and the lblDefaultFolder entry to update.
        Dim btnIndex As Short = btnDefaultFolder.GetIndex(eventSender)
        On Error GoTo err_button

        ' CSIDL 0 is the shell's desktop, so browsing can reach any folder.
        ctlFolderBrowser.BaseFolder.CSIDL = 0
        ' An index outside 0 to 3 keeps whatever title the browser already has.
        Select Case btnIndex
            Case 0 'Image Bank -FileCabinet
                ctlFolderBrowser.Title = "Select your File Cabinet folder for images..."
            Case 1
                ctlFolderBrowser.Title = "Select folder for all your Shoots..."
            Case 2
                ctlFolderBrowser.Title = "Select folder for all your Submissions..."
            Case 3 'Offline Image Bank
                ctlFolderBrowser.Title = "Select folder for all your Catalogs of offline CDs & DVDs:..."
        End Select
        ' The browser opens on the folder the label already shows, or on the working directory if
        ' that folder no longer exists.
        If Directory.Exists(lblDefaultFolder(btnIndex).Text) Then
            ctlFolderBrowser.SelectedFolder.PathName = lblDefaultFolder(btnIndex).Text
        Else
            ctlFolderBrowser.SelectedFolder.PathName = dpSettings_Renamed.sWorkingDir
        End If
        ' If CtlShow returns false, or the selection is empty, the label is left unchanged.
        If ctlFolderBrowser.CtlShow Then
            If ctlFolderBrowser.SelectedFolder.PathName = "" Then
                Exit Sub
            End If
            ' Only a folder that exists on disk is written to the label.
            If Directory.Exists(ctlFolderBrowser.SelectedFolder.PathName) Then
                lblDefaultFolder(btnIndex).Text = ctlFolderBrowser.SelectedPathName
            End If
        Else
            Exit Sub
        End If
        Exit Sub
' Any error raised while setting up or showing the browser comes here and is reported with its
' number and description.
err_button:
        MsgBox("Unable to access folder. Error #" & Str(Err.Number) & " with description: " & Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "RalroMexOptionsandSettings")
    End Sub
    Private Sub btnICCProfile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnICCProfile.Click
        Dim mAnswer As Integer
        Dim OKPress As Boolean
        ' The array index is cast to DPProfiles below, so button order must match the enum values.
        Dim mIndex As Short = btnICCProfile.GetIndex(eventSender)
        Dim dlg As OpenFileDialog
        dlg = New OpenFileDialog
        Dim mImageEditorName As String
        Dim mLen As Integer
        Dim mResult As Integer
        ' A buffer of 256 null characters is passed for GetColorDirectory to fill, with mLen
        ' giving its size.
        mImageEditorName = New String(Chr(0), 256)
        Dim profile As DPProfiles = mIndex

        '$$Set the original directory to the last one used in DP2.
        'for legacy support.
        mLen = Len(mImageEditorName)
        mResult = GetColorDirectory("", mImageEditorName, mLen)
        ' A nonzero return counts as success, and the returned directory is used. Otherwise the
        ' dialog starts in the stored profile folder, or in the working directory if that is
        ' missing.
        If mResult Then
            dlg.InitialDirectory = Trim(mImageEditorName)
        Else
            If System.IO.Directory.Exists(dpSettings_Renamed.sProfileDir) Then
                dlg.InitialDirectory = dpSettings_Renamed.sProfileDir
            Else
                dlg.InitialDirectory = dpSettings_Renamed.sWorkingDir
            End If
        End If
        On Error GoTo Err_Picture
        dlg.Filter = "ICC Profiles (*.icm, *.icc))|*.icm;*.icc|All Files (*.*)|*.*"
        dlg.FilterIndex = 0
        ' Each profile type gets its own dialog title, and the file name is cleared so no earlier
        ' choice is shown. An index with no matching case keeps the default title.
        Select Case profile
            Case DPProfiles.Profile_Mode1
                dlg.Title = "Select profile for D1X, D1H Mode 1 (sRGB):"
                dlg.FileName = ""
            Case DPProfiles.Profile_Mode2
                dlg.Title = "Select profile for D1X, D1H Mode 2 (Adobe RGB):"
                dlg.FileName = ""
            Case DPProfiles.Profile_D1
                dlg.Title = "Select profile for tagging D1 images:"
                dlg.FileName = ""
            Case DPProfiles.Profile_other
                dlg.Title = "Select Profile for images from other cameras:"
                dlg.FileName = ""
            Case DPProfiles.Profile_X_RAW 'X_RAW profile.
                dlg.Title = "Select Profile for viewing D1X Raw images:"
                dlg.FileName = ""
            Case DPProfiles.Profile_D1_RAW 'D1_RAW profile.
                dlg.Title = "Select Profile for viewing D1 Classic Raw images:"
                dlg.FileName = ""
            Case DPProfiles.Profile_Monitor
                dlg.Title = "Select Profile for monitor Soft-Proofing:"
                dlg.FileName = ""
            Case DPProfiles.profile_printer
                dlg.Title = "Select Profile for printing images:"
                dlg.FileName = ""
            Case DPProfiles.Profile_H_RAW 'H_RAW profile.
                dlg.Title = "Select Profile for viewing D1H Raw images:"
                dlg.FileName = ""

        End Select

        ' The dialog result is ignored. Cancelling leaves FileName empty, and the check below
        ' treats that as no choice.
        dlg.ShowDialog()
        If dlg.FileName <> "" Then
            ' A missing or unreadable file can still be stored if the user confirms with Yes. It
            ' is kept as the setting until a real profile exists at that path.
            If Not (IO.File.Exists(dlg.FileName)) Then
                mAnswer = MsgBox("The profile file you have selected: " & dlg.FileName & " does not exist or can not be read. Do you wish to set it anyway? This will effectively clear this profile setting until the profile is created.", MsgBoxStyle.YesNo)
                If mAnswer = MsgBoxResult.Yes Then
                    OKPress = True
                Else
                    OKPress = False
                End If
            Else
                OKPress = True
            End If
            If OKPress Then 'user chose to use anyway.
                ' Each case updates the matching field on the settings object and writes a
                ' registry value under the "Profiles" section. Mode 1 and Mode 2 also write the
                ' D1H key with the same path as the D1X key.
                Select Case profile
                    Case DPProfiles.Profile_Mode1
                        dpSettings_Renamed.sICC_D1X_MODE1 = dlg.FileName
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1X_MODE1", dlg.FileName)
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1H_MODE1", dlg.FileName)
                    Case DPProfiles.Profile_Mode2
                        dpSettings_Renamed.sICC_D1X_MODE2 = dlg.FileName
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1X_MODE2", dlg.FileName)
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1H_MODE2", dlg.FileName)
                    Case DPProfiles.Profile_D1
                        dpSettings_Renamed.sICC_D1 = dlg.FileName
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1", dlg.FileName)
                    Case DPProfiles.Profile_other
                        dpSettings_Renamed.sICC_Other = dlg.FileName
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_OTHER", dlg.FileName)
                    Case DPProfiles.Profile_X_RAW
                        dpSettings_Renamed.sICC_D1X_RAW = dlg.FileName 'X_RAW
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1X_RAW", dlg.FileName)
                    Case DPProfiles.Profile_H_RAW
                        dpSettings_Renamed.sICC_D1H_RAW = dlg.FileName 'D1H_RAW
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1H_RAW", dlg.FileName)
                    Case DPProfiles.Profile_D1_RAW
                        dpSettings_Renamed.sICC_D1_RAW = dlg.FileName
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1_RAW", dlg.FileName)
                    Case DPProfiles.Profile_Monitor
                        dpSettings_Renamed.sICC_MONITOR = dlg.FileName
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_MONITOR", dlg.FileName)
                    Case DPProfiles.profile_printer
                        dpSettings_Renamed.sICC_PRINTER = dlg.FileName
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_PRINTER", dlg.FileName)
                    Case Else
                        ' For other indexes only the registry is written, under a key made from
                        ' the index. Str(12) gives " 12", Trim strips the space, and the key
                        ' becomes "ICC_12".
                        SaveSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_" & Trim(Str(mIndex)), dlg.FileName)
                End Select

                ' The label shows only the file's base name, so a path ending in "sRGB.icm" shows
                ' as "sRGB".
                lblICCFile(mIndex).Text = IO.Path.GetFileNameWithoutExtension(dlg.FileName)
            End If
        End If
        Exit Sub
' Any error in this handler, including an index with no lblICCFile entry, ends it silently with no
' message.
Err_Picture:
        Exit Sub
    End Sub

    Private Sub btnNEFEditorLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnNEFEditorLocation.Click
        Dim dlg As OpenFileDialog
        dlg = New OpenFileDialog
        On Error GoTo Err_Picture
        dlg.Filter = "Executable Files (*.exe)|*.exe|All Files (*.*)|*.*"
        dlg.FilterIndex = 0
        dlg.Title = "Select NEF Processing software:"
        dlg.FileName = ""
        dlg.ShowDialog()
        ' An empty name means the dialog was cancelled, so the stored location is left unchanged.
        If dlg.FileName <> "" Then 'if a filename was selected
            txtNEFEditorLocation.Text = dlg.FileName
            ' The path is written to the text box and saved under the "Settings" section, so it is
            ' kept even if the form is closed without further action.
            SaveSetting(dpLicense_Renamed.AppName, "Settings", "NEFEditorLocation", dlg.FileName)
        End If
        Exit Sub
Err_Picture:
        Exit Sub
    End Sub

    Private Sub btnPhotoShopLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPhotoShopLocation.Click
        Dim dlg As OpenFileDialog
        dlg = New OpenFileDialog
        On Error GoTo Err_Picture
        dlg.Filter = "Executable Files (*.exe)|*.exe|All Files (*.*)|*.*"
        dlg.FilterIndex = 0
        ' Unlike the NEF picker, no title is set, so the dialog shows its default caption.
        dlg.ShowDialog()
        If dlg.FileName <> "" Then 'if a filename was selected
            txtPhotoShopLocation.Text = dlg.FileName
            ' Stored under the "Settings" section as PhotoShopLocation, mirroring how the NEF
            ' editor path is saved.
            SaveSetting(dpLicense_Renamed.AppName, "Settings", "PhotoShopLocation", dlg.FileName)
        End If
        Exit Sub
Err_Picture:
        Exit Sub
    End Sub

    Private Sub frmOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
