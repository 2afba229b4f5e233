Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Security.Permissions
Imports System.Text
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec

Partial Friend Class frmSubmission
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends every image in mvarCollection to the chosen folder, processing or copying each, then
    ''' optionally builds a web gallery from the results.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim b As Integer, sDestination As String, m               As clImage, sNewName As String
		Dim pSettings As Submissions.DP_Submission_Settings
		Dim sResult As String, lResult As Integer, i As Short
        Dim metaxml As StringBuilder
        Dim sFiles() As String
        Dim sInitialFiles() As String
        'T getting all the options for the submission ready before looping though each.


        Try
            sDestination = pGetDest()
            ' An empty destination ends here before any file is written.
            If sDestination = "" Then Exit Sub


            If mvarCollection.Count <= 0 Then
                MsgBox("Please select images to publish/submit first.", MsgBoxStyle.Information, "No images selected to publish.")
                Exit Sub
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error getting destination for submission.", True)
            Exit Sub
        End Try


        'T ok ready to proceed with submission
        Cursor.Current = Cursors.WaitCursor


        ' Reset before the loop so a Stop from an earlier run does not cancel this one.
        bCancel = False

        bRunning = True
        btnStop.Visible = True

        Try


            'T ready. Start submission for each chosen image

            'T Get our submission settings box ready 

            pSettings = GetSubmission()


            ' i counts only images whose result was non-empty, not loop passes, so it is the next
            ' free slot in both arrays.
            i = 0

            For Each m In mvarCollection.Values

                gStats.ImageSubmit(True)
                ' Pumping messages here is what lets a Stop click set bCancel between images.
                DP.dpDoEvents() ' so we can stop submission.

                'T check if they pressed stop button.

                If bCancel = True Then
                    MsgBox("Submission creation cancelled by user.", MsgBoxStyle.Information)
                    ' Exit Sub inside the Try still runs the Finally block, which resets the
                    ' cursor, progress text and Stop button, saves state and hides the form.
                    Exit Sub
                End If


                'T check if they want to copy original file or only process meta data
                sNewName = Path.Combine(sDestination, m.sTitle)
                Dim sCurrentFileSupplier As String = Path.GetFileName(Path.GetDirectoryName(m.sFullPath))

                If pSettings.bBatch = True Then
                    lblProgress.Text = "Processing " & m.sTitle : Refresh()
                    DP.dpLog("Before Processimage of:" & m.sTitle & sNewName, "", True)
                    sResult = m.ProcessImage(sNewName, pSettings, ctlImagePreview, fontWatermark, fontColor)
                Else
                    lblProgress.Text = "Copying " & m.sTitle : Refresh()

                    Try

                        ' Overwrite is on, so a file with the same title already in the
                        ' destination is replaced.
                        IO.File.Copy(m.sFullPath, sNewName, True)
                        sResult = sNewName

                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to copy: " & m.sFullPath & " to: " & sNewName, True)
                        sResult = ""

                    End Try
                End If

                'T check if want to copy raw file too
                Try
                    If pSettings.bCopyRaw Then
                        If m.HasRaw(False) IsNot Nothing AndAlso m.HasRaw(False) <> "" Then
                            Dim sCurrentRaw As String = Path.Combine(Path.GetDirectoryName(sNewName), Path.GetFileName(m.HasRaw(False)))
                            ' Copy is called without overwrite, so a raw file of the same name
                            ' already in the destination throws; the catch below logs it without
                            ' stopping the loop.
                            IO.File.Copy(m.HasRaw(False), sCurrentRaw) ' should both be in NEW DESTINATION after the previous line of code ran.
                        End If

                    End If

                Catch ex As Exception
                    DP.dpEx(ex, "Error copying Raw file for image: " & sNewName, False)
                End Try

                'T load data both to old original image and new image.

                'load meta to original image (m) will be seen later in gallery's tooltip
                m.MetaLoad(DP.DPDB.dbSession, False, True, False, True)

                Dim imgDest As New clImage
                imgDest.Init(sNewName, True)
                'load meta to new image
                imgDest.MetaLoad(DP.DPDB.dbSession, True, True, False, True)
                'keep the original's metadata with the new image
                imgDest.Meta.OriginalImage = m.Meta
                imgDest.MetaSave()

                'T append image EventHistory to have this one, such as Submitted to Destination (name, now)
                m.AddEvent(System.IO.Path.GetFileName(System.IO.Path.GetDirectoryName(sNewName)), "Submission", Now)

                If sResult <> "" Then
                    'T -the file was successfully generated in the new image.

                    ReDim Preserve sFiles(0 To i)
                    ReDim Preserve sInitialFiles(0 To i)

                    ' sInitialFiles and sFiles grow together under the same index, so entry i of
                    ' one always pairs with entry i of the other; GenerateWebPages relies on that
                    ' pairing.
                    sInitialFiles(i) = m.sFullPath
                    sFiles(i) = sResult


                    i = i + 1

                    'T propagate priority from original to destination
                    Try
                        Dim imgAfter As New clImage
                        imgAfter.Init(sNewName, True)
                        b = m.ReadTag(1, metaxml, "", False)
                        ' Only a priority above 0 is written to the new image; zero or non-numeric
                        ' values are not carried over.
                        If Val(metaxml.ToString) > 0 Then
                            b = imgAfter.WriteTag(1, CInt(Val(metaxml.ToString)), "", True, False)
                        End If

                    Catch ex As Exception
                        DP.dpEx(ex, "Setting Priority tag for destination image: " & sNewName, True)
                    End Try

                Else
                    MsgBox("Unable to process image: " & m.sFullPath, MsgBoxStyle.Information)
                End If

            Next m

            ' I decided on leaving this image blank, showing that we're done.
            ctlImagePreview.Image = New AtalaImage(300, 200, PixelFormat.Pixel32bppBgr)

            'T if we are making a web gallery, do it now
            If Not chkWebPages.CheckState = CheckState.Unchecked Then
                lblProgress.Text = "Generating web pages in " & sDestination : Refresh()
                b = GenerateWebPages(sDestination, sFiles, sInitialFiles)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Error processing submission", True)

        Finally
            ' The preview is left as a blank image sized to the control whether the run finished,
            ' failed or was cancelled.
            ctlImagePreview.Image = New AtalaImage(ctlImagePreview.Width, ctlImagePreview.Height, PixelFormat.Pixel24bppBgr)
            lblProgress.Text = "Ready."
            Cursor.Current = Cursors.Default
            bRunning = False
            btnStop.Visible = False
            SaveState()
            Me.Hide()


        End Try
	End Sub


	''' <summary>
	''' sFiles holds the produced files and sInitialFiles their sources at the same indexes; a
	''' thumbnail is written beside each file, then the template pages are generated in
	''' sDestination.
	''' </summary>
	Private Function GenerateWebPages(ByVal sDestination As String, ByRef sFiles() As String, ByRef sInitialFiles() As String) As Integer
		Dim m As New clImage
		Dim b As Integer, i As Integer
		Dim sFile As String, sThumb As String
		Dim sOptions As imgCode.imgDisplayInfo
		Dim sTitle As String
        Dim iCols As Short, iRows As Short, lImgHeight, lImgWidth As Integer
		Dim sTCAPTION As String
		Dim sCopyright As String, sIPTC As String
        Dim m2 As dpWorkspace
        Dim newImage As clImage


        Try
            ' Defaults of a 4 by 4 grid and 200 pixel images, used unless the text boxes below
            ' hold values in range.
            iCols = CType(4, Short)
            iRows = CType(4, Short)
            lImgWidth = 200
            lImgHeight = 200

            sCopyright = GetSetting(DP.dpLicense_Renamed.AppName, "Options", "copyright", "")

            ctlWeb.Reset()


            ' Val returns 0 for non-numeric text, which fails the range check and keeps the
            ' default of 4; rows are accepted from 1 to 999, columns below from 1 to 19.
            If Val(txtRows.Text) > 0 And Val(txtRows.Text) < 1000 Then
                iRows = CType(Val(txtRows.Text), Short)
            End If
            If Val(txtColumns.Text) > 0 And Val(txtColumns.Text) < 20 Then
                iCols = CType(Val(txtColumns.Text), Short)
            End If
            ctlWeb.SetDimensions(iCols, iRows)

            ctlWeb.SetImageDimensions(lImgWidth, lImgHeight)
            ctlWeb.SetString(0, pWebOptions.sLTName)
            ctlWeb.SetString(1, pWebOptions.sTableNext)
            ctlWeb.SetString(2, pWebOptions.sTablePrev)
            ctlWeb.SetString(3, pWebOptions.sImageNext)
            ctlWeb.SetString(4, pWebOptions.sImagePrev)
            ' Wrapped on its own so a control without string slot 5 reports the error but the
            ' gallery is still generated.
            Try
                ctlWeb.SetString(5, pWebOptions.sStartPage)

            Catch ex As Exception
                DP.dpEx(ex, "Your DPWEB control is probably out of date, as it does not support this call.", True)

            End Try

            For i = LBound(sFiles) To UBound(sFiles)
                lblProgress.Text = "Generating Gallery for: " & sFiles(i) & ". Image #" & Str(i + 1) & " of " & Str(UBound(sFiles) + 1) : Refresh()
                ' Metadata comes from the source image at the same index, not from the processed
                ' copy.
                m.Init(sInitialFiles(i), True)
                b = m.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                ' A nonzero result means the metadata did not load; it is only logged and the
                ' gallery entry is still built from whatever m holds.
                If b Then
                    DP.dpLog("Unable to load shooting data during web page generation for: ", m.sFullPath, True)
                End If

                sFile = Path.GetFileName(sFiles(i))
                ' The thumbnail name inserts "-thumb" between the base name and the extension
                ' dpExt returns.
                sThumb = Path.GetFileNameWithoutExtension(sFiles(i)) & "-thumb." & DP.dpExt(sFiles(i))

                sOptions.outputType = "Web"

                m2 = New dpWorkspace
                newImage = New clImage()
                newImage.Init(Path.Combine(sDestination, sFile), True)
                b = newImage.LoadFile(m2, 0, 0, sOptions, True, False, Nothing, False)
                If b = 0 Then
                    ' 'T tested: sizing destination works - small jpgs; but thumbnail is decent.
                    ctlImagePreview.Image = m2.Image

                    ' Both limits come from the same box, so the thumbnail fits inside a square of
                    ' that size, keeping its aspect ratio.
                    imgCode.imgBitmapSizeToFit(m2, CInt(Val(txtThumbnailSize.Text)), CInt(Val(txtThumbnailSize.Text)), True, True, imgCode.imageType.dp_image_half, "")

                    If IO.Directory.Exists(sDestination) Then
                        ' Save the Thumbnail in the destination directory with the larger images
                        ' 'M 20070427 Code was here to ensure the destination directory for thumnails existed.
                        ' Now, it assumed that upstream code created the final directory by copying images to it.
                        Try
                            ' 'T tested: that quality is being honored; not always granted.
                            Static webJpegEncoder As New Atalasoft.Imaging.Codec.JpegEncoder(DP.dpSettings_Renamed.JPEGQualityWeb)


                            ' 'T tested fine with out of CMYK testing, and with non-landscape images. Was a landscape-only forced behavior.
                            m2.ConvertToSRGB()
                            ' The pixels are already sRGB after the conversion, so the profile is
                            ' cleared and the thumbnail is saved without one.
                            m2.Image.ColorProfile = Nothing
                            ' A failed thumbnail save sets b nonzero, so the image is left out of
                            ' the gallery.
                            m2.Save(Path.Combine(sDestination, sThumb), webJpegEncoder)

                        Catch ex As Exception
                            ' Shows up for destinations that existed (like User Directory pre-existed); No explicit check made.
                            ' Error seems to affirm that it does exists already.

                            '1: the error is logged and the thumbnail is treated as not saved
                            DP.dpEx(ex, "Error saving thumbnail: " & Path.Combine(sDestination, sThumb), False)
                            b = -1
                        End Try

                    Else
                        ' -10 marks a missing destination folder and leads to the "Error saving
                        ' image" message below.
                        b = -10
                    End If

                    If (b = 0) Then
                        ' 4/27/2007: Some strange code here.  Why the repeating pattern
                        ' "sCaption & "|" + sTitle & "|" + sCaption"?
                        ' Stick with the pattern until <input> <fileinfo> |I-TAB bug is corrected.

                        'Removed caption info from the small.  Originally it was positioned in JavaScript to be readable, but we got a report that it was not.  Removing it should
                        'both positively affect performance while increasing small image size.
                        sTCAPTION = Path.GetFileNameWithoutExtension(sFiles(i))
                        sTitle = Path.GetFileNameWithoutExtension(sFiles(i))


                        ' 1: Removed size information; query web control for size information


                        'Get Caption information for web gallery
                        If (b = 0) Then

                            'Get dimensions of image to add to gallery
                            lImgWidth = m2.Image.Width
                            ' m2 was shrunk to the thumbnail size above, so these are the
                            ' thumbnail's dimensions, not those of the full-size image in sFile.
                            lImgHeight = m2.Image.Height

                            If (Not (m.Meta Is Nothing) AndAlso Not (m.Meta.IPTC Is Nothing) AndAlso m.Meta.IPTC.Caption <> "") Then ' The Image Caption from Gallery MetaData
                                ' "||" separates the fields passed to AddItemKeys, so a double bar
                                ' inside a caption is collapsed to one to keep it from splitting
                                ' the record.
                                sIPTC = Replace(m.Meta.IPTC.Caption, "||", "|")
                            Else
                                sIPTC = ""
                            End If


                            ' 4/27/2007 Note: ISO needs to be 'per image' value
                            ctlWeb.AddItemKeys("CAPTION:" & sTitle & "||TFILENAME:" & sThumb & "||TCAPTION:" & sTCAPTION & "||FILENAME:" & sFile & "||IMAGEWIDTH:" & Format(lImgWidth, "") & "||IMAGEHEIGHT:" & Format(lImgHeight, "") & "||COPYRIGHT:" & sCopyright & "||ISO:" & Format(m.Meta.EXIF.NikonISO) & "||DATE:" & m.Meta.EXIF.DateTime & "||IPTC_CAPTION:" & sIPTC & "||SPEED:" & exifCode.displayNormalRational(m.Meta.EXIF.lShutter) & "||APERTURE:" & exifCode.displayNormalRational(m.Meta.EXIF.lFStop) & "||EXPOSURECOMP:" & exifCode.displayRational(m.Meta.EXIF.lEComp) & "||WHITEBALANCE:" & m.Meta.EXIF.WB & "||CAMERAMODEL:" & m.Meta.EXIF.Model)
                        End If
                    Else
                        MsgBox("Error saving image: " & sFiles(i) & " to generate Web Gallery.", MsgBoxStyle.Information)
                    End If
                Else
                    MsgBox("Error loading image: " & sFiles(i) & " to generate Web Gallery.", MsgBoxStyle.Information)
                End If
            Next i

            ' Falls back to the first template when none is selected; an empty list makes this
            ' throw, which the outer catch reports.
            If lstWebTemplates.SelectedIndex < 0 Then lstWebTemplates.SelectedIndex = 0
            Dim sActualTemplate As String = DP.GetItemString(lstWebTemplates, lstWebTemplates.SelectedIndex)

            Dim spath As String = Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "templates\web")
            ' Each web template is a pair of files, "<name>-Page.htm" and "<name>-Table.htm", in
            ' templates\web under the working directory.
            Dim sPage As String = Path.Combine(spath, sActualTemplate & "-Page.htm")
            Dim sTable As String = Path.Combine(spath, sActualTemplate & "-Table.htm")
            Dim sToday As String


            'set the proper new web commands so we don't need to generate the html
            ctlWeb.AddKey("LIGHTTABLEATTR", pWebOptions.sTableOptions)
            ctlWeb.AddKey("PAGETABLEATTR", pWebOptions.sImageOptions)
            ctlWeb.AddKey("COPYRIGHT", sCopyright)
            ctlWeb.AddKey("USER", DP.dpLicense_Renamed.UserName)
            ' Today is converted with the current culture's short date format.
            sToday = CStr(Today)
            ctlWeb.AddKey("CREATEDATE", sToday)
            ctlWeb.AddKey("PHOTOGRAPHER", DP.dpLicense_Renamed.UserName)


            b = ctlWeb.Generate(sDestination, sTable, sPage)


            ' Generate reports success as nonzero, unlike LoadFile and MetaLoad above, where 0
            ' means success.
            If b Then
                If Not chkPreview.CheckState = CheckState.Unchecked Then
                    ' 2004-12-14: We want this function just to open web browser in DP1.
                    webCode.webBrowseURL(Path.Combine(sDestination, pWebOptions.sStartPage))

                    'Launch a browser instance
                End If


            Else 'b
                MsgBox("Error generating Web Gallery in: " & sDestination, MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Generating web pages", True)
        End Try


    End Function


    Private Function initSubmissionTemplates() As Boolean


        ' Static keeps the folder resolved on the first call; later calls on this instance rescan
        ' the same folder.
        Static dir As DirectoryInfo
        Static sWorkingSubmissionsTemplateDir As String
        Dim numTemplates As Short
        Dim tempFullFileName As String

        'M Development work: copy this function for the ToneTemplates.
        'M As a new User, they would not have any ability to submit, and this would not be happy.
        'M Work on this later.

        'T find templates
        ' Once executed, this handler stays active for the rest of the call, so a missing
        ' folder raised at GetFiles below also lands at dir_init_error.
        On Error GoTo dir_init_error
        If dir Is Nothing Then
            sWorkingSubmissionsTemplateDir = IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "templates\submissions")

            dir = New DirectoryInfo(sWorkingSubmissionsTemplateDir)
        End If


        For Each file As FileInfo In dir.GetFiles()
            tempFullFileName = file.FullName
            ' Only the last four characters are compared, case-insensitively, so "X.SUB" and
            ' "x.sub" both count.
            If LCase(Strings.Right(tempFullFileName, 4)) = ".sub" Then
                'M Why is it important to load the template files here at this time?
                'M Can this step be deferred to when it is to be used? Less code, less chance for error?
                ReDim Preserve SubmissionTemplateArray(0 To numTemplates)
                numTemplates = numTemplates + 1

                Dim i As Integer
                ' Entries are filled in directory listing order starting at 0; SetSubmission
                ' indexes them the same way.
                i = UBound(SubmissionTemplateArray)
                SubmissionTemplateArray(i) = New DP_Submission_Settings

                With SubmissionTemplateArray(i)
                    .sName = iniCode.iniGet(tempFullFileName, "Name", "(un-named)")
                    .sDescription = iniCode.iniGet(tempFullFileName, "Description", "(un-described)")
                    ' Any nonzero number turns batching on; "0" or a missing key leaves it at its
                    ' default.
                    If Val(iniCode.iniGet(tempFullFileName, "BatchFlag", "0")) Then
                        'T in DP2, this is always equal to 1: DP1 was 1. It could just be read as boolean.
                        'must be true when batching on
                        SubmissionTemplateArray(i).bBatch = True
                    End If
                    .lResize = Val(iniCode.iniGet(tempFullFileName, "ImageSize", "2000"))
                    .lDPI = Val(iniCode.iniGet(tempFullFileName, "ImageDPI", "300"))
                    ' 4/27/2007 Calibration of relative to absolute sharpening...
                    .lSharpenAmount = Val(iniCode.iniGet(tempFullFileName, "SharpeningAmount", "0"))
                    .fSharpenRadius = Val(iniCode.iniGet(tempFullFileName, "SharpeningRadius", "1"))
                    .lSharpenThreshhold = Val(iniCode.iniGet(tempFullFileName, "SharpeningThreshhold", "1"))
                    If iniCode.iniGet(tempFullFileName, "SharpeningType", "") = "Adaptive" Then
                        SubmissionTemplateArray(i).bSharpenAdaptive = True
                    Else
                        SubmissionTemplateArray(i).bSharpenAdaptive = False
                    End If
                    'Read Interpolation type
                    If iniCode.iniGet(tempFullFileName, "InterpolationType", "") = "Lanczos" Then
                        SubmissionTemplateArray(i).bInterpolateLanczos = True
                    Else
                        SubmissionTemplateArray(i).bInterpolateLanczos = False
                    End If

                    .iEXIF = Val(iniCode.iniGet(tempFullFileName, "EXIF_Data", "0"))
                    ' -1 means "no format conversion"; SetSubmission only checks the box for
                    ' values above -1.
                    .eFormat = Val(iniCode.iniGet(tempFullFileName, "FileFormat", "-1")) 'set to an invalid one
                    If Val(iniCode.iniGet(tempFullFileName, "GenerateHTML", "0")) Then
                        SubmissionTemplateArray(i).bWeb = True
                    End If
                    .iThumbnailSize = Val(iniCode.iniGet(tempFullFileName, "ThumbnailSize", "200"))
                    ' Assigned as text and converted under Option Strict Off, so "0" gives False
                    ' and any other number True.
                    .bPreview = iniCode.iniGet(tempFullFileName, "ShowPreview", "0")
                    .sWebTemplate = iniCode.iniGet(tempFullFileName, "WebTemplate", "Plain-")
                    .iRows = Val(iniCode.iniGet(tempFullFileName, "Rows", "4"))
                    .iCols = Val(iniCode.iniGet(tempFullFileName, "Cols", "4"))
                    .sConvertToProfile = iniCode.iniGet(tempFullFileName, "ConvertToProfile", "")
                    .sWatermark = iniCode.iniGet(tempFullFileName, "Watermark", "")
                End With

            End If
        Next file
        ' Keeps the normal path from falling into the error message below.
        Exit Function
