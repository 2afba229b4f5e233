' Drives an image properties dialog: it picks which images the dialog pages through, previews the
' current one, steps forward through that set, writes edited IPTC captions back, fills a history
' grid from stored metadata and exports the current image to a monitored folder with a sidecar.
' propsCollection, lCurImage, lCurImageIndex and pImage act as a shared cursor: PropPreviewLoad
' sets it, btnNext_Click advances it, and the other handlers work on pImage. propQuerySave runs
' before the dialog leaves the current image (OK, Next, export), so pending IPTC edits are written
' or dropped before pImage changes.
Option Strict Off
Option Explicit On 
Imports RalroMex.imageDB
Imports RalroMex.dpProfileTypeEnum
Imports RalroMex.Submissions
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Web.Mail
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports RalroMex.imageMeta
Imports System.Collections.Generic
Imports System.IO
Imports Atalasoft.Imaging.Codec

Partial Friend Class frmImageProperties
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	

#End Region 
	
	
	
	''' <summary>
	''' Pending IPTC edits on the current image are handled first through propQuerySave, then
	''' WriteLists pushes the editor's lists to the image before the dialog closes.
	''' </summary>
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        
		'store previous IPTC data...
		propQuerySave(ctlIPTCEdit, pImage)

        'Write lists to image...
        ctlIPTCEdit.WriteLists()
		
		If bChanged Then
            Dim ans As MsgBoxResult
            Dim lErr As Short

            MsgBox("Currently unable to save EXIF Attributes into the file.", MsgBoxStyle.Information)
            Me.Close()

            ans = MsgBox("You have modified some of the file info.  Do you wish to save it?", MsgBoxStyle.YesNo)

            If ans = MsgBoxResult.Yes Then

                If lErr <> 0 Then
                    MsgBox("Error: " & Str(lErr) & " writing comments: " & Err.Description & " trying to save over existing file...")
                    If lErr <> 0 Then
                        MsgBox("Can't save either.  Error: " & Str(lErr))
                    End If

                End If
            End If
        End If

        bChanged = False
		Me.Close()
	End Sub
	''' <summary>
	''' Chooses the set to browse: nothing selected browses all images from entry 0, one selected
	''' browses all images starting at that image's grid cell, several selected browses only the
	''' selection from entry 0. Returns the image shown, or Nothing when the set is empty or an
	''' early error occurs.
	''' </summary>
	Public Function PropPreviewLoad() As clImage
		Dim tmpImage As clImage
		Dim lLastPage As Integer

        On Error GoTo ErrorHandler

        Me.ctlImagePreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit

        If propsCollection.Count > 0 Then
            propsCollection.Clear()
        End If

        imgCode.pubImages.GetSelected(propsCollection)
        
        ' Example: one image selected in grid cell 5 gives lLastPage = 5, so entry 5 of the full
        ' GetAll list is shown; this relies on grid cell order matching GetAll order.
        Select Case propsCollection.Count

            Case 0
                imgCode.pubImages.GetAll(propsCollection, True)
                bSelectedMode = False
                lLastPage = 0
            Case 1
                Dim tmpSelectedImage As clImage

                tmpSelectedImage = propsCollection.GetByIndex(0)
                ' The key is taken from the selected image before the collection is cleared and
                ' refilled with all images.
                lCurImageIndex = tmpSelectedImage.lIndex
                propsCollection.Clear()
                imgCode.pubImages.GetAll(propsCollection, True)
                lLastPage = imgCode.pubImages.ImgList.FirstSelectedCell()
                bSelectedMode = False
            Case Else
                bSelectedMode = True

                lLastPage = 0
        End Select

        If propsCollection.Count > 0 Then
            ' lCurImage is the position in propsCollection, while lCurImageIndex is the key stored
            ' for that position.
            tmpImage = propsCollection.GetByIndex(lLastPage)
            imgCode.gImage = tmpImage
            lCurImageIndex = propsCollection.GetKey(lLastPage)
            lCurImage = lLastPage

            ' From here on, preview failures are skipped with Resume Next, so the function still
            ' returns tmpImage even when no preview could be loaded.
            On Error GoTo ErrorHandler1


            imgCode.imgLoadPreview(m_ctlImage, tmpImage)

            Me.ctlImagePreview.Image = m_ctlImage.Image


            PropPreviewLoad = tmpImage
        End If

        Exit Function

' Errors before the preview step are reported and the function returns Nothing.
ErrorHandler:
        DP.dpError("Loading image preview")

        Exit Function


