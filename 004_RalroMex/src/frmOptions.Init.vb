' Fills the options dialog from settings stored in the per-user registry store (VB GetSetting
' keyed by the application name) and from the in-memory settings object, one control at a time.
' Tabs tagged TEST or NEF are stripped first, then bInitializing stays True while every control is
' assigned and is cleared at the end, when bActive is set. The starting working, shoot, submission
' and offline folders and the cache size are kept in form-level fields. Errors from the Locations
' section onward jump to L0, which uses sKey to choose which folder to reset and then resumes at
' the following statement.
#Region " Imports "

Imports System.IO

#End Region

Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

#Region " Methods "

    ''' <summary>
    ''' Loads the options form with all of the current settings.
    ''' </summary>
    Friend Sub Init()

        ' The variable i is reused: as a tab index, as a 0/1 checkbox state for the ICC options,
        ' and as an OLE colour value.
        Dim i As Integer
        Dim Count As Integer
        Dim iSharpenValue As Integer
        Dim sTempString As String
        Dim sKey As String
        Dim sValue As String
        Dim sSplashImage As String
        Dim sLocalProfile As String
        Dim iLoupeFactor As Integer
        Dim iSlideTimer As Integer
        Dim iBackupDays As Integer

        ' This first pass enables and shows each page whose Tag is neither TEST nor NEF. Pages
        ' carrying those tags are disabled and hidden here and are then removed entirely in the
        ' next loop.
        For Each optionsPage As TabPage In Me.tbsOptions.TabPages
            If optionsPage.Tag <> "TEST" AndAlso optionsPage.Tag <> "NEF" Then
                optionsPage.Enabled = True
                optionsPage.Visible = True
            Else
                optionsPage.Enabled = False
                optionsPage.Visible = False
            End If
        Next

        ' By default, hide all debug tabs
        For i = Me.tbsOptions.TabPages.Count - 1 To 0 Step -1
            ' The loop runs from the last index down to 0 so that RemoveAt never shifts a page
            ' that has not been visited yet. With five pages and a TEST page at index 3, removing
            ' it leaves indices 0 to 2 unchanged for the rest of the loop.
            If Me.tbsOptions.TabPages(i).Tag = "TEST" OrElse Me.tbsOptions.TabPages(i).Tag = "NEF" Then
                Me.tbsOptions.TabPages(i).Visible = False
                Me.tbsOptions.TabPages.RemoveAt(i)
            End If
        Next i

        ' The flag is raised before any control value is assigned and lowered only after the last
        ' one.
        bInitializing = True
        State.LoadWindowPosition(Me)

        ' Load the settings for the General options.

        ' Set default tab.
        tbsOptions.SelectedIndex = 0

        ' Set the find limit.
        Count = CInt(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "MaxFindResults", "3000")))
        ' Val reads only the leading number, so "3000abc" becomes 3000 and a non-numeric entry
        ' becomes 0, which is what the text box then shows.
        txtMaxResults.Text = Count.ToString

        ' Set font text
        If Not dpSettings_Renamed.LTFont Is Nothing Then
            ' Shows the font name and size, for example "Arial 10". With no font, the label keeps
            ' its designer text.
            lblLTFont.Text = dpSettings_Renamed.LTFont.Name & " " & dpSettings_Renamed.LTFont.Size.ToString
        End If

        ' set jpeg control
        spinJPEGQuality.Value = CDec(Val(GetSetting(dpLicense_Renamed.AppName, "Performance", "JPEGQuality", "80")))
        ' The stored defaults are 80 for normal output and 40 for web output.
        spinJPEGQualityWeb.Value = CDec(Val(GetSetting(dpLicense_Renamed.AppName, "Performance", "JPEGQualityWeb", "40")))
        ' set magnification control
        iLoupeFactor = CInt(GetSetting(dpLicense_Renamed.AppName, "Settings", "MagGlassZoom", Format(600, "")))
        ' Both bounds are exclusive, so only 101 to 3000 is accepted. A stored 100 or 3001 shows
        ' 400 rather than the 600 used as the registry default.
        If iLoupeFactor > 100 And iLoupeFactor < 3001 Then
            numberLoupe.Value = iLoupeFactor
        Else
            numberLoupe.Value = 400
        End If

        ' set slideshowtimer
        iSlideTimer = CInt(GetSetting(dpLicense_Renamed.AppName, "Settings", "SlideShowTimerAdvance", "10"))
        ' The range check uses the control's own Minimum and Maximum, inclusive. The fallback
        ' string "10" is converted to the control's Decimal value.
        If iSlideTimer >= numberTimer.Minimum AndAlso iSlideTimer <= numberTimer.Maximum Then
            numberTimer.Value = iSlideTimer
        Else
            numberTimer.Value = "10"
        End If

        iBackupDays = CInt(GetSetting(dpLicense_Renamed.AppName, "Settings", "BackupDays", Format(resCode.fMain.dp_BACKUP_DAYS, "")))
        ' The registry default comes from fMain.dp_BACKUP_DAYS. A stored value outside the
        ' control's inclusive range shows 30 instead.
        If iBackupDays >= numberBackupDays.Minimum AndAlso iBackupDays <= numberBackupDays.Maximum Then
            numberBackupDays.Value = iBackupDays
        Else
            numberBackupDays.Value = 30
        End If

        ' Load logo
        If File.Exists(GetSetting(dpLicense_Renamed.AppName, "UserInfo", "Logo", "")) Then
            ' The logo path is shown only when that file still exists; otherwise the box is
            ' cleared.
            editLogo.Text = GetSetting(dpLicense_Renamed.AppName, "UserInfo", "Logo", "")
        Else
            editLogo.Text = ""
        End If

        ' Get Auto Level and Brightness settings
        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "NEFAutoLevel", "0")) Then
            ' Any non-zero Val counts as checked here, so "2" checks the box and "0" or "" leaves
            ' it unchecked.
            Me.chkNEFAutoLevel.CheckState = CheckState.Checked
        Else
            Me.chkNEFAutoLevel.CheckState = CheckState.Unchecked
        End If

        ' Auto apply IPTC
        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "auto_apply_iptc", "0")) Then
            Me.chkAutoApplyIPTC.CheckState = CheckState.Checked
        Else
            Me.chkAutoApplyIPTC.CheckState = CheckState.Unchecked
        End If

        ' Load card express
        sTempString = GetSetting(dpLicense_Renamed.AppName, "Settings", "load_card_express", "False")
        ' These text flags check the box for any stored text other than exactly "False".
        If sTempString <> "False" Then
            Me.chkLoadCardExpress.CheckState = CheckState.Checked
        Else
            Me.chkLoadCardExpress.CheckState = CheckState.Unchecked
        End If

        ' Use Recycle Bin
        sTempString = GetSetting(dpLicense_Renamed.AppName, "Settings", "use_recycle_bin", "True")
        ' The same rule applies, but the default is "True", so a missing key leaves the box
        ' checked.
        If sTempString <> "False" Then
            Me.chkUseRecycleBin.CheckState = CheckState.Checked
        Else
            Me.chkUseRecycleBin.CheckState = CheckState.Unchecked
        End If

        ' Disable update check
        sTempString = GetSetting(dpLicense_Renamed.AppName, "Settings", "disable_update_check", "False")
        If sTempString <> "False" Then
            Me.chkDisableUpdate.CheckState = CheckState.Checked
        Else
            Me.chkDisableUpdate.CheckState = CheckState.Unchecked
        End If

        ' Use Canon SDK
        If dpSettings_Renamed.bUseCanon Then
            ' This value comes from the in-memory settings object, not from the registry.
            Me.chkUseCanonSDK.CheckState = CheckState.Checked
        Else
            Me.chkUseCanonSDK.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bDisplaySubCategories Then
            Me.chkDisplaySubCategories.CheckState = CheckState.Checked
        Else
            Me.chkDisplaySubCategories.CheckState = CheckState.Unchecked
        End If

        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "SplitPrintJobs", "0")) Then
            ' Non-zero Val checks the box, as with the other numeric flags.
            Me.chkSplitPrintJobs.CheckState = CheckState.Checked
        Else
            Me.chkSplitPrintJobs.CheckState = CheckState.Unchecked
        End If

        ' Load NEF to sRGB as linear
        If Val(GetSetting(dpLicense_Renamed.AppName, "ICC", "NEFLinear", "0")) Then
            Me.chkNEFLinear.CheckState = CheckState.Checked
        Else
            Me.chkNEFLinear.CheckState = CheckState.Unchecked
        End If

        ' Ignore this card
        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "ignore_new_card")) > 0 Then
            ' No default is passed, so a missing key returns an empty string, Val gives 0 and the
            ' box is unchecked.
            Me.chkIgnoreCard.CheckState = CheckState.Checked
        Else
            Me.chkIgnoreCard.CheckState = CheckState.Unchecked
        End If

        ' IPTC urgency sync
        If dpSettings_Renamed.bIPTCSync Then
            Me.chkIPTCUrgency.CheckState = CheckState.Checked
        Else
            Me.chkIPTCUrgency.CheckState = CheckState.Unchecked
        End If

        ' No delete confirm
        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "no_delete_confirm")) > 0 Then
            Me.chkNoConfirm.CheckState = CheckState.Checked
        Else
            Me.chkNoConfirm.CheckState = CheckState.Unchecked
        End If

        ' Ignore THM
        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "ignore_thm_files", "1")) = 1 Then
            ' Only exactly 1 checks this box; a stored 2 leaves it unchecked, unlike the non-zero
            ' test used for NEFAutoLevel. The default of 1 checks it when the key is absent.
            Me.chkIgnoreTHM.CheckState = CheckState.Checked
        Else
            Me.chkIgnoreTHM.CheckState = CheckState.Unchecked
        End If

        ' Preserve image tags when loading cards
        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "preserve_tags", "0")) = 1 Then
            Me.chkPreserveTags.CheckState = CheckState.Checked
        Else
            Me.chkPreserveTags.CheckState = CheckState.Unchecked
        End If

        ' Load thumbnail quality setting
        sValue = GetSetting(dpLicense_Renamed.AppName, "Settings", "ThumbnailQuality", "High")
        ' A value other than High, Medium or Low leaves all three radio buttons as they are.
        Select Case sValue
            Case "High"
                _optThumbnailQuality_0.Checked = True
            Case "Medium"
                _optThumbnailQuality_1.Checked = True
            Case "Low"
                _optThumbnailQuality_2.Checked = True
        End Select

        ' ImageDisplayQuality is used directly as the index into the optImageQuality control
        ' array, so it must be a valid index in that array.
        Me.optImageQuality(CShort(dpSettings_Renamed.ImageDisplayQuality)).Checked = True

        sValue = GetSetting(dpLicense_Renamed.AppName, "Settings", "NEFEditPref", "Photoshop")
        ' Any value other than Photoshop or Windows leaves both editor options as they are.
        Select Case sValue
            Case "Photoshop"
                optNEFEditor(0).Checked = True
            Case "Windows"
                optNEFEditor(1).Checked = True
        End Select

        Me.txtUserName.Text = dpLicense_Renamed.UserName
        Me.txtBusinessName.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "business_name", "")
        ' "(default)" is displayed when no editor path has been stored.
        Me.txtPhotoShopLocation.Text = GetSetting(dpLicense_Renamed.AppName, "Settings", "PhotoShopLocation", "(default)")
        Me.txtNEFEditorLocation.Text = GetSetting(dpLicense_Renamed.AppName, "Settings", "NEFEditorLocation", "(default)")
        Me.txtStreetAddress.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "street_address", "")
        Me.txtCity.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "city", "")
        Me.txtState.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "state", "")
        Me.txtZipCode.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "zipcode", "")
        Me.txtCopyrightString.Text = GetSetting(dpLicense_Renamed.AppName, "Options", "copyright", "")


        ' Load the settings for the Locations options.
        On Error GoTo L0
        ' sKey is set before each folder block so that L0 can tell which folder failed. The On
        ' Error GoTo L0 above stays active for the rest of the method.
        sKey = "FILE_CABINET"
        ' The file cabinet folder falls back to the working directory when no value is stored.
        Me.lblDefaultFolder(0).Text = GetSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_dir", dpSettings_Renamed.sWorkingDir)
        sValue = GetSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_multi_drives", "True")

        ' Find folder options
        With cmbMultiDrive
            .Items.Clear()
            .Items.Add("File Cabinet Only")
            .Items.Add("All local and mapped drives")
            .Items.Add("Entire Desktop (network & local)")
            ' The item indices follow the order of the Add calls above. "True" maps to 1,
            ' "Desktop" or "Network" to 2, and anything else, including "False", to 0.
            Select Case sValue
                Case "True"
                    .SelectedIndex = 1
                Case "Desktop", "Network"
                    .SelectedIndex = 2
                Case Else
                    .SelectedIndex = 0
            End Select
        End With

        ' These form-level fields keep the folders as loaded; only the shoot, submission and
        ' offline fields can be rewritten below.
        sOriginalWorkingDir = GetSetting(dpLicense_Renamed.AppName, "Options", "working_dir", dpSettings_Renamed.sWorkingDir)
        sOriginalSubmissionDir = GetSetting(dpLicense_Renamed.AppName, "Options", "submission_dir", "")
        sOriginalShootDir = GetSetting(dpLicense_Renamed.AppName, "Options", "shoot_dir", "")
        sOriginalOfflineDir = GetSetting(dpLicense_Renamed.AppName, "Options", "offline_archive_dir", "")

        sKey = "SHOOT_DIR"
        ' A stored shoot path is shown as-is, without checking that it exists. When none is
        ' stored, the path becomes <working dir>\shoots and is created if needed; for example,
        ' C:\Pics gives C:\Pics\shoots.
        If sOriginalShootDir <> "" Then
            Me.lblDefaultFolder(1).Text = sOriginalShootDir
        Else
            If Directory.Exists(sOriginalWorkingDir) Then
                sOriginalShootDir = Path.Combine(sOriginalWorkingDir, "shoots")
                If Not Directory.Exists(sOriginalShootDir) Then
                    ' If CreateDirectory throws, L0 sets both the label and sOriginalShootDir to
                    ' the working directory. Resume Next then continues past this call, and the
                    ' label is set again from sOriginalShootDir, which now holds the same value.
                    Directory.CreateDirectory(sOriginalShootDir)
                End If

                Me.lblDefaultFolder(1).Text = sOriginalShootDir
            Else
                MsgBox("Current Shoots directory path is invalid.  Setting it to the " & dpLicense_Renamed.AppName & " folder.")
                Me.lblDefaultFolder(1).Text = dpSettings_Renamed.sWorkingDir
                sOriginalShootDir = dpSettings_Renamed.sWorkingDir
            End If
        End If

        ' This follows the same pattern as the shoot folder, using the "submissions" subfolder.
        sKey = "SUBMISSION_DIR"

        If sOriginalSubmissionDir <> "" Then
            Me.lblDefaultFolder(2).Text = sOriginalSubmissionDir
        Else
            If Directory.Exists(sOriginalWorkingDir) Then
                sOriginalSubmissionDir = Path.Combine(sOriginalWorkingDir, "submissions")
                If Not Directory.Exists(sOriginalSubmissionDir) Then
                    Directory.CreateDirectory(sOriginalSubmissionDir)
                End If

                Me.lblDefaultFolder(2).Text = sOriginalSubmissionDir
            Else
                MsgBox("Current Submissions directory path is invalid.  Setting it to the " & dpLicense_Renamed.AppName & " folder.")
                Me.lblDefaultFolder(2).Text = dpSettings_Renamed.sWorkingDir
                sOriginalSubmissionDir = dpSettings_Renamed.sWorkingDir
            End If
        End If

        ' L0 has no branch for OFFLINE_DIR, and sKey keeps this value to the end of the method. A
        ' failure here or in any later step shows only the generic message and changes no folder.
        sKey = "OFFLINE_DIR"

        If sOriginalOfflineDir <> "" Then
            Me.lblDefaultFolder(3).Text = sOriginalOfflineDir
        Else
            If Directory.Exists(sOriginalWorkingDir) Then
                sOriginalOfflineDir = Path.Combine(sOriginalWorkingDir, "offline")
                If Not Directory.Exists(sOriginalOfflineDir) Then
                    Directory.CreateDirectory(sOriginalOfflineDir)
                End If

                Me.lblDefaultFolder(3).Text = sOriginalOfflineDir
            Else
                MsgBox("Current Offline Catalog directory path is invalid.  Setting it to the " & dpLicense_Renamed.AppName & " folder.")
                Me.lblDefaultFolder(3).Text = dpSettings_Renamed.sWorkingDir
                sOriginalOfflineDir = dpSettings_Renamed.sWorkingDir
            End If
        End If

        ' Only the file names are displayed. The label array indices are not contiguous: 0, 1, 2
        ' and 9 here, with 4 to 8 filled below.
        Me.lblICCFile(0).Text = Path.GetFileName(dpSettings_Renamed.sICC_D1X_MODE1)
        Me.lblICCFile(1).Text = Path.GetFileName(dpSettings_Renamed.sICC_D1X_MODE2)
        Me.lblICCFile(2).Text = Path.GetFileName(dpSettings_Renamed.sICC_D1)
        Me.lblICCFile(9).Text = Path.GetFileName(dpSettings_Renamed.sICC_1D)

        ' Check based on screen color calibrator
        sTempString = Path.GetFileName(Atalasoft.Imaging.ColorManagement.ColorProfile.GetScreenProfileName())
        ' The name of the monitor profile comes from Atalasoft colour management. An empty name
        ' shows "(no profile)".
        If sTempString <> "" Then
            Me.lblICCFile(6).Text = sTempString
        Else
            Me.lblICCFile(6).Text = "(no profile)"
        End If

        sLocalProfile = dpSettings_Renamed.sICC_D1X_RAW
        ' File names are compared without regard to case against the default from
        ' iccDefaultProfile. Otherwise, a bare value of "d1xh.dat" also counts as internal. Any
        ' other path shows its name without extension, so C:\p\MyCam.icc shows "MyCam".
        If LCase(Path.GetFileName(sLocalProfile)) = LCase(Path.GetFileName(iccDefaultProfile("ICC_D1X_RAW"))) Then
            Me.lblICCFile(4).Text = "(DP internal profile)"
        Else
            If LCase(sLocalProfile) = "d1xh.dat" Then
                Me.lblICCFile(4).Text = "(DP internal profile)"
            Else
                Me.lblICCFile(4).Text = Path.GetFileNameWithoutExtension(sLocalProfile)
            End If

        End If

        sLocalProfile = dpSettings_Renamed.sICC_D1_RAW
        ' Unlike the D1X and D1H profiles, there is no "d1xh.dat" check here.
        If LCase(Path.GetFileName(sLocalProfile)) = LCase(Path.GetFileName(iccDefaultProfile("ICC_D1_RAW"))) Then
            Me.lblICCFile(5).Text = "(DP internal profile)"
        Else
            Me.lblICCFile(5).Text = Path.GetFileNameWithoutExtension(sLocalProfile)
        End If

        sLocalProfile = dpSettings_Renamed.sICC_D1H_RAW
        ' The D1H profile treats "d1xh.dat" as internal, the same way as the D1X profile.
        If LCase(Path.GetFileName(sLocalProfile)) = LCase(Path.GetFileName(iccDefaultProfile("ICC_D1H_RAW"))) Then
            Me.lblICCFile(8).Text = "(DP internal profile)"
        Else
            If LCase(sLocalProfile) = "d1xh.dat" Then
                Me.lblICCFile(8).Text = "(DP internal profile)"
            Else
                Me.lblICCFile(8).Text = Path.GetFileNameWithoutExtension(sLocalProfile)
            End If
        End If

        sLocalProfile = dpSettings_Renamed.sICC_PRINTER
        ' The printer profile is named only when the file exists on disk; otherwise "(none)" is
        ' shown.
        If File.Exists(dpSettings_Renamed.sICC_PRINTER) Then
            Me.lblICCFile(7).Text = Path.GetFileNameWithoutExtension(sLocalProfile)
        Else
            Me.lblICCFile(7).Text = "(none)"
        End If

        ' Only 0 and 1 are applied; they match CheckState.Unchecked and CheckState.Checked. Any
        ' other stored number, such as 2 (Indeterminate), leaves the checkbox as it is.
        i = CShort(Val(GetSetting(dpLicense_Renamed.AppName, "ICC", "profile_d1_images", "0")))
        If i = 0 Or i = 1 Then
            Me.chkD1Profile.CheckState = i
        End If

        i = CShort(Val(GetSetting(dpLicense_Renamed.AppName, "ICC", "profile_1d_images", "0")))
        If i = 0 Or i = 1 Then
            Me.chk1DProfile.CheckState = i
        End If

        ' Load the settings for the Performance Options.

        pOriginalCacheSize = CInt(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "cache_size", "250")))
        ' Both comparisons are strict, so a value equal to Minimum or Maximum is not applied to
        ' the control. pOriginalCacheSize still holds the stored number, so with a maximum of 1000
        ' and a stored 1000, the control and the field differ.
        If pOriginalCacheSize > Me.ctlCacheSize.Minimum And pOriginalCacheSize < Me.ctlCacheSize.Maximum Then
            Me.ctlCacheSize.Value = pOriginalCacheSize
        End If

        iSharpenValue = CInt(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "NEFSharpen", "150")))
        ' The bounds are inclusive; a value outside them falls back to 150.
        If iSharpenValue <= Me.slideNEFSharpen.Maximum AndAlso iSharpenValue >= Me.slideNEFSharpen.Minimum Then
            Me.slideNEFSharpen.Value = iSharpenValue
        Else
            Me.slideNEFSharpen.Value = 150
        End If

        ' Load the settings for the Light Options.
        i = CInt(Val(GetSetting(dpLicense_Renamed.AppName, "Colors", "light_table", Str(RGB(128, 128, 128)))))
        ' The default RGB(128,128,128) is 128 + 128*256 + 128*65536 = 8421504. Str adds a leading
        ' space, which Val ignores, and FromOle turns the number back into mid-grey.
        Me.btnBackgroundColor.BackColor = System.Drawing.ColorTranslator.FromOle(i)
        sSplashImage = GetSetting(dpLicense_Renamed.AppName, "Layout", "SplashImage", "")
        ' Only the file name is shown, and the box is left untouched when the file is missing.
        If File.Exists(sSplashImage) Then
            editSplashImage.Text = Path.GetFileName(sSplashImage)
        End If

        ' This colour is taken from the main form's current BackColor, not from the registry.
        editBackgroundColor.Color = resCode.fMain.BackColor

        ' File extensions
        sTempString = GetSetting(dpLicense_Renamed.AppName, "Settings", "ShowExtension", "1")
        ' The logic is inverted: a stored ShowExtension of 0 checks the "hide extensions" box.
        If Val(sTempString) = 0 Then
            Me.chkHideExtensions.CheckState = CheckState.Checked
        Else
            Me.chkHideExtensions.CheckState = CheckState.Unchecked
        End If

        ' Glyph Preferences
        dpLoadGlyphPref(dpSettings_Renamed)

        ' The glyph checkboxes read the flags on dpSettings_Renamed after dpLoadGlyphPref has run
        ' on that object.
        If dpSettings_Renamed.bGlyphEXIF Then
            Me.chkGlyphEXIF.CheckState = CheckState.Checked
        Else
            Me.chkGlyphEXIF.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bGlyphIPTC Then
            Me.chkGlyphIPTC.CheckState = CheckState.Checked
        Else
            Me.chkGlyphIPTC.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bGlyphGPS Then
            Me.chkGlyphGPS.CheckState = CheckState.Checked
        Else
            Me.chkGlyphGPS.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bGlyphLog Then
            Me.chkGlyphLog.CheckState = CheckState.Checked
        Else
            Me.chkGlyphLog.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bGlyphTone Then
            Me.chkGlyphTone.CheckState = CheckState.Checked
        Else
            Me.chkGlyphTone.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bGlyphFlash Then
            Me.chkGlyphFlash.CheckState = CheckState.Checked
        Else
            Me.chkGlyphFlash.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bGlyphEComp Then
            Me.chkGlyphEComp.CheckState = CheckState.Checked
        Else
            Me.chkGlyphEComp.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bGlyphAudio Then
            Me.chkGlyphAudio.CheckState = CheckState.Checked
        Else
            Me.chkGlyphAudio.CheckState = CheckState.Unchecked
        End If

        If dpSettings_Renamed.bGlyphRaw Then
            Me.chkGlyphRaw.CheckState = CheckState.Checked
        Else
            Me.chkGlyphRaw.CheckState = CheckState.Unchecked
        End If

        ' When IsLiberty returns false, the whole Liberty frame is hidden and its folder is not
        ' read.
        If IsLiberty() Then
            Me.lblLibertyFolder.Text = GetSetting(dpLicense_Renamed.AppName, "Liberty", "Monitored Folder", "")
        Else
            Me.frameLiberty.Visible = False
        End If

        ' Lowering bInitializing and raising bActive marks the end of loading.
        bInitializing = False
        bActive = True

        ' Exit Sub keeps the normal path from running into the error handler.
        Exit Sub

L0:
        ' The branch is chosen by the last sKey set before the failure. FILE_CABINET resets only
        ' the label, because its value was never held in a field.
        If sKey = "FILE_CABINET" Then
            MsgBox("Current file cabinet path is invalid.  Setting it to application directory.")
            Me.lblDefaultFolder(0).Text = dpSettings_Renamed.sWorkingDir
        ElseIf sKey = "SHOOT_DIR" Then
            MsgBox("Current Shoots  directory path is invalid.  Setting it to application directory.")
            Me.lblDefaultFolder(1).Text = dpSettings_Renamed.sWorkingDir
            sOriginalShootDir = dpSettings_Renamed.sWorkingDir
        ElseIf sKey = "SUBMISSION_DIR" Then
            MsgBox("Current Submissions directory path is invalid.  Setting it to application directory.")
            Me.lblDefaultFolder(2).Text = dpSettings_Renamed.sWorkingDir
            sOriginalSubmissionDir = dpSettings_Renamed.sWorkingDir
        Else
            MsgBox("Unknown Error in Option Load")
        End If
        ' Resume Next continues with the statement after the one that failed, so the remaining
        ' settings still load after a folder error.
        Resume Next
    End Sub

#End Region

End Class
