' Shows a properties window for one image at a time, taken from the shared propsCollection and
' moved through with lCurImage. Init picks the current image and calls PropsDialogLoad and then
' PropsSetStatus. PropsDialogLoad loads the image's metadata and fills the file size, shooting
' data, GPS, history and IPTC views. It also stores that metadata in exifCode.gOldEstruct, which
' Cancel later reloads to throw away IPTC list edits. The button handlers add detail pop-ups, save
' and reload, move to the previous image, or cancel, and the navigation and apply paths reuse
' PropsDialogLoad to refresh every label.
Option Strict Off
Option Explicit On
Imports RalroMex.imageDB
Imports RalroMex.DPSQLUtil
Imports RalroMex.dpUI
Imports RalroMex.DP
Imports RalroMex.DPComUtil
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports RalroMex.Testing
Imports RalroMex.dpUtil
Imports DevExpress.XtraGrid.Columns

Partial Friend Class frmImageProperties
    Inherits System.Windows.Forms.Form

    Private Sub btnGPSInfo_Click()
        ' Builds a plain-text dump of the stored GPS rationals, as opposed to the decimal degrees
        ' PropsDialogLoad shows on the GPS tab.
        If (pImage.Meta.GPS Is Nothing) Then
            MsgBox("Can't find GPS data in image.", MsgBoxStyle.Information)
        Else
            Dim gps As imageDB.GPSData = pImage.Meta.GPS
            Dim lRawData As String
            lRawData = "Nikon records GPS data as Degrees + decimal Minutes. " & vbCrLf
            lRawData = lRawData & vbCrLf
            ' Degrees use integer division (\), so any fraction is dropped, while minutes use / so
            ' their fraction is kept; for example Degrees 45/1 and Minutes 3075/100 show as "45
            ' degrees, 30.75 minutes".
            lRawData = lRawData & "Latitude: " & Str(gps.lGPSLattitude.Degrees.Numerator \ gps.lGPSLattitude.Degrees.Denominator) & " degrees, "
            lRawData = lRawData & Str(gps.lGPSLattitude.Minutes.Numerator / gps.lGPSLattitude.Minutes.Denominator) & " minutes, "
            ' A seconds part is added only when its numerator is positive, because here minutes
            ' already carry the fractional position.
            If gps.lGPSLattitude.Seconds.Numerator > 0 Then
                lRawData = lRawData & Str(gps.lGPSLattitude.Seconds.Numerator \ gps.lGPSLattitude.Seconds.Denominator) & " seconds "
            End If
            lRawData = lRawData & gps.sGPSLatRef
            lRawData = lRawData & vbCrLf
            lRawData = lRawData & "Longitude: " & Str(gps.lGPSLongitude.Degrees.Numerator \ gps.lGPSLongitude.Degrees.Denominator) & " degrees, "
            lRawData = lRawData & Str(gps.lGPSLongitude.Minutes.Numerator / gps.lGPSLongitude.Minutes.Denominator) & " minutes "
            If gps.lGPSLongitude.Seconds.Numerator > 0 Then
                lRawData = lRawData & Str(gps.lGPSLongitude.Seconds.Numerator \ gps.lGPSLongitude.Seconds.Denominator) & " seconds "
            End If
            lRawData = lRawData & gps.sGPSLongRef
            lRawData = lRawData & vbCrLf
            lRawData = lRawData & vbCrLf
            lRawData = lRawData & "Altitude: " & Str(gps.lGPSAltitude.Numerator \ gps.lGPSAltitude.Denominator) & " meters."

            gps = Nothing
            MsgBox(lRawData, MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click
        Dim bResults As Boolean
        Dim lReload As Integer
        ' The argument True is passed here, while btnPrevious_Click passes False. MetaSave runs
        ' whatever the save query returns.
        bResults = propQuerySave(ctlIPTCEdit, pImage, True)
        pImage.MetaSave()
        If bResults Then
            'bresults is true only if everything did save correctly.
            PropsDialogLoad(pImage)
            ' Reloads the IPTC editor from its current image (Nothing) after the dialog refresh;
            ' the second flag is True only in the non-Pro edition, matching how PropsDialogLoad
            ' loads the editor.
            If DP.dpIsPro Then
                lReload = ctlIPTCEdit.LoadImageInfo(Nothing, False, False)
            Else
                lReload = ctlIPTCEdit.LoadImageInfo(Nothing, True, False)
            End If
            ' A return of 0 from LoadImageInfo is treated as failure and reported with the image
            ' title.
            If lReload = 0 Then
                MsgBox("Error reloading image data for: " & pImage.sTitle)
            Else
                bEdited = False
            End If
            ' bEdited ends False after any successful save, whether or not the reload worked.
            bEdited = False
        Else
            'no need to do anything here.
        End If
    End Sub

    Private Sub btnCF_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCF.Click
        Dim X As Short
        Dim sTemp As String
        Dim lFrameCount As Integer
        Dim sShutter As String

        Try
            Select Case pImage.CameraMake
                Case clImage.eCameraMake.CameraMake_Canon
                    ' At least two elements are needed, because the loop below skips the element
                    ' at the lower bound.
                    If UBound(pImage.Meta.EXIF.aCanonCF) > LBound(pImage.Meta.EXIF.aCanonCF) Then

                        sTemp = "Canon custom functions: "
                        For X = LBound(pImage.Meta.EXIF.aCanonCF) + 1 To UBound(pImage.Meta.EXIF.aCanonCF)
                            ' Each entry packs two numbers: the high byte (value \ 256) is the
                            ' function number and the low byte (value And 255) is its setting; for
                            ' example 770 shows as "CF 3: 2". Every entry, the first included, is
                            ' preceded by ", ".
                            sTemp = sTemp & ", CF " & Format(pImage.Meta.EXIF.aCanonCF(X) \ 256, "") & ": " & Format(pImage.Meta.EXIF.aCanonCF(X) And 255, "")
                        Next
                        MsgBox(sTemp, MsgBoxStyle.Information)
                    Else
                        MsgBox("No custom function information found in this image. Currently only the EOS-1D and EOS-1Ds record their custom function information.")
                    End If
                Case clImage.eCameraMake.CameraMake_Nikon
                    ' sShutter is read after the call as a second result, alongside the returned
                    ' frame count.
                    lFrameCount = exifCode.GetShutterCount(pImage.sFullPath, sShutter)
                    If lFrameCount > 0 AndAlso Not sShutter Is Nothing AndAlso sShutter <> "" Then
                        ' Copies the reported serial into the in-memory EXIF, so a later
                        ' PropsDialogLoad on this image can show it in lblSerialNumber when no
                        ' numeric serial exists.
                        If Not pImage.Meta Is Nothing Then
                            If Not pImage.Meta.EXIF Is Nothing Then
                                pImage.Meta.EXIF.SerialNumberString = sShutter
                            End If
                        End If
                        MsgBox("This shutter had fired: " & Format(lFrameCount, "") & " frames when this image was captured." & " Reported serial number is: " & sShutter, MsgBoxStyle.Information)
                    Else
                        ' A frame count with no serial string still reports the count.
                        If lFrameCount > 0 Then
                            MsgBox("This shutter had fired: " & Format(lFrameCount, "") & " frames when this image was captured.", MsgBoxStyle.Information)
                        Else
                            MsgBox("No shutter life information found.")
                        End If
                    End If
                Case Else
                    MsgBox("No custom function information found in this image. Currently only the EOS-1D, EOS-1Ds, Nikon D2H, Nikon D70 and Nikon D2X record their custom function information.")
            End Select
        Catch ex As Exception
            ' Any exception in either branch is passed to dpEx with the True flag, which is also
            ' used for the main load failure in PropsDialogLoad.
            dpEx(ex, "Error displaying custom function information.", True)
        End Try
    End Sub

    Private Sub btnGPSMapIt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnGPSMapIt.Click
        exifCode.GPSMap(pImage)
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "Image Properties")
    End Sub

    Private Sub btnIPTCCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnIPTCCopy.Click
        ctlIPTCEdit.SetUserInfo(False)
    End Sub

    Private Sub btnPrevious_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPrevious.Click
        Dim lStatus As Short
        Dim sTempFile As String
        Dim tmpImage As clImage
        Dim displayInfo As imgCode.imgDisplayInfo

        ' Lets the user save the current image's edits before the form moves away from it.
        propQuerySave(ctlIPTCEdit, pImage, False)
        Dim lNum As Integer = propsCollection.Count
        ' lCurImage is a zero-based position in propsCollection, so on the first image nothing
        ' changes and the form keeps showing it.
        If lCurImage > 0 Then
            lCurImage = lCurImage - 1
            tmpImage = propsCollection.GetByIndex(lCurImage)
            ' lCurImageIndex keeps the image's own lIndex, which is separate from its position in
            ' the collection.
            lCurImageIndex = tmpImage.lIndex

            displayInfo.outputType = "Monitor"
            ' A cached preview file is used when its path is non-empty and imgPreviewOkay accepts
            ' it; otherwise the image file itself is decoded as a preview into m_ctlImage.
            sTempFile = imgCode.imgPreviewPath(tmpImage.sFullPath)

            If sTempFile <> "" AndAlso imgCode.imgPreviewOkay(tmpImage.sFullPath, Nothing) Then
                lStatus = m_ctlImage.Load(sTempFile, Atalasoft.Imaging.Codec.JpegScaleFactor.Full)
            Else
                lStatus = tmpImage.LoadFile(m_ctlImage, -1, imgCode.imageType.Preview, displayInfo, True, False, Nothing, False)
            End If

            ' A status of 0 means the load worked; on any other status the preview gets a new,
            ' empty AtalaImage, so the previous image is not left on screen.
            If lStatus = 0 Then
                ctlImagePreview.Image = m_ctlImage.Image
            Else
                ctlImagePreview.Image = New Atalasoft.Imaging.AtalaImage
            End If
            ' Both the dialog and the status line are loaded from tmpImage, and the form field
            ' pImage is replaced only afterwards; PropsSetStatus reads the lCurImage value already
            ' decremented above.
            PropsDialogLoad(tmpImage)
            PropsSetStatus(tmpImage)
            pImage = tmpImage
        End If
    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        'we don't want ANY changes to the iptc checklists for cancel.
        exifCode.gOldEstruct.IPTC.Reload()

        ctlIPTCEdit.WriteLists()

        Me.Close()

    End Sub

    Friend Sub Init()
        ' Only the Liberty build gets the special IPTC setup and the visible Liberty button.
        If DP.IsLiberty Then
            ctlIPTCEdit.InitLiberty()
            btnLiberty.Visible = True
        Else
            btnLiberty.Visible = False
        End If

        ' The IPTC editor control is placed on the first tab page at run time, with its anchor set
        ' here.
        ctlIPTCEdit.Parent = _tabProps_TabPage1
        ctlIPTCEdit.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        ctlIPTCEdit.Show()

        ' The fourth tab (index 3) is enabled and shown only when dpIsGALNORIA is true.
        If dpIsGALNORIA() Then
            tabProps.TabPages(3).Enabled = True
            tabProps.TabPages(3).Visible = True
        Else
            tabProps.TabPages(3).Enabled = False
            tabProps.TabPages(3).Visible = False
        End If

        pImage = PropPreviewLoad()

        ' With no current image the method stops before the window position, tab selection and
        ' labels are loaded.
        If pImage Is Nothing Then
            MsgBox("No current image.")
            Exit Sub
        End If

        Dim sFullPath As String 'temp - to try and figure out troubles.
        sFullPath = pImage.sFullPath

        State.LoadWindowPosition(Me)

        ' TabMode values 0 to 2 select the matching tab, and any other value falls back to the
        ' first tab.
        Select Case TabMode
            Case 0
                tabProps.SelectedIndex = 0
            Case 1
                tabProps.SelectedIndex = 1
            Case 2
                tabProps.SelectedIndex = 2
            Case Else
                tabProps.SelectedIndex = 0
        End Select

        ' The dialog is filled before the "#n of m" status line, the same order btnPrevious_Click
        ' uses.
        txtMisc.Text = ""
        PropsDialogLoad(pImage)
        PropsSetStatus(pImage)

    End Sub

    ''' <summary>
    ''' The parameter is also named pImage, so within this method it hides the form field of the
    ''' same name; btnPrevious_Click depends on that when it passes an image before assigning the
    ''' field.
    ''' </summary>
    Private Sub PropsDialogLoad(ByRef pImage As clImage)
        'This is called by propnext and when first loading the image properties window
        Dim sTemp As String
        Dim lSize As Integer
        Dim mpix As Double
        Dim WBMatch As Integer


        Try

            Dim fs As FileInfo
            ' When the file is missing, only the size and path labels change and every other label
            ' keeps the previous image's values.
            If File.Exists(pImage.sFullPath) Then
                fs = New FileInfo(pImage.sFullPath)
                lSize = fs.Length
                ' Size is shown in whole KB; for example 2,500,000 bytes gives 2441.4, formatted
                ' as "2,441 KB on disk.". sTemp holds this text until it is reused for the camera
                ' string further down.
                sTemp = Format(lSize / 1024, "#,###,###") & " KB on disk."
                lblFullPath.Text = pImage.sFullPath
            Else
                'Clear everything and exit with an error message.
                lblWidth.Text = "Image file not found."
                lblFullPath.Text = pImage.sFullPath
                Exit Sub
            End If

            'load all the metadata. 
            Dim lMetaStatus As Integer
            ' A status of 0 is treated as success in the size check below.
            lMetaStatus = pImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)

            ' Only the three listed camera makes change the button caption; any other value leaves
            ' the previous caption in place.
            Select Case pImage.CameraMake
                Case clImage.eCameraMake.CameraMake_Nikon
                    btnCF.Text = "Shutter"
                Case clImage.eCameraMake.CameraMake_Canon
                    btnCF.Text = "CF"
                Case clImage.eCameraMake.CameraMake_Other
                    btnCF.Text = "N/A"
            End Select

            Dim elh As DevExpress.Xpo.XPCollection = pImage.Meta.EventLog
            ' The grid columns are cleared and rebuilt on each load, so the grid never gets
            ' duplicate columns; an empty event log unbinds the grid.
            If elh.Count > 0 Then
                gridHistoryControl.DataSource = elh
                gridHistory.Columns.Clear()
                Dim col As GridColumn
                col = gridHistory.Columns.Add("EventName")
                col.Caption = "Event Name"
                col.VisibleIndex = 0
                col = gridHistory.Columns.Add("EventType")
                col.Caption = "Event Type"
                col.VisibleIndex = 1
                col = gridHistory.Columns.Add("EventDate")
                col.Caption = "Event Date"
                col.VisibleIndex = 2
                col = gridHistory.Columns.Add("EventDescription")
                col.Caption = "Event Description"
                col.VisibleIndex = 3
            Else
                'clear the datagrid.
                gridHistoryControl.DataSource = Nothing
            End If

            ' A failed load, missing Meta, or zero width and height all fall through to the "no
            ' shooting data" text and jump past FoundHeightWidth. A positive width or height jumps
            ' to FoundHeightWidth instead.
            If (lMetaStatus <> 0) OrElse (pImage.Meta Is Nothing) Then
                'do nothing.
            ElseIf (pImage.Meta.Height > 0) OrElse (pImage.Meta.Width > 0) Then
                'If we have the information.
                GoTo FoundHeightWidth
            End If
            'we don't have the image size information.
            lblWidth.Text = "No shooting data found. Image uses " & sTemp
            GoTo NoHeightWidth

FoundHeightWidth:

            ' Reaching this point needs only one positive dimension, but the pixel text needs
            ' both; for example Width 0 and Height 3000 gives "Image resolution not stored".
            If pImage.Meta.Width > 0 And pImage.Meta.Height > 0 Then
                lblWidth.Text = Trim(Str(pImage.Meta.Width)) & " by " & Trim(Str(pImage.Meta.Height)) & " pixels. " & ControlChars.Cr & "It uses " & sTemp
            Else
                lblWidth.Text = "Image resolution not stored with image" & ControlChars.Cr & "It uses " & sTemp
            End If

NoHeightWidth:

            ' The GPS tab is enabled here by default and disabled again below when the image has
            ' no GPS data.
            tabProps.TabPages(2).Enabled = True

            ' Removing the data bindings keeps any earlier binding from driving these labels;
            ' their Text values are set directly below.
            lblEXIFArtist.DataBindings.Clear()
            lblEXIFCopyright.DataBindings.Clear()
            lblEXIFDescription.DataBindings.Clear()
            lblOrigDate.DataBindings.Clear()

            'EXIF specific
            If Not pImage.Meta.EXIF Is Nothing Then

                If Not pImage.Meta.EXIF.Artist Is Nothing Then
                    lblEXIFArtist.Text = pImage.Meta.EXIF.Artist
                Else
                    lblEXIFArtist.Text = ""
                End If
                If Not pImage.Meta.EXIF.Copyright Is Nothing Then
                    lblEXIFCopyright.Text = pImage.Meta.EXIF.Copyright
                Else
                    lblEXIFCopyright.Text = ""
                End If
                If pImage.Meta.EXIF.Description <> "" Then
                    lblEXIFDescription.Text = pImage.Meta.EXIF.Description
                Else
                    lblEXIFDescription.Text = ""
                End If
                If Not pImage.Meta.EXIF.DateTime Is Nothing Then
                    ' A missing DateTime clears the date label. Missing satellites and datum
                    ' below show N/A.
                    lblOrigDate.Text = pImage.Meta.EXIF.DateTime.ToString
                Else
                    lblOrigDate.Text = ""
                End If
                ' The shutter helper returns "" when there is no value, and the label then shows
                ' "unknown"; the f-stop and focal length below follow the same rule.
                If exifCode.displayNormalRational(pImage.Meta.EXIF.lShutter) <> "" Then
                    lblShutterSpeed.Text = exifCode.displayNormalRational(pImage.Meta.EXIF.lShutter) & "s"
                Else
                    lblShutterSpeed.Text = "unknown"
                End If

                Dim sFStopTemp As String
                If exifCode.displayRational(pImage.Meta.EXIF.lFStop) <> "" Then
                    sFStopTemp = "f" & exifCode.displayRational(pImage.Meta.EXIF.lFStop)
                Else
                    sFStopTemp = "unknown"
                End If

                If exifCode.displayExposureProgram(pImage.Meta.EXIF.Program) <> "" Then
                    'AUTO, APERTURE, SHUTTER, MANUAL
                    lblAperture.Text = sFStopTemp & ", " & exifCode.displayExposureProgram(pImage.Meta.EXIF.Program)
                Else
                    lblAperture.Text = sFStopTemp
                End If

                lblSharpening.Text = pImage.Meta.EXIF.Sharpen

                lblQuality.Text = pImage.Meta.EXIF.Quality

                If pImage.Meta.EXIF.NR <> "" Then
                    lblNR.Text = pImage.Meta.EXIF.NR
                Else
                    lblNR.Text = ""
                End If
                If pImage.Meta.EXIF.WB <> "" Then
                    lblWB.Text = pImage.Meta.EXIF.WB & " " & Str(pImage.Meta.EXIF.WBAdj)
                    ' The estimate is tried only when the white balance text begins with AUTO or
                    ' PRESET (in any case) and the model begins with the 8-character prefix
                    ' tested.
                    If (UCase(VB.Left(pImage.Meta.EXIF.WB, 4)) = "AUTO") Or (UCase(VB.Left(pImage.Meta.EXIF.WB, 6)) = "PRESET") Then
                        If UCase(VB.Left(pImage.Meta.EXIF.Model, 8)) = "NIKON D1" Then
                            'if there's a bias, this is actually capable of coming wiht onboard temperature information... 
                            'WhiteBalanceAdj + RBias + BBias
                            If pImage.Meta.EXIF.BiasArray_RBias > 1.8 And pImage.Meta.EXIF.BiasArray_BBias > 0 Then
                                ' Both biases must pass the check; for example an RBias of 2.1
                                ' gives (0.1 * 5000) + 4500 = 5000, so " or 5000K" is appended,
                                ' and 1.9 gives 4000.
                                WBMatch = ((pImage.Meta.EXIF.BiasArray_RBias - 2) * 5000) + 4500
                                lblWB.Text = lblWB.Text & " or " & Format(WBMatch, "####K")
                            End If
                        End If
                    End If
                Else
                    lblWB.Text = "unknown"
                End If

                lblColor.Text = pImage.Meta.EXIF.PrintColorSpace

                lblFocusMode.Text = pImage.Meta.EXIF.FocusMode

                lblAFSensor.Text = pImage.Meta.EXIF.AFPos

                lblDPI.Text = exifCode.displayRational(pImage.Meta.EXIF.lDPI)

                lblTone.Text = pImage.Meta.EXIF.Tone
                lblHue.Text = Format(pImage.Meta.EXIF.Hue, "")

                lblMeteringMode.Text = exifCode.displayMeteringMode(pImage.Meta, pImage.Meta.EXIF.MeteringMode)
                lblFlash.Text = exifCode.displayNikonFlash(pImage.Meta)

                If exifCode.displayRational(pImage.Meta.EXIF.lFocal) <> "" Then
                    lblFocalLength.Text = exifCode.displayRational(pImage.Meta.EXIF.lFocal) & "mm"
                Else
                    lblFocalLength.Text = "unknown"
                End If
                ' The standard ISO field is preferred, and the maker-specific ISO is used only
                ' when that field is not positive.
                If pImage.Meta.EXIF.Iso > 0 Then
                    lblISO.Text = exifCode.displayLong(pImage.Meta.EXIF.Iso)
                ElseIf pImage.Meta.EXIF.NikonISO > 0 Then
                    lblISO.Text = exifCode.displayShort(pImage.Meta.EXIF.NikonISO)
                Else
                    lblISO.Text = "unknown"
                End If

                'Altek does Altek::Exif::ExposureError: -3:-5
                'is EV diff, for easy exposure adjusting.

                If pImage.Meta.EXIF.lEComp.Numerator <> 0 Then
                    lblExposureComp.Text = exifCode.displayRational(pImage.Meta.EXIF.lEComp)
                Else
                    lblExposureComp.Text = "(none)"
                End If
                ' The exposure difference is shown only when both its denominator and its
                ' numerator are non-zero.
                If pImage.Meta.EXIF.lEDiff.Denominator <> 0 And pImage.Meta.EXIF.lEDiff.Numerator <> 0 Then
                    lblEDiff.Text = exifCode.displayRational(pImage.Meta.EXIF.lEDiff)
                Else
                    lblEDiff.Text = ""
                End If

                If Not pImage.Meta Is Nothing Then
                    sTemp = pImage.Meta.EXIF.Make
                    ' The model is appended only when it is non-empty, and the version only when a
                    ' model was appended.
                    If pImage.Meta.EXIF.Model <> "" Then
                        sTemp = sTemp & ", " & pImage.Meta.EXIF.Model
                        If pImage.Meta.EXIF.CameraVersion <> "" Then
                            sTemp = sTemp & ", " & pImage.Meta.EXIF.CameraVersion
                        End If
                    End If
                Else
                    sTemp = ""
                End If

                lblCamera.Text = sTemp
                'lots of useful info in cam tags... 

                lblLensInfo.Text = exifCode.displayLensInfo(pImage.Meta)


                ' A positive numeric serial is preferred, and the serial string (which btnCF_Click
                ' may have filled) is used only when there is none.
                If pImage.Meta.EXIF.SerialNumber > 0 Then
                    lblSerialNumber.Text = Str(pImage.Meta.EXIF.SerialNumber)
                ElseIf Not pImage.Meta.EXIF.SerialNumberString Is Nothing Then
                    If pImage.Meta.EXIF.SerialNumberString <> "" Then
                        lblSerialNumber.Text = pImage.Meta.EXIF.SerialNumberString
                    Else
                        lblSerialNumber.Text = ""
                    End If
                Else
                    lblSerialNumber.Text = ""
                End If

                If pImage.Meta.EXIF.OwnerName <> "" Then
                    lblOwner.Text = pImage.Meta.EXIF.OwnerName
                Else
                    lblOwner.Text = ""
                End If
                If pImage.Meta.EXIF.NikonDistance > 0 Then
                    'trying to calculate the height of the item being photoed...
                    Dim feet As Double
                    ' The stored distance is divided by 2.54 and then by 12 to get feet, and shown
                    ' as a range of plus or minus 10%; for example 305 gives 10.0 ft, shown as "9
                    ' - 11".
                    feet = (pImage.Meta.EXIF.NikonDistance / 2.54) / 12
                    ' The angle comes from 2 * atan(16 / (2 * focal)), in radians; with a focal
                    ' length of 50/1 it is about 0.317, so at 10 ft the image height is about 3.17
                    ' ft.
                    mpix = 2 * Math.Atan(16 / (2 * (pImage.Meta.EXIF.lFocal.Numerator / pImage.Meta.EXIF.lFocal.Denominator)))
                    'Visible height- multiply by distance)
                    lblDistance.Text = "Subject distance range: " & Format(feet * 0.9, "###.#") & " - " & Format(feet * 1.1, "###.#") & " feet. Image height is about: " & Format(mpix * feet, "##.##") & " feet."
                Else
                    lblDistance.Text = ""
                End If
            Else
                lblOwner.Text = ""
                lblDistance.Text = ""
                lblOrigDate.Text = ""
            End If

            ' When there is no distance text, the label shows the file path instead.
            If lblDistance.Text = "" Then
                lblDistance.Text = "Path: " & pImage.sFullPath
            End If

            'GPS specific* pImage.Meta.GPS:
            Try
                ' GPS errors are caught in their own block and reported with the False flag, so
                ' the IPTC section below still loads.
                If Not pImage.Meta.GPS Is Nothing Then
                    Dim gps As imageDB.GPSData
                    gps = pImage.Meta.GPS

                    tabProps.TabPages(2).Enabled = True
                    lblLongitude.Text = Format((gps.GPSLongitude), "####.###") & " degrees."

                    lblLatitude.Text = Format((gps.GPSLatitude), "####.###") & " degrees."

                    lblAltitude.Text = Format(gps.GPSAltitude, "#####") & " meters."

                    If Not gps.sGPSSatellites Is Nothing AndAlso gps.sGPSSatellites <> "" Then
                        lblSatelites.Text = gps.sGPSSatellites
                    Else
                        lblSatelites.Text = "N/A"
                    End If

                    If Not gps.sGPSMapDatum Is Nothing AndAlso gps.sGPSMapDatum <> "" Then
                        lblDatum.Text = gps.sGPSMapDatum
                    Else
                        lblDatum.Text = "N/A"
                    End If
                    gps = Nothing
                Else
                    tabProps.TabPages(2).Enabled = False
                    lblAltitude.Text = "(none recorded)"
                    lblLongitude.Text = "(none recorded)"
                    lblLatitude.Text = "(none recorded)"
                    lblSatelites.Text = "N/A"
                    lblDatum.Text = "N/A"
                End If
            Catch ex As Exception
                'Non-fatal.
                dpEx(ex, "GPS data missing", False)
            End Try

            ' Shared with CancelButton_Renamed_Click, which reloads this object's IPTC data to
            ' discard edits.
            exifCode.gOldEstruct = pImage.Meta

            ' Editing is enabled only in the Pro edition and only for files that IPTCisOkay
            ' accepts; in every other case the editor is loaded with the second flag True, as
            ' btnApply_Click does for the non-Pro edition.
            If DP.dpIsPro Then
                If exifCode.IPTCisOkay(pImage.sFullPath) Then
                    lblIPTC.Visible = False
                    lblIPTC.Text = "Click on a field to edit it."

                    btnIPTCCopy.Visible = True
                    ctlIPTCEdit.LoadImageInfo(pImage, False, False)
                Else
                    lblIPTC.Visible = True
                    lblIPTC.Text = "Image not currently supported  for IPTC"

                    ' btnIPTCCopy's handler calls ctlIPTCEdit.SetUserInfo(False), and here it is
                    ' reached through PerformClick before the editor is loaded.
                    btnIPTCCopy.PerformClick()
                    'clear the iptc information since it's not used by this file.
                    ctlIPTCEdit.LoadImageInfo(pImage, True, False)
                End If
            Else
                lblIPTC.Visible = True
                lblIPTC.Text = "Upgrade to Pro version to edit IPTC data."
                btnIPTCCopy.Visible = False
                ctlIPTCEdit.LoadImageInfo(pImage, True, False)
            End If

        Catch ex As Exception
            ' Any failure in the rest of the load is passed to dpEx with the True flag and leaves
            ' the labels partly updated.
            dpEx(ex, "Error loading properties for new image", True)
        End Try
    End Sub

    Private Sub PropsSetStatus(ByRef tmpImage As clImage)
        lblImageName.Text = tmpImage.sTitle
        ' Str puts a leading space before non-negative numbers, so lCurImage 0 with 5 images shows
        ' "# 1 of 5".
        lblImageNumber.Text = "#" & Str(lCurImage + 1) & " of" & Str(propsCollection.Count)
    End Sub


End Class