ErrorHandler1:
        Resume Next

        Exit Function

    End Function


    ''' <summary>
    ''' Moves only forward and only while entries remain: with 4 items and lCurImage = 2 it shows
    ''' entry 3, and at entry 3 it does nothing.
    ''' </summary>
    Private Sub btnNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnNext.Click
        Dim tmpDisplayInfo As imgCode.imgDisplayInfo
        Dim tmpImage As clImage
        Dim tmpPreview As String
        Dim bLast As Short
        Dim tmpMeta As ImageMetaData
        Dim lItems As Integer

        tmpDisplayInfo.outputType = "Monitor"


        ' IPTC edits are settled for the image being left, before pImage is replaced further down.
        propQuerySave(ctlIPTCEdit, pImage)

        lItems = propsCollection.Count

        If lCurImage < (lItems - 1) Then
            lCurImage = lCurImage + 1

            tmpImage = propsCollection.GetByIndex(lCurImage)
            lCurImageIndex = tmpImage.lIndex


            tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)


            tmpPreview = imgCode.imgPreviewPath(tmpImage.sFullPath)

            ' A MetaLoad result of 0 counts as success, and only then is the metadata passed to
            ' LoadFile.
            bLast = tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            If bLast = 0 Then
                tmpMeta = tmpImage.Meta
            Else
                tmpMeta = Nothing
            End If

            ' A cached preview file is used only when a path exists and imgPreviewOkay accepts it;
            ' otherwise a thumbnail is built from the source file.
            If tmpPreview <> "" Then
                If imgCode.imgPreviewOkay(tmpImage.sFullPath, Nothing) Then
                    bLast = m_ctlImage.Load(tmpPreview, CType(1, JpegScaleFactor))
                Else
                    bLast = tmpImage.LoadFile(m_ctlImage, 0, imgCode.imageType.dp_image_thumb_any, tmpDisplayInfo, False, False, tmpMeta, False)
                End If
            Else
                bLast = tmpImage.LoadFile(m_ctlImage, 0, imgCode.imageType.dp_image_thumb_any, tmpDisplayInfo, False, False, tmpMeta, False)
            End If

            ' On a nonzero load result an empty image is shown, so the previous image's preview
            ' does not stay on screen.
            If bLast = 0 Then
                Me.ctlImagePreview.Image = m_ctlImage.Image
            Else
                Me.ctlImagePreview.Image = New Atalasoft.Imaging.AtalaImage
            End If

            ' The dialog fields are filled before pImage is reassigned and the status is set, so
            ' all three describe the new image.
            PropsDialogLoad(tmpImage)

            pImage = tmpImage

            PropsSetStatus(tmpImage)
        Else

            Exit Sub
        End If


    End Sub
	Private WriteOnly Property Editing() As Boolean

        Set(ByVal Value As Boolean)


        End Set
    End Property

    ''' <summary>
    ''' Just stores and returns mvar_Tab.
    ''' </summary>
    Public Property TabMode() As Short
        Get
            TabMode = mvar_Tab
        End Get
        Set(ByVal Value As Short)
            mvar_Tab = Value
        End Set
    End Property
	''' <summary>
	''' Returns True only when saving was chosen and WriteIPTC returned -1; it returns False when
	''' the editor reports no changes, the user declines or the write fails. The write goes through
	''' pImage, and tmpImage supplies only the title in the prompt.
	''' </summary>
	Private Function propQuerySave(ByRef ctlIPTCEdit As ctlIPTCEditor, ByRef tmpImage As clImage, Optional ByRef bForce As Boolean = False) As Boolean
		Dim sTitle As String
		Dim ans As Integer
		Dim bSave As Boolean
		
		'
		'  check to see if the IPTC data got changed before clicking next/using OK
		'
		If ctlIPTCEdit.GetImageInfo Then
			
			If bForce = False Then

                ' A nonzero auto_apply_iptc setting (default "0") saves without asking.
                If Val(VB.GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "auto_apply_iptc", "0")) Then
                    bSave = True
                Else
                    sTitle = tmpImage.sTitle
                    ans = MsgBox("You have edited the IPTC captioning information for " & sTitle & ". Do you wish to save it?", MsgBoxStyle.YesNo)

                    If ans = MsgBoxResult.Yes Then
                        bSave = True
                    Else
                        bSave = False
                    End If
                End If
			Else
				' bForce skips both the setting and the prompt.
				bSave = True
			End If
			
			If bSave Then
				ans = pImage.WriteIPTC(exifCode.gOldEstruct, exifCode.gNewEstruct, False, True, False)
				
				If ans = -1 Then
					propQuerySave = True
				End If
            End If

			' Edit flags are cleared whether or not the data was saved, so declining drops the
			' edits instead of asking again later.
			ctlIPTCEdit.ClearEditFlags()

		Else

		End If
		
	End Function

    Private Sub btnLoadIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTC.Click

        ctlIPTCEdit.IPTCLoad()

    End Sub

    Private Sub btnSaveIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTC.Click

        ctlIPTCEdit.IPTCSave()

    End Sub


    Private Sub tabHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabHistory.Click

        MsgBox("Clicked on History Tab!")
    End Sub

    ''' <summary>
    ''' Only the History tab does any work: it looks up the image's stored metadata and binds its
    ''' event log to the grid.
    ''' </summary>
    Private Sub tabProps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabProps.SelectedIndexChanged
        Dim tmpGridData As DevExpress.Xpo.XPCollection
        Dim tmpMeta As ImageMetaData

        Select Case tabProps.SelectedTab.Text

            Case "History"

                Try

                    ' The counter goes up before waiting on MetaSaveLock and comes down in
                    ' Finally, so it tracks lookups in progress even if FindObject throws.
                    DP.MetaSaveCount = DP.MetaSaveCount + 1
                    SyncLock DP.MetaSaveLock
                        Try

                            ' The path is lowercased, so only records stored under the lowercase
                            ' full path match.
                            tmpMeta = DP.DPDB.dbSession.FindObject(GetType(ImageMetaData), New DevExpress.Xpo.BinaryOperator("FullPath", LCase(pImage.sFullPath), DevExpress.Xpo.BinaryOperatorType.Equal), False)

                        Finally
                            DP.MetaSaveCount = DP.MetaSaveCount - 1
                        End Try
                    End SyncLock

                    ' With no stored record, the grid keeps whatever it showed before.
                    If Not tmpMeta Is Nothing Then
                        tmpGridData = tmpMeta.EventLog

                        ' Limits the grid to these four event columns.
                        tmpGridData.DisplayableProperties = "EventName;EventType;EventDate;EventDescription"
                        Me.gridHistoryControl.DataSource = tmpGridData
                    End If
                    '
                Catch ex As System.Exception

                    DP.dpEx(ex, "Error adding Event to image: " & pImage.sFullPath, True)

                End Try

        End Select

    End Sub

    Private Sub tabProps_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles tabProps.QueryContinueDrag

    End Sub

    ''' <summary>
    ''' Export: IPTC edits are saved without a prompt and the metadata is saved. The editor is
    ''' reloaded when IPTC was written, then a JPEG copy and a sidecar are produced in the monitored
    ''' folder.
    ''' </summary>
    Private Sub btnLiberty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiberty.Click
        Dim x As Integer
        Dim bResult As Boolean

        Cursor.Current = Cursors.WaitCursor

        Try

            'now we want to save changes and/or remake sidecar...
            bResult = propQuerySave(ctlIPTCEdit, pImage, True)

            pImage.MetaSave()

            If bResult Then
                '
                'now we want to load or re-load the image info int he backend structures...
                '
                PropsDialogLoad(pImage)

                'RE-load our meta data in here...
                If DP.dpIsPro() Then
                    ' The two editions differ only in the second argument; a result of 0 is
                    ' reported as a reload failure.
                    x = ctlIPTCEdit.LoadImageInfo(Nothing, False, False)
                Else
                    x = ctlIPTCEdit.LoadImageInfo(Nothing, True, False)
                End If

                If x = 0 Then
                    MsgBox("Error reloading image data for: " & pImage.sTitle)
                Else
                    bEdited = False
                End If

                bEdited = False
            End If

            ' The folder defaults to the working directory; a missing folder stops the export
            ' after the IPTC and metadata saves but before any file is written.
            Dim strMonitorFolder As String = VB.GetSetting(DP.dpLicense_Renamed.AppName, "Liberty", "Monitored Folder", DP.dpSettings_Renamed.sWorkingDir)

            If strMonitorFolder Is Nothing OrElse Directory.Exists(strMonitorFolder) = False Then
                MsgBox("Invalid Liberty monitoring folder chosen. Please enter the correct path in Tools->Options.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If


            ' The output keeps the source file name, placed in the monitored folder.
            Dim strDestLiberty As String = Path.Combine(strMonitorFolder, Path.GetFileName(pImage.sFullPath))


            'Always make sure there's this destination tempfile here...
            Dim pOutput As New DP_Submission_Settings

            ' Batch web output as an EXIF JPEG at quality 80, bounded to 2000 by 2000 pixels.
            pOutput.bAutoLevel = False
            pOutput.bBatch = True
            pOutput.bCopyRaw = False
            pOutput.bInterpolateLanczos = False
            pOutput.bPreview = False
            pOutput.bSharpenAdaptive = False
            pOutput.bWeb = True
            pOutput.eFormat = DP_Image_Format.DP_EXIF_JPEG
            pOutput.lQuality = 80
            pOutput.lResize = 2000
            pOutput.MaxHeight = 2000
            pOutput.MaxWidth = 2000

            pImage.ProcessImage(strDestLiberty, pOutput, Nothing, Nothing, Nothing)

            ' The sidecar is written after the image is processed and is keyed to the destination
            ' path.
            pImage.WriteLibertySideCar(strDestLiberty)

            MsgBox("Processed image: " & pImage.sFullPath & " into file: " & strDestLiberty)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to process image: " & pImage.sFullPath, True)
        Finally
            ' Runs on every path, including the early Exit Sub inside the Try, so the wait cursor
            ' never stays.
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Saves the window position whenever the dialog closes, whichever button closed it.
    ''' </summary>
    Private Sub frmImageProperties_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        State.SaveWindowPosition(Me)
    End Sub
End Class
