' Saves the options dialog's choices to the VB registry settings store through SaveSetting, and
' pushes many of them into live objects such as dpSettings_Renamed, imgCode and fMain. Apply
' writes everything in one pass inside a single Try, and OK reuses Apply and then closes. The
' editor change handlers save their own values as soon as they change. Those handlers skip saving
' while bInitializing is set, so loading values into the form does not write them back. Option
' Strict Off is needed here because several lines rely on implicit conversions, such as comparing
' CheckState to 1 or passing numeric control values where SaveSetting expects strings.
Option Strict Off
Option Explicit On

Imports RalroMex.dpDatabase
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.Xpo
Imports System.Drawing
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each setting is read from its control and written in turn. If a call throws, the Catch hands
    ''' the exception to dpEx and stops there, so settings written before the failure stay saved and
    ''' the ones after it are skipped. Some options also set a dpSettings_Renamed field so they take
    ''' effect at once, while others only update the stored value. Stored flags are not all in one
    ''' format: some use "1"/"0" and others "True"/"False", so code that reads them back must match
    ''' each key's format.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click


        Dim sShootDir As String
        Dim sSubDir As String
        Dim sOffDir As String

        Dim ralromexusr As dpFolder
        Try

            ' Runs first, inside the Try, so a failure here stops all the settings below from
            ' being saved.
            Call imgCode.imgSaveColorBias()


            'NEF SHARPEN SETTING
            SaveSetting(dpLicense_Renamed.AppName, "Settings", "NEFSharpen", slideNEFSharpen.Value.ToString())

            Dim lColor As Integer

            ' LIGHTTABLE BACKGROUND COLOR
            SaveSetting(dpLicense_Renamed.AppName, "Colors", "light_table", Str(System.Drawing.ColorTranslator.ToOle(btnBackgroundColor.BackColor)))


            ' AUTO APPLY IPTC
            If chkAutoApplyIPTC.CheckState = 1 Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "auto_apply_iptc", "1")

            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "auto_apply_iptc", "0")
            End If


            ' USE CANON SDK
            If chkUseCanonSDK.CheckState = 1 Then
                dpSettings_Renamed.bUseCanon = True
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "use_canon_sdk", "True")
            Else
                dpSettings_Renamed.bUseCanon = False
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "use_canon_sdk", "False")
            End If


            '### LOAD CARD EXPRESS
            ' LOAD_CARD_EXPRESS
            If chkLoadCardExpress.CheckState = 1 Then
                dpSettings_Renamed.bLoadCardExpress = True
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "load_card_express", "True")
            Else
                dpSettings_Renamed.bLoadCardExpress = False
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "load_card_express", "False")
            End If



            '### USE RECYCLE BIN (dpSettings setting)
            If chkUseRecycleBin.CheckState = CheckState.Checked Then
                dpSettings_Renamed.bUseRecycleBin = True
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "use_recycle_bin", "True")
            Else
                dpSettings_Renamed.bUseRecycleBin = False
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "use_recycle_bin", "False")
            End If

            ' DISABLE_UPDATE_CHECK
            If chkDisableUpdate.CheckState = 1 Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "disable_update_check", "True")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "disable_update_check", "False")
            End If

            'DISPLAY TOP-LEVEL CATEGORIES ONLY
            If chkDisplaySubCategories.CheckState = 1 Then
                dpSettings_Renamed.bDisplaySubCategories = True
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "display_subcategories", "True")
            Else
                dpSettings_Renamed.bDisplaySubCategories = False
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "display_subcategories", "False")
            End If

            'PRESERVE TAGS
            If chkPreserveTags.CheckState = 1 Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "preserve_tags", "1")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "preserve_tags", "0")
            End If

            'MAX FIND RESULTS
            SaveSetting(dpLicense_Renamed.AppName, "Settings", "MaxFindResults", txtMaxResults.Text)


            '### NEF AUTOLEVEL
            If chkNEFAutoLevel.CheckState = CheckState.Checked Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "NEFAutoLevel", "1")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "NEFAutoLevel", "0")
            End If

            '### NEF LINEAR SPACE
            If chkNEFLinear.CheckState = CheckState.Checked Then
                SaveSetting(dpLicense_Renamed.AppName, "ICC", "NEFLinear", "1")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "ICC", "NEFLinear", "0")
            End If

            '### SPLIT PRINT JOBS
            If chkSplitPrintJobs.CheckState = CheckState.Checked Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "SplitPrintJobs", "1")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "SplitPrintJobs", "0")
            End If

            '### Use IPTC Sync
            If chkIPTCUrgency.CheckState = CheckState.Checked Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "IPTC_Urgency", "1")
                dpSettings_Renamed.bIPTCSync = True
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "IPTC_Urgency", "0")
                dpSettings_Renamed.bIPTCSync = False
            End If


            ' IGNORE CARD
            If chkIgnoreCard.CheckState = 1 Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "ignore_new_card", "1")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "ignore_new_card", "0")
            End If

            ' NO CONFIRM
            If chkNoConfirm.CheckState = 1 Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "no_delete_confirm", "1")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "no_delete_confirm", "0")
            End If

            ' D1 Profile
            If chkD1Profile.CheckState = 1 Then
                SaveSetting(dpLicense_Renamed.AppName, "ICC", "profile_d1_images", "1")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "ICC", "profile_d1_images", "0")
            End If

            ' 1D Profile
            If chk1DProfile.CheckState = 1 Then
                SaveSetting(dpLicense_Renamed.AppName, "ICC", "profile_1d_images", "1")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "ICC", "profile_1d_images", "0")
            End If

            ' USER INFO ITEMS
            If Not txtUserName.Text = vbNullString Then SaveSetting(dpLicense_Renamed.AppName, "Options", "user_info_name", txtUserName.Text)
            If Not txtBusinessName.Text = vbNullString Then SaveSetting(dpLicense_Renamed.AppName, "Options", "business_name", txtBusinessName.Text)
            If Not txtStreetAddress.Text = vbNullString Then SaveSetting(dpLicense_Renamed.AppName, "Options", "street_address", txtStreetAddress.Text)
            If Not txtCity.Text = vbNullString Then SaveSetting(dpLicense_Renamed.AppName, "Options", "city", txtCity.Text)
            If Not txtState.Text = vbNullString Then SaveSetting(dpLicense_Renamed.AppName, "Options", "state", txtState.Text)
            If Not txtZipCode.Text = vbNullString Then SaveSetting(dpLicense_Renamed.AppName, "Options", "zipcode", txtZipCode.Text)
            If Not txtCopyrightString.Text = vbNullString Then SaveSetting(dpLicense_Renamed.AppName, "Options", "copyright", txtCopyrightString.Text)

            ' THUMBNAIL QUALITY
            If _optThumbnailQuality_0.Checked = True Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "ThumbnailQuality", "High")
                dpSettings_Renamed.UseJPEGStamps = False
            End If
            If _optThumbnailQuality_1.Checked = True Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "ThumbnailQuality", "Medium")
                dpSettings_Renamed.UseJPEGStamps = False
            End If
            If _optThumbnailQuality_2.Checked = True Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "ThumbnailQuality", "Low")
                dpSettings_Renamed.UseJPEGStamps = True
            End If

            ' The value is read back after the save above, so the preview size follows the new
            ' choice. It falls back to "High" when nothing has ever been stored.
            Dim tq As String = GetSetting(dpLicense_Renamed.AppName, "Settings", "ThumbnailQuality", "High")
            Dim tw As Integer
            Dim ts, th As Integer
            Select Case tq
                Case "High"
                    tw = 570
                    th = 375
                    ts = 24
                    Call imgCode.imgSetPreview(tw, th, ts)
                Case "Medium"
                    ' 190 * 1.5 is the Double 285.0, which is implicitly converted to the Integer
                    ' 285 under Option Strict Off.
                    tw = 190 * 1.5
                    th = 187
                    ts = 16
                    Call imgCode.imgSetPreview(tw, th, ts)
                Case "Low"
                    tw = 190
                    th = 125
                    ts = 8
                    Call imgCode.imgSetPreview(tw, th, ts)
                    ' The Low case sets JPEG stamps again here, in case the quality came from the
                    ' stored value rather than from the radio buttons.
                    dpSettings_Renamed.UseJPEGStamps = True
            End Select

            If optImageQuality(0).Checked Then
                ' Str(0) gives " 0" with a leading space. Trim removes it, so the stored text is
                ' just "0", "1" or "2".
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "image_display_quality", Trim(Str(0)))
                dpSettings_Renamed.ImageDisplayQuality = dpImageQuality.Normal

            ElseIf optImageQuality(1).Checked Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "image_display_quality", Trim(Str(1)))
                dpSettings_Renamed.ImageDisplayQuality = dpImageQuality.Higher

            ElseIf optImageQuality(2).Checked Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "image_display_quality", Trim(Str(2)))
                dpSettings_Renamed.ImageDisplayQuality = dpImageQuality.Maximum
            End If

            ' Called only after the thumbnail preview and the display-quality fields above have
            ' been updated.
            dpSetPreviewSizes()

            ' GET NEW FOLDER NAMES
            sShootDir = lblDefaultFolder(0).Text
            dpUtil.FC.Location = sShootDir
            ' Index 2 maps to "Desktop", 1 to "True" and 0 to "False". With no selection the index
            ' is -1, no case matches, and Multi keeps its previous value.
            Select Case cmbMultiDrive.SelectedIndex
                Case 2
                    dpUtil.FC.Multi = "Desktop"
                Case 1
                    dpUtil.FC.Multi = "True"
                Case 0
                    dpUtil.FC.Multi = "False"
            End Select
            dpUtil.FC.Refresh()

            sSubDir = lblDefaultFolder(1).Text
            ' A folder is saved only when the label differs from the value captured as the
            ' original, and only if the directory exists. A missing directory is reported and not
            ' saved.
            If sSubDir <> sOriginalShootDir Then


                If System.IO.Directory.Exists(sSubDir) Then
                    SaveSetting(dpLicense_Renamed.AppName, "Options", "shoot_dir", sSubDir)
                    ' bWarnDir is shared by the three folder checks, so the restart notice appears
                    ' once even if several folders change in one Apply.
                    If bWarnDir = False Then
                        MsgBox("Changes to your Shoots or Submissions folders will not take effect until you restart " & System.IO.Path.GetFileName(System.Windows.Forms.Application.ProductName) & ". Your existing Shoots & Submissions will remain in their old location.", MsgBoxStyle.Information)
                        bWarnDir = True
                    End If
                Else
                    MsgBox("You've tried to set your Shoots  folder to: " & sSubDir & " which doesn't exist. Setting ignored.", MsgBoxStyle.Information)
                End If
            End If

            ' GET NEW SUBMISSION FOLDER NAME
            sSubDir = lblDefaultFolder(2).Text
            If sSubDir <> sOriginalSubmissionDir Then
                If System.IO.Directory.Exists(sSubDir) Then
                    SaveSetting(dpLicense_Renamed.AppName, "Options", "submission_dir", sSubDir)
                    If bWarnDir = False Then
                        MsgBox("Changes to your Shoots or Submissions folder will not take effect until you restart " & Application.ProductName & ". Your existing Shoots & Submissions will remain in their old location.", MsgBoxStyle.Information)
                        bWarnDir = True
                    End If
                Else
                    MsgBox("You've tried to set your Submissions  folder to: " & sSubDir & " which doesn't exist. Setting ignored.", MsgBoxStyle.Information)
                End If

            End If


            ' GET NEW Offline FOLDER NAME
            sOffDir = lblDefaultFolder(3).Text
            If sOffDir <> sOriginalOfflineDir Then
                If System.IO.Directory.Exists(sOffDir) Then
                    SaveSetting(dpLicense_Renamed.AppName, "Options", "offline_archive_dir", sOffDir)
                    If bWarnDir = False Then
                        MsgBox("Changes to your Offline folder will not take effect until you restart " & Application.ProductName & ". Your existing Shoots & Submissions will remain in their old location.", MsgBoxStyle.Information)
                        bWarnDir = True
                    End If
                Else
                    MsgBox("You've tried to set your Offline Catalogs folder to: " & sOffDir & " which doesn't exist. Setting ignored.", MsgBoxStyle.Information)
                End If
            End If


            ' cache size
            If pOriginalCacheSize <> ctlCacheSize.Value Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "cache_size", Str(ctlCacheSize.Value)) ' and set it here
            End If

            ' PHOTOSHOP LOCATION
            If Not txtPhotoShopLocation.Text = "(default)" Then
                If System.IO.File.Exists(txtPhotoShopLocation.Text) Then
                    PSUtil.PS.PSPath = txtPhotoShopLocation.Text
                Else
                    MsgBox("No file exists at the location specified for Photoshop, resetting location to its previous value.", MsgBoxStyle.Information)
                End If
            End If

            ' OPEN NEF FILES WITH
            If optNEFEditor(0).Checked Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "NEFEditPref", "Photoshop")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "NEFEditPref", "Windows")
            End If


            ' SHOW/HIDE FILE EXTENTIONS
            If chkHideExtensions.CheckState <> CheckState.Unchecked Then
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "ShowExtension", "0")
            Else
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "ShowExtension", "1")
            End If

            '  Save JPEG QUALITY
            dpSettings_Renamed.JPEGQuality = Convert.ToInt32(spinJPEGQuality.Value)
            SaveSetting(dpLicense_Renamed.AppName, "Performance", "JPEGQuality", spinJPEGQuality.Value)

            dpSettings_Renamed.JPEGQualityWeb = Convert.ToInt32(spinJPEGQualityWeb.Value)
            SaveSetting(dpLicense_Renamed.AppName, "Performance", "JPEGQualityWeb", spinJPEGQualityWeb.Value)
        Catch ex As Exception
            dpEx(ex, "Applying changes in Options Dialog", True)
        End Try

    End Sub
    ''' <summary>
    ''' Only closes the form. Values already saved by the change handlers below stay saved.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Apply handles its own exceptions, so the form closes even when Apply reports an error
        ' partway through.
        cmdApply_Click(cmdApply, New System.EventArgs())
        Me.Close()
    End Sub

    Private Sub frmOptions_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
    End Sub
    Private Sub txtTimer_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub editBackgroundImage_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles editBackgroundImage.ButtonClick
        Dim button As EditorButton
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saved immediately rather than on Apply, and only when bActive is set. The new colour is
    ''' applied to this form and to fMain when fMain exists.
    ''' </summary>
    Private Sub editBackgroundColor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editBackgroundColor.EditValueChanged
        Try
            If bInitializing Then Exit Sub
            If bActive Then
                Me.BackColor = editBackgroundColor.Color
                If fMain IsNot Nothing Then fMain.BackColor = editBackgroundColor.Color
                Call SaveSetting(dpLicense_Renamed.AppName, "Layout", "BackgroundColor", editBackgroundColor.ToString)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub numberLoupe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numberLoupe.ValueChanged
        If Not bInitializing Then
            If bActive Then
                ' Keeps out of range entries from reaching storage or the magnifier; the user is
                ' told the allowed range instead.
                If numberLoupe.Value >= numberLoupe.Minimum AndAlso numberLoupe.Value <= numberLoupe.Maximum Then
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "MagGlassZoom", numberLoupe.Value.ToString)
                    ' The backslash operator is integer division, so a value of 250 gives a Zoom
                    ' of 2, and anything below 100 gives 0.
                    fMain.comImagePreview.Magnifier.Zoom = numberLoupe.Value \ 100

                Else
                    MsgBox("Invalid entry for DigitalLoupe Zoom. Please use values from " & numberLoupe.Minimum.ToString & " to " & numberLoupe.Maximum.ToString, MsgBoxStyle.Information)
                End If
            End If
        End If
    End Sub

    Private Sub numberTimer_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numberTimer.ValueChanged
        If bInitializing Then Exit Sub
        If bActive Then
            ' Saved as soon as it changes, not through Apply. Under Option Strict Off the numeric
            ' Value is converted implicitly to the string SaveSetting takes.
            SaveSetting(dpLicense_Renamed.AppName, "Settings", "SlideShowTimerAdvance", numberTimer.Value)
        End If
    End Sub

    Private Sub numberBackupDays_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numberBackupDays.ValueChanged
        If bInitializing Then Exit Sub
        If bActive Then
            ' Like the timer, this bypasses Apply, so Cancel does not undo a changed backup-day
            ' count.
            SaveSetting(dpLicense_Renamed.AppName, "Settings", "BackupDays", numberBackupDays.Value)
        End If
    End Sub

    Private Sub tbsOptions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbsOptions.SelectedIndexChanged
        Try
            ' get priorities
            Dim source As Object
            Dim anColor2 As RepositoryItemColorEdit
            Dim sTab As String
            ' The tab is identified by its caption text, so renaming the "Labels" or "Display" tab
            ' would stop the priorities grid from loading.
            sTab = tbsOptions.SelectedTab.Text
            Select Case sTab
                Case "Labels", "Display"
                    ' A new collection and a new ColorEdit repository item are created every time
                    ' one of these tabs is selected, and the grid is rebound to them.
                    priorities = New XPCollection(GetType(imageDB.Priority))
                    anColor2 = CType(gridPrioritiesControl.RepositoryItems.Add("ColorEdit"), RepositoryItemColorEdit)
                    ' With StoreColorAsInteger the Color column holds colours as integers, which
                    ' matches the Numeric edit format set next.
                    anColor2.StoreColorAsInteger = True
                    anColor2.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    ' Limits the generated columns to Label, Color and Value. PopulateColumns
                    ' below depends on this list, as do the "Color" and "Value" column lookups
                    ' after it.
                    priorities.DisplayableProperties = "Label;Color;Value"
                    source = New DevExpress.Xpo.XtraData.XpoXtraDataAdapter(priorities)
                    gridPrioritiesControl.DataSource = source
                    gridPriorities.PopulateColumns()
                    gridPriorities.Columns.Item("Color").ColumnEdit = anColor2
                    gridPriorities.Columns.Item("Value").Options = gridPriorities.Columns.Item("Value").Options Or CType(32, DevExpress.XtraGrid.Columns.ColumnOptions)
            End Select
        Catch ex As Exception
            dpEx(ex, "Failed to initialize new tab", False)
        End Try
    End Sub


    Private Sub ctlCacheSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlCacheSize.ValueChanged

        lblCacheSize.Text = Str(Me.ctlCacheSize.Value) & " MBytes"
        lblNewCacheSize.Text = Str(Me.ctlCacheSize.Value) & " MBytes"

    End Sub

    Private Sub chkD1Profile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkD1Profile.CheckedChanged

    End Sub

    Private Sub _lblArray_12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _lblArray_12.Click
    End Sub

    Private Sub gridPriorities_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridPriorities.CellValueChanged

        ' Static, so the flag persists across calls and blocks a nested call while a save is under
        ' way, for example if committing the editor raises this event again. Finally clears it
        ' even when the save throws.
        Static bSaveBlock As Boolean = False
        Dim iRow As Integer
        iRow = e.RowHandle
        If bSaveBlock Then Exit Sub
        Try
            bSaveBlock = True
            ' Negative row handles, such as those of the new-item row, are excluded. Only data
            ' rows are looked up in the collection.
            If iRow >= 0 And iRow <= priorities.Count Then
                Dim pPriority As imageDB.Priority = CType(priorities.[Object](iRow), imageDB.Priority)

                If pPriority IsNot Nothing Then
                    ' The editor is closed and the row committed before Save, so the edited cell
                    ' value is in the Priority object when it is persisted.
                    Me.gridPriorities.CloseEditor()
                    Me.gridPriorities.UpdateCurrentRow()

                    pPriority.Save()
                    ' fMain is refreshed after each saved edit so its priorities reflect the
                    ' change.
                    fMain.initPriorities()
                End If
            End If

        Catch ex As Exception
            dpEx(ex, "Saving Changes", False)
        Finally
            bSaveBlock = False
        End Try

    End Sub

    Private Sub btnImportTrackLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportTrackLog.Click
        ' Delegates entirely to clGPS. Nothing on this form is read or changed.
        clGPS.ImportTrackLog()
    End Sub

    Private Sub btnTagImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTagImages.Click
        clGPS.TagFiles()
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGlyphAudio.CheckedChanged

    End Sub

    Private Sub editSplashImage_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles editSplashImage.ButtonClick
        Dim fOpen As OpenFileDialog
        Try
            MsgBox("used to select based on button index!")
            ' The selector is the constant 0, so the file-dialog branch runs.
            Select Case 0
                Case 0 'Select a file
                    fOpen = New OpenFileDialog()
                    fOpen.Filter = "Image Files|*.*;*.jpg;*.tif"
                    fOpen.Title = "Select splash screen image for " & dpLicense_Renamed.AppName
                    If fOpen.ShowDialog.Equals(DialogResult.OK) Then
                        Try
                            ' If the chosen file does not exist, the stored SplashImage is cleared
                            ' to an empty string rather than keeping a path to a missing file.
                            If System.IO.File.Exists(fOpen.FileName) Then
                                editSplashImage.Text = IO.Path.GetFileName(fOpen.FileName)
                                ' The editor shows only the file name, but the full path is what
                                ' gets stored.
                                SaveSetting(dpLicense_Renamed.AppName, "Layout", "SplashImage", fOpen.FileName)
                            Else ' avoid file doesn't exist errors
                                editSplashImage.Text = "(no splash image set)"
                                SaveSetting(dpLicense_Renamed.AppName, "Layout", "SplashImage", "")
                            End If
                        Catch
                        End Try
                    End If
                Case 1 'No Background Image
                    editSplashImage.Text = "(no background image set)"
                    SaveSetting(dpLicense_Renamed.AppName, "Layout", "SplashImage", "")
            End Select
        Catch ex As Exception
        End Try
    End Sub
End Class