dir_init_error:
        MsgBox("Unable to find Submission template folder.")
        Exit Function
    End Function


	'UPGRADE_NOTE: Ref was upgraded to ByRef. Click for more: 'ms-help://MS.VSCC.v95/dv_commoner/local/redirect.htm?keyword="FA7FAD0C-D56C-47CD-87D0-4565331FA4F5"'
	Public Sub SetSubmission(ByRef Index As Short)
		Dim s As Integer
		s = Index
		With SubmissionTemplateArray(s)
			If SubmissionTemplateArray(s).bBatch Then
				Me.chkConvert.CheckState = CheckState.Checked
			Else
				Me.chkConvert.CheckState = CheckState.Unchecked
			End If
			If SubmissionTemplateArray(s).sConvertToProfile <> "" Then
				Me.chkConvertsRGB.CheckState = CheckState.Checked
			Else
				Me.chkConvertsRGB.CheckState = CheckState.Unchecked
			End If
			' A size of 0 or less unchecks Resize but leaves the previous text in txtMaxSize.
			If SubmissionTemplateArray(s).lResize > 0 Then
				Me.chkResize.CheckState = System.Windows.Forms.CheckState.Checked
				Me.txtMaxSize.Text = Format(SubmissionTemplateArray(s).lResize)
			Else
				Me.chkResize.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			If SubmissionTemplateArray(s).lDPI > 0 Then
				Me.chkDPI.CheckState = CheckState.Checked
				Me.txtDPI.Text = Format(SubmissionTemplateArray(s).lDPI)
			Else
				Me.chkDPI.CheckState = CheckState.Unchecked
			End If
			If SubmissionTemplateArray(s).lSharpenAmount > 0 Then
				Me.txtSharpenAmount.Text = Format(SubmissionTemplateArray(s).lSharpenAmount)
				Me.txtSharpenRadius.Text = Format(SubmissionTemplateArray(s).fSharpenRadius)
				Me.txtSharpenThreshhold.Text = Format(SubmissionTemplateArray(s).lSharpenThreshhold)
			Else
                Me.txtSharpenAmount.Text = Format(SubmissionTemplateArray(s).lSharpenAmount)
                Me.txtSharpenRadius.Text = Format(SubmissionTemplateArray(s).fSharpenRadius)
                Me.txtSharpenThreshhold.Text = Format(SubmissionTemplateArray(s).lSharpenThreshhold)
			End If
			'Set Sharpen Adaptive checkbox
			If SubmissionTemplateArray(s).bSharpenAdaptive Then
				Me.chkSharpenAdaptive.Checked = True
			Else
				Me.chkSharpenAdaptive.Checked = False
			End If
			'Set Interpolation to Lanczos
			If SubmissionTemplateArray(s).bInterpolateLanczos Then
				Me.chkInterpolateLanczos.Checked = True
			Else
				Me.chkInterpolateLanczos.Checked = False
			End If

			' Photo info is only checked for the Pro edition, whatever the template says.
			If SubmissionTemplateArray(s).iEXIF > 0 And DP.dpIsPro Then
				Me.chkPhotoInfo.CheckState = CheckState.Checked
			Else
				Me.chkPhotoInfo.CheckState = CheckState.Unchecked
			End If
			If SubmissionTemplateArray(s).eFormat > -1 Then
				Me.chkConvertFormat.CheckState = CheckState.Checked
				' A format index past the end of the list checks the box but keeps the previous
				' selection.
				If SubmissionTemplateArray(s).eFormat < Me.lstFileFormats.Items.Count Then Me.lstFileFormats.SelectedIndex = SubmissionTemplateArray(s).eFormat
			Else
				Me.chkConvertFormat.CheckState = CheckState.Unchecked
				Me.lstFileFormats.SelectedIndex = 0
			End If
			If SubmissionTemplateArray(s).bWeb Then
				Me.chkWebPages.CheckState = CheckState.Checked
			Else
				Me.chkWebPages.CheckState = CheckState.Unchecked
			End If
			' Zero or negative values leave the current thumbnail, rows and columns text
			' unchanged.
			If SubmissionTemplateArray(s).iThumbnailSize > 0 Then Me.txtThumbnailSize.Text = Format(SubmissionTemplateArray(s).iThumbnailSize)
			If SubmissionTemplateArray(s).iRows > 0 Then Me.txtRows.Text = Format(SubmissionTemplateArray(s).iRows)
			If SubmissionTemplateArray(s).iCols > 0 Then Me.txtColumns.Text = Format(SubmissionTemplateArray(s).iCols)
			If SubmissionTemplateArray(s).bPreview Then
				Me.chkPreview.CheckState = CheckState.Checked
			Else
				Me.chkPreview.CheckState = CheckState.Unchecked
			End If

			If Not SubmissionTemplateArray(s).sWatermark = "" Then
				Me.txtWatermark.Text = SubmissionTemplateArray(s).sWatermark
			Else
				Me.txtWatermark.Text = ""
			End If

		End With
    End Sub
End Class
