' Collects the form's image-processing choices into a submission settings record, works out and if
' needed creates the folder that processed images go to, and keeps the web gallery options in step
' with values stored through GetSetting and SaveSetting. Load reads the gallery options into a
' form-level field, and the advanced gallery dialog edits them and writes them back on OK. Closing
' is cancelled and the form is only hidden, so one instance and its control values are reused. The
' checkbox handlers keep dependent controls in step: clearing conversion disables its options, and
' checking auto-level turns conversion on.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class frmSubmission
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled in Load from stored settings with defaults, handed to the gallery dialog, and updated
    ''' one member at a time when that dialog returns OK; GetSubmission does not read it.
    ''' </summary>
    Dim pWebOptions As frmWebGallery.WebGalleryOptions ' Hold copy of web gallery options

#Region "Windows Form Designer generated code "
	Public WithEvents txtWatermark As System.Windows.Forms.TextBox
	Public WithEvents chkConvertsRGB As System.Windows.Forms.CheckBox
#End Region

    ''' <summary>
    ''' Reads the controls directly, including ones disabled by chkConvert, because disabling a
    ''' control does not clear it. Numbers go through Val, which parses only the leading numeric
    ''' part, so "800px" gives 800 and blank or non-numeric text gives 0.
    ''' </summary>
    Private Function GetSubmission() As Submissions.DP_Submission_Settings
        Dim tSubmission As Submissions.DP_Submission_Settings

        If chkAutoLevel.Checked = True Then
            tSubmission.bAutoLevel = True
        Else
            tSubmission.bAutoLevel = False
        End If

        If chkCopyRaw.Checked = True Then
            tSubmission.bCopyRaw = True
        Else
            tSubmission.bCopyRaw = False
        End If

        ' Set Batch option
        If chkConvert.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            tSubmission.bBatch = True
        Else
            tSubmission.bBatch = False
        End If

        ' Set Watermark to new watermark or null string
        If txtWatermark.Text <> "" Then
            tSubmission.sWatermark = txtWatermark.Text
        Else
            tSubmission.sWatermark = ""
        End If

        ' Set Convert to sRGB -- add other profiles later
        If Me.chkConvertsRGB.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            tSubmission.sConvertToProfile = "sRGB"
        Else
            tSubmission.sConvertToProfile = ""
        End If

        ' Set resize to value in box or zero if option unchecked
        If Me.chkResize.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            ' A checked box with an empty size gives 0, the same value as an unchecked box.
            tSubmission.lResize = CInt(Val(Me.txtMaxSize.Text))
        Else
            tSubmission.lResize = 0
        End If

        ' Set DPI to value in box or set to zero
        If Me.chkDPI.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            tSubmission.lDPI = CInt(Val(Me.txtDPI.Text))
        Else
            tSubmission.lDPI = 0
        End If

        ' Amount, radius and threshold are kept only together, gated on the amount. CInt rounds,
        ' so an amount of "0.4" passes the test but stores 0 while radius and threshold keep their
        ' values.
        If Val(Me.txtSharpenAmount.Text) > 0.0# Then
            tSubmission.lSharpenAmount = CInt(Val(Me.txtSharpenAmount.Text))
            tSubmission.fSharpenRadius = CSng(Val(Me.txtSharpenRadius.Text))
            tSubmission.lSharpenThreshhold = CInt(Val(Me.txtSharpenThreshhold.Text))
        Else
            tSubmission.lSharpenAmount = 0
            tSubmission.fSharpenRadius = 0.0#
            tSubmission.lSharpenThreshhold = 0
        End If

        If Me.chkPhotoInfo.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            ' The photo info choice is stored as the integer 1 or 0 rather than a Boolean.
            tSubmission.iEXIF = 1
        Else
            tSubmission.iEXIF = 0
        End If

        If Me.chkConvertFormat.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            ' SelectedIndex is -1 when nothing is selected, so a checked box with no format chosen
            ' gives the same -1 as an unchecked box.
            tSubmission.eFormat = Me.lstFileFormats.SelectedIndex
        Else
            tSubmission.eFormat = -1
        End If

        If Me.chkWebPages.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            tSubmission.bWeb = True
        Else
            tSubmission.bWeb = False
        End If

        ' Thumbnail size, rows and columns each become 0 when blank or not positive, so "-3" gives
        ' 0. A value beyond the Short range makes CShort raise an overflow exception, which is not
        ' caught here.
        If Val(Me.txtThumbnailSize.Text) > 0.0# Then
            tSubmission.iThumbnailSize = CShort(Val(Me.txtThumbnailSize.Text))
        Else
            tSubmission.iThumbnailSize = 0
        End If

        If Val(Me.txtRows.Text) > 0.0# Then
            tSubmission.iRows = CShort(Val(Me.txtRows.Text))
        Else
            tSubmission.iRows = 0
        End If

        If Val(Me.txtColumns.Text) > 0.0# Then
            tSubmission.iCols = CShort(Val(Me.txtColumns.Text))
        Else
            tSubmission.iCols = 0
        End If

        If Me.chkPreview.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            tSubmission.bPreview = True
        Else
            tSubmission.bPreview = False
        End If

        ' These two options are read with Checked, not CheckState, so Indeterminate counts as off
        ' for them.
        If Me.chkSharpenAdaptive.Checked Then
            tSubmission.bSharpenAdaptive = True
        Else
            tSubmission.bSharpenAdaptive = False
        End If

        If Me.chkInterpolateLanczos.Checked Then
            tSubmission.bInterpolateLanczos = True
        Else
            tSubmission.bInterpolateLanczos = False
        End If

        GetSubmission = tSubmission
    End Function

    ''' <summary>
    ''' An empty string means there is no usable destination: no name was typed, folder creation was
    ''' declined, or an exception occurred. If neither optDest(2) nor optDest(1) is checked, nothing
    ''' is assigned and the function returns Nothing.
    ''' </summary>
    Private Function pGetDest() As String
        ' Determine destination of processed images
        Dim iAns As Integer
        Dim project As DevExpress.XtraNavBar.NavBarGroup
        Dim aliasLink As DevExpress.XtraNavBar.NavBarItemLink
        Dim oFolder As dpFolder

        Try
            If Me.optDest(2).Checked Then ' save to project
                If Me.ctlSubmissions.SelectedIndex >= 0 Then
                    ' user chose a preexisting submission
                    ' get the folder for the selected submission
                    project = fMain.cProjects.Groups.Item(1)
                    ' The selected list index is used as the position in the second project
                    ' group's item links, so the list order must match that group's link order.
                    aliasLink = project.ItemLinks(ctlSubmissions.SelectedIndex)
                    ' The link item's Tag is the key into fMain.folderCache, and the cached folder
                    ' supplies the path.
                    oFolder = fMain.folderCache.Item(aliasLink.Item.Tag)
                    pGetDest = oFolder.sPathName
                Else
                    ' user entered a new submission directory name
                    ' make new directory name for submission from name entered in list
                    If getSubmissionsDir = "" OrElse Trim(Me.ctlSubmissions.Text) = "" Then
                        MsgBox("Please type in a name for your new submission")
                        pGetDest = ""
                        Exit Function
                    End If
                    ' The untrimmed typed name is combined with the submissions folder; Trim is
                    ' used only for the empty check above.
                    pGetDest = System.IO.Path.Combine(getSubmissionsDir, Me.ctlSubmissions.Text)
                    ' A submission is registered only when its folder does not yet exist, so an
                    ' existing folder is reused as is.
                    If System.IO.Directory.Exists(pGetDest) = False Then
                        ' create a dpProject for the new submission -- this will also create the directory
                        AddSubmission(pGetDest)
                    End If
                End If
            ElseIf Me.optDest(1).Checked Then
                ' user selects other destination

                Dim sDestFolder As String

                ' Trim trailing "/" from destination path, if present.
                If VB.Right(Me.txtDestFolder.Item(1).Text, 1) = "/" Then
                    ' Only one trailing forward slash is removed, so "C:/out/" becomes "C:/out"; a
                    ' trailing backslash is kept.
                    sDestFolder = VB.Left(Me.txtDestFolder.Item(1).Text, Len(Me.txtDestFolder.Item(1).Text) - 1)
                Else
                    sDestFolder = Me.txtDestFolder.Item(1).Text
                End If


                ' Check that the destination folder exists; offer to create it if not
                If System.IO.Directory.Exists(sDestFolder) Then
                    Return sDestFolder
                Else
                    ' non-existing target directory
                    iAns = MsgBox("Your selected destination folder: " & sDestFolder & " does not exist. Would you like to create it?", MsgBoxStyle.YesNo)
                    If iAns = MsgBoxResult.Yes Then
                        ' User chose to create new "dest" folder
                        DP.dpMkDir(sDestFolder)
                        Return sDestFolder
                    Else
                        ' User canceled destination folder creation
                        Return ""
                    End If
                End If
            End If
        Catch ex As Exception     ' Folder could not be created.
            Return ""
        End Try
    End Function


    Private Sub txtDestFolder_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDestFolder.TextChanged
        ' Index 1 is the free-text destination box, so typing a path selects the matching option
        ' button.
        Dim Index As Short = txtDestFolder.GetIndex(eventSender)
        Select Case Index
            Case 1
                Me.optDest(1).Checked = True
        End Select
    End Sub

    Private Sub btnWebAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWebAdvanced.Click
        Dim ogwo As frmWebGallery = New frmWebGallery
        Dim ans As System.Windows.Forms.DialogResult
        Dim wgo As New frmWebGallery.WebGalleryOptions

        ans = New System.Windows.Forms.DialogResult
        ' The dialog starts from the current options, and its tWebOptions is read back only on OK,
        ' so Cancel leaves pWebOptions and the stored settings untouched.
        ogwo.tWebOptions = pWebOptions
        ans = ogwo.ShowDialog(Me)
        If ans = Windows.Forms.DialogResult.OK Then
            wgo = ogwo.tWebOptions 'Retrieve the web options
            ' Each value goes both into pWebOptions and into settings under the key that Load
            ' reads, so the next Load restores it.
            pWebOptions.sLTName = wgo.sLTName
            SaveSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Term", wgo.sLTName)
            pWebOptions.sTableNext = wgo.sTableNext
            SaveSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Table-Next", wgo.sTableNext)
            pWebOptions.sTablePrev = wgo.sTablePrev
            SaveSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Table-Previous", wgo.sTablePrev)
            pWebOptions.sImageNext = wgo.sImageNext
            SaveSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Image-Next", wgo.sImageNext)
            pWebOptions.sImagePrev = wgo.sImagePrev
            SaveSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Image-Previous", wgo.sImagePrev)
            pWebOptions.sTableOptions = wgo.sTableOptions
            SaveSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-PageTable-Options", wgo.sTableOptions)
            pWebOptions.sImageOptions = wgo.sImageOptions
            SaveSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-ImageTable-Options", wgo.sImageOptions)
            pWebOptions.sStartPage = wgo.sStartPage
            SaveSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Start-Page", wgo.sStartPage)
        End If
    End Sub

    ''' <summary>
    ''' Runs once for this instance, since Closing only hides the form. Stored values win, and the
    ''' defaults apply only to keys never saved.
    ''' </summary>
    Private Sub frmSubmission_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pairs with SaveWindowPosition in the Closing handler.
        LoadWindowPosition(Me)

        ' Load Web Gallery options
        pWebOptions.sLTName = GetSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Term", "Gallery")
        pWebOptions.sTableNext = GetSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Table-Next", "Next")
        pWebOptions.sTablePrev = GetSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Table-Previous", "Previous")
        pWebOptions.sImageNext = GetSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Image-Next", "Next")
        pWebOptions.sImagePrev = GetSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Image-Previous", "Previous")
        pWebOptions.sTableOptions = GetSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-PageTable-Options", "BORDER=5")
        pWebOptions.sImageOptions = GetSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-ImageTable-Options", "WIDTH=100%")
        pWebOptions.sStartPage = GetSetting(dpLicense_Renamed.AppName, "Web-Gallery", "Gallery-Start-Page", "index.htm")

    End Sub

    Private Sub frmSubmission_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancelling keeps the form from being disposed, so it keeps its choices and pWebOptions
        ' for the next time it is shown.
        e.Cancel = True
        SaveWindowPosition(Me)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The dialog is seeded with the current watermark font and colour. Both are replaced only on
    ''' OK, and the label is refreshed to match. Errors go to dpEx rather than being raised.
    ''' </summary>
    Private Sub btnWatermarkFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWatermarkFont.Click
        Dim fd As New FontDialog
        Try
            With fd
                .Color = fontColor
                .FontMustExist = True
                If Not (fontWatermark Is Nothing) Then .Font = fontWatermark
                If .ShowDialog = DialogResult.OK Then
                    fontWatermark = .Font
                    fontColor = .Color
                    lblWatermarkFont.Text = displayFont(fontWatermark)
                End If
            End With
        Catch ex As Exception
            dpEx(ex, "Failed to choose font", True)
        End Try

    End Sub
    ''' <summary>
    ''' Builds a label from name, size and style words, so a bold italic 12-point Arial gives "Arial
    ''' 12 Bold Italic". Size uses the current culture, so 10.5 may show as "10,5". A missing font
    ''' gives an empty string.
    ''' </summary>
    Private Function displayFont(ByVal oFont As Font) As String
        If oFont Is Nothing Then Return ""
        Dim sFont As String
        sFont = oFont.Name
        sFont = sFont & " " & oFont.Size.ToString
        If oFont.Bold Then
            sFont = sFont & " Bold"
        End If
        If oFont.Italic Then
            sFont = sFont & " Italic"
        End If
        If oFont.Underline Then
            sFont = sFont & " Underline"
        End If
        Return sFont
    End Function

    Private Sub chkConvert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvert.CheckedChanged
        Dim Enable As Boolean
        ' sender is an Object, so .checked is resolved late; this works only because Option Strict
        ' is Off.
        If sender.checked Then
            Enable = True
        Else
            Enable = False
        End If
        ' Only the conversion options are switched. The web pages, preview, thumbnail, rows and
        ' columns controls stay enabled whatever convert's state is.
        Me.chkResize.Enabled = Enable
        Me.txtMaxSize.Enabled = Enable
        Me.chkConvertFormat.Enabled = Enable
        Me.lstFileFormats.Enabled = Enable
        Me.chkDPI.Enabled = Enable
        Me.txtDPI.Enabled = Enable
        Me.txtSharpenAmount.Enabled = Enable
        Me.txtSharpenRadius.Enabled = Enable
        Me.txtSharpenThreshhold.Enabled = Enable
        Me.txtWatermark.Enabled = Enable
        Me.chkPhotoInfo.Enabled = Enable
        Me.chkConvertsRGB.Enabled = Enable
        Me.chkAutoLevel.Enabled = Enable
        Me.chkSharpenAdaptive.Enabled = Enable
        Me.chkInterpolateLanczos.Enabled = Enable
    End Sub

    Private Sub chkConvertFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvertFormat.CheckedChanged
    End Sub

    Private Sub chkAutoLevel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoLevel.CheckedChanged
        ' Checking auto-level turns conversion on, which runs chkConvert_CheckedChanged and
        ' enables the dependent controls. Unchecking auto-level leaves conversion as it is.
        If chkAutoLevel.CheckState = System.Windows.Forms.CheckState.Checked Then
            chkConvert.CheckState = System.Windows.Forms.CheckState.Checked
        End If
    End Sub

End Class
