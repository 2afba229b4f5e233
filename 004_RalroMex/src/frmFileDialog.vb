' A dialog that files a set of images into a destination folder by moving or copying them,
' renaming each by prefix and sequence number, by a name pattern, or keeping its own name. Init
' has to run first: it restores the saved options, builds cOurImages from the passed paths or from
' the current selection, copies it into cProcessImages and reads the folder's numbering. The OK
' button resolves the destination through pGetDest, walks cProcessImages, builds each new name and
' hands the file to clImage.MoveFile. Closing writes the chosen options back to the settings
' store.
Option Strict Off
Option Explicit On
Imports ADODB
Imports RalroMex.imgCode
Public Class frmFileDialog
	Inherits System.Windows.Forms.Form
	
	Dim sToDir As String
	Dim sPrefix As String
	Dim iStartNumber As Integer
	Dim bExternalSource As Boolean
	Dim lSequenceNumber As Integer
	Dim lSequenceNumberLength As Integer
	Dim sSequenceNumber As String
	Dim lSaveCell As Integer
	Dim fToFolder As System.IO.Directory
	'Our internal list of images to be filed:
	Dim cOurImages As New SortedList
	'The intermediate list of processed images
	Dim cProcessImages As New SortedList
	
	' Default values for when prefix and number are not already known (first image filed)
	Private Const DP_DEFAULT_IMAGE_PREFIX As String = "Img_"
	Private Const DP_DEFAULT_IMAGE_NUMBER As String = "0001"
	
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		AddHandler OKButton.Click, AddressOf OKButton_Click
	End Sub
	
	Private Sub btnFolderLocation_Click(eventSender As Object, eventArgs As EventArgs) Handles _btnFolderLocation_0.Click, _btnFolderLocation_1.Click
		' Both folder buttons share this handler, and each button's Tag holds the index of the
		' text box and option it drives.
		Dim Index As Short = CShort(CType(eventSender, System.Windows.Forms.Button).Tag)
		
		Try
			With dlgFolderLocation
				.BaseFolder.CSIDL = 0
				If System.IO.Directory.Exists(txtDestFolder(Index).Text) Then
					.SelectedFolder.PathName = txtDestFolder(Index).Text
				End If
				.CtlShow()
				
				If .SelectedFolder.PathName <> "" Then
					If System.IO.Directory.Exists(.SelectedFolder.PathName) Then
						txtDestFolder(Index).Text = .SelectedFolder.PathName
						' optDest is checked against its count before indexing, so a Tag with no
						' matching option only updates the text box.
						If (Index >= 0 AndAlso Index < optDest.Count()) Then
							optDest(Index).Checked = True
						End If
						' When we pick a new folder, re-initialize file numbering
						InitFileNumbering(txtDestFolder(Index).Text, DP_DEFAULT_IMAGE_PREFIX, DP_DEFAULT_IMAGE_NUMBER)
					Else
						MsgBox("You picked a folder: " & .SelectedFolder.PathName & " which does not exist.")
					End If
				End If
			End With
		Catch excep As System.Exception
			dpEx(excep, "Setting filing location", False)
		End Try
	End Sub
	
	
	Private Sub btnHelp_Click(eventSender As Object, eventArgs As EventArgs) Handles btnHelp.Click
		dpUtil.dpHelp.ShowTopic(Me, "Filing with RalroMex")
	End Sub
	
	
	Private Sub btnPatternHelp_Click(eventSender As Object, eventArgs As EventArgs) Handles btnPatternHelp.Click
		fileCode.filePatternHelp()
	End Sub
	
	Private Sub CancelButton_Renamed_Click(eventSender As Object, eventArgs As EventArgs) Handles CancelButton_Renamed.Click
		Close()
	End Sub
	
	Private Sub frmFileDialog_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
	End Sub
	
	Public Function Init(sPath As String, Optional aStrings As ArrayList = Nothing) As Boolean
		Try
			Me.Left = 200
			Me.Top = 100
			bBackgroundDisplay = False
			SetProgress("")
			
			'------------ Setup Options -----------
			Try
				Call stFileDialogLoad()
				LoadWindowPosition(Me)
				
				' A missing setting reads as -1 and falls to Case Else, so keeping the original
				' name (optRename3) is the default.
				Select Case CShort(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "file_images_rename_option", "-1")))
					Case 0
						optRename4.Checked = False
						optRename3.Checked = False
						optRename0.Checked = True
					Case 3
						optRename0.Checked = False
						optRename3.Checked = True
						optRename4.Checked = False
					Case 4
						optRename0.Checked = False
						optRename3.Checked = False
						optRename4.Checked = True
					Case Else
						optRename0.Checked = False
						optRename3.Checked = True
						optRename4.Checked = False
				End Select
				
				' The value 1 selects _optMoveCopy_1, which OKButton_Click treats as copy;
				' anything else means move.
				Select Case CShort(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "file_images_move_copy", "-1")))
					Case 1
						_optMoveCopy_1.Checked = True
					Case 0
						_optMoveCopy_0.Checked = True
					Case Else
						_optMoveCopy_0.Checked = True
				End Select
				
			Catch excep As Exception
				dpEx(excep, "reading File Dialog Settings", True)
			End Try

			'------------ Setup Default Folders -----------
			Try
				' An empty or nonexistent path falls back to getDirTree, and the result is checked
				' again below before it is shown.
				If (sPath <> "") AndAlso System.IO.Directory.Exists(sPath) Then
					sToDir = sPath
				Else
					sToDir = fileCode.getDirTree()
				End If
			Catch
				MsgBox("Error while initializing the folder paths in the File Dialog. Error # " & Str(Err.Number) & ", with description " & Err.Description)
			End Try

			If System.IO.Directory.Exists(sToDir) Then
				_txtDestFolder_0.Text = sToDir
			Else
				_txtDestFolder_0.Text = dpSettings_Renamed.sWorkingDir
			End If

			Dim sTempDestFolder As String = GetSetting(dpLicense_Renamed.AppName, "Folders", "save_file_folder", "")
			_txtDestFolder_1.Text = sTempDestFolder

			' Any value other than 0 or 1, including the -1 default, leaves both destination
			' options as they are.
			Select Case CShort(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "file_images_destination", "-1")))
				Case 0 ' File Cabinet
					_optDest_0.Checked = True
				Case 1 ' Last Saved Folder
					_optDest_1.Checked = True
			End Select

			' The check state is saved with Str, so it reads back as " 1" or " 0"; Val turns that
			' into 1 or 0, and a nonzero value is True.
			If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "file_images_subfolder", "")) Then
				chkSubFolder.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkSubFolder.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If

			txtSubFolder.Text = GetSetting(dpLicense_Renamed.AppName, "Settings", "file_images_subfolder_pattern", "%Y-%M-%D")

			txtImageRename.Text = GetSetting(dpLicense_Renamed.AppName, "Settings", "file_images_image_rename_pattern", "%Y%M%D-%H%N%S%s")

			'------------ Setup the list of files to be processed -----------
			cProcessImages = New SortedList
			' Both lists are replaced on every call, so a second Init does not keep images from an
			' earlier one.
			cOurImages = New SortedList
			lstSourceFiles.Items.Clear()
			
			If aStrings Is Nothing Then
				' Fills cOurImages with the selected images and keeps the returned value in
				' lSaveCell.
				lSaveCell = imgCode.pubImages.GetSelected(cOurImages)
				bExternalSource = False
			Else
				Dim lImageCounter As Integer = 1
				For Each sImage As String In aStrings
					Dim cImage As New clImage
					Call cImage.Init(sImage, True)
					' Keys come from a counter that starts at 1, so each image gets its own entry
					' in the sorted list.
					cOurImages.Add(dpKey(lImageCounter), cImage)
					lImageCounter += 1
				Next
				bExternalSource = True
			End If
			
			If cOurImages.Count > 0 Then
				' SortedList.Clone is shallow, so both lists hold the same clImage objects and
				' only the list itself is independent.
				cProcessImages = cOurImages.Clone()
				For Each tKvp As DictionaryEntry In cOurImages
					Dim tLclImage As clImage = tKvp.Value
					If tLclImage.sTitle IsNot Nothing Then
						lstSourceFiles.Items.Add(tLclImage.sTitle)
					End If
				Next
			End If
			
			' Initialize file numbering
			InitFileNumbering(sToDir, DP_DEFAULT_IMAGE_PREFIX, DP_DEFAULT_IMAGE_NUMBER)
			
			SetProgress("Ready to file: " & cProcessImages.Count.ToString & " images.")

			' If an exception reaches the outer Catch, the function ends without a Return and
			' gives the Boolean default False.
			Return True
		Catch excep As Exception
			dpEx(excep, "Initializing Filing Dialog", True)
		End Try
	End Function
	
	Private Sub InitFileNumbering(sDir As String, sDefPrefix As String, sDefNumber As String)
		' Try getting the current filing info for the destination:
		Dim sPrefix As System.Text.StringBuilder
		Dim sSequenceNumber As System.Text.StringBuilder
		' Passes the default prefix and number along with the folder when reading its stored
		' filing info.
		Call dpGetFilingInfo(sDir, sPrefix, DP_DEFAULT_IMAGE_PREFIX, sSequenceNumber, DP_DEFAULT_IMAGE_NUMBER)
		
		' If this directory hasn't been filed to, then initialize filing to our defaults ("Img_0001")
		'	Otherwise set prefix and number to whatever we find.
		Try
			' A stored number "0042" gives 42 with length 4. An empty one gives 0 with length 0,
			' which is raised to 4, so the box shows "0000".
			lSequenceNumber = Val(sSequenceNumber.ToString)
			lSequenceNumberLength = Len(sSequenceNumber.ToString)
			If lSequenceNumberLength = 0 Then lSequenceNumberLength = 4
			' A folder already filed under its own prefix switches the dialog to sequence
			' renaming. Setting optRename0 here also fires its CheckedChanged handler, which
			' rebuilds the list.
			If Not (sPrefix.ToString = DP_DEFAULT_IMAGE_PREFIX) And Not (sPrefix.ToString = "") Then
				optRename3.Checked = False
				optRename4.Checked = False
				optRename0.Checked = True
			End If
			txtFilingCode.Text = sPrefix.ToString
			' The zero-padding mask is as long as the stored number: 7 with length 4 shows as
			' "0007", and 12345 still shows in full.
			txtSequenceNumber.Text = Format(lSequenceNumber, New String("0"c, lSequenceNumberLength))
		Catch
			sSequenceNumber = New System.Text.StringBuilder("1")
		End Try
	End Sub
	
	
	Private Sub optDest_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles optDest.CheckedChanged
		' CheckedChanged fires for the button being cleared as well as the one being set, so only
		' the newly checked option acts.
		If eventSender.Checked Then
			Dim Index As Short = optDest.GetIndex(CType(eventSender, System.Windows.Forms.RadioButton))
			Select Case Index
				Case 0
				Case 1
					' Choosing the last-saved folder switches the dialog to copying.
					optMoveCopy(1).Checked = True
				Case 2
					optMoveCopy(1).Checked = True
				Case Else
			End Select
		End If
	End Sub
	
	Private Sub txtDestFolder_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtDestFolder.TextChanged
		Dim Index As Short = txtDestFolder.GetIndex(CType(eventSender, System.Windows.Forms.TextBox))
	End Sub
	
	''' <summary>
	''' Returns the folder to file into, or "" when the user declines to create a missing folder or
	''' leaves the sub-folder pattern empty. OKButton_Click stops on "".
	''' </summary>
	Private Function pGetDest() As String
		Dim lResponse As Integer
		Dim sDestDir As String
		Dim cImageMeta As New RalroMex.imageDB.ImageMetaData(DpDB.dbSession)
		Dim sTempSubFolder As String
		
		If optDest(0).Checked Then
			If System.IO.Directory.Exists(txtDestFolder(0).Text) Then
				sDestDir = txtDestFolder(0).Text
			Else
				lResponse = MsgBox("The File Cabinet folder: " & txtDestFolder(0).Text & " does not exist. Do you want " & dpLicense_Renamed.AppName & " to create it?", MsgBoxStyle.YesNo)
				If lResponse = MsgBoxResult.Yes Then
					dpMkDir(txtDestFolder(0).Text)
					sDestDir = txtDestFolder(0).Text
				Else
					sDestDir = ""
					pGetDest = sDestDir
					Exit Function
				End If
			End If
		ElseIf optDest(1).Checked Then
			If Not System.IO.Directory.Exists(txtDestFolder(1).Text) Then
				lResponse = MsgBox("The File Cabinet folder: " & txtDestFolder(1).Text & " does not exist. Do you want " & dpLicense_Renamed.AppName & " to create it?", MsgBoxStyle.YesNo)
				If lResponse = MsgBoxResult.Yes Then
					dpMkDir(txtDestFolder(1).Text)
				Else
					sDestDir = ""
					pGetDest = sDestDir
					Exit Function
				End If
			End If
			If chkSubFolder.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				If txtSubFolder.Text <> "" Then
					' The pattern is expanded once for the whole batch, against an empty metadata
					' object rather than any one image.
					sTempSubFolder = fileCode.fileNamePattern(txtSubFolder.Text, cImageMeta, "")
					' A leading backslash is removed because Path.Combine returns a rooted second
					' argument unchanged, which would drop the base folder.
					If Strings.Left(sTempSubFolder, 1) = "\" Then
						sTempSubFolder = Strings.Right(sTempSubFolder, Len(sTempSubFolder) - 1)
					End If
					If System.IO.Directory.Exists(System.IO.Path.Combine(txtDestFolder(1).Text, sTempSubFolder)) Then
					Else
						System.IO.Directory.CreateDirectory(System.IO.Path.Combine(txtDestFolder(1).Text, sTempSubFolder))
					End If
					sDestDir = System.IO.Path.Combine(txtDestFolder(1).Text, sTempSubFolder)
				Else
					MsgBox("Please specify a sub-folder pattern for " & dpLicense_Renamed.AppName & " to use, or de-select sub-folder creation.", MsgBoxStyle.Information)
					sDestDir = ""
					pGetDest = sDestDir
					Exit Function
				End If
			Else
				sDestDir = txtDestFolder(1).Text
			End If
			' Only the last-saved-folder option records its folder for the next session.
			SaveSetting(dpLicense_Renamed.AppName, "Folders", "save_file_folder", txtDestFolder(1).Text)
		End If
		' If neither destination is checked, sDestDir is still Nothing. VB compares Nothing equal
		' to "", so the caller treats that as no destination.
		Call dpUniqueAdd(resCode.fMain.listRecentFolders, sDestDir)
		pGetDest = sDestDir
	End Function
	
	Private Sub optRename0_CheckedChanged(sender As Object, e As EventArgs) Handles optRename0.CheckedChanged
		Dim cLclImage As clImage
		
		' Each change of rename option restores the full image list from cOurImages and refreshes
		' the list box to match.
		cProcessImages = cOurImages.Clone()
		lstSourceFiles.Items.Clear()
		For Each cLclImage In cProcessImages.Values
			lstSourceFiles.Items.Add(cLclImage.sTitle)
		Next
	End Sub
	
	Private Sub optRename3_CheckedChanged(sender As Object, e As EventArgs) Handles optRename3.CheckedChanged
		Dim cLclImage As clImage
		
		cProcessImages = cOurImages.Clone()
		lstSourceFiles.Items.Clear()
		For Each cLclImage In cProcessImages.Values
			lstSourceFiles.Items.Add(cLclImage.sTitle)
		Next
	End Sub
	
	
	''' <summary>
	''' Files the images: each is moved or copied into the destination, named by the chosen
	''' option (prefix and sequence number, name pattern, or its own name), and the next sequence
	''' number is kept in the folder's dpinfo.txt. The catalog path and the sidecars follow the
	''' file through clImage.MoveFile.
	''' </summary>
	Private Sub OKButton_Click(eventSender As Object, eventArgs As EventArgs)
		Dim sDest As String = pGetDest()
		Dim sNewName As String
		Dim lFiled As Integer
		If sDest = "" Then Exit Sub
		Dim bCopy As Boolean = _optMoveCopy_1.Checked
		sPrefix = txtFilingCode.Text
		lSequenceNumber = Val(txtSequenceNumber.Text)
		lSequenceNumberLength = Len(txtSequenceNumber.Text)
		' The length comes from the text as typed, so "0042" keeps four digits and "42" pads to
		' two.
		If lSequenceNumberLength = 0 Then lSequenceNumberLength = 4
		OKButton.Enabled = False
		Try
			For Each cLclImage As clImage In cProcessImages.Values
				If optRename0.Checked Then
					' Every try advances the counter. With prefix "Img_" at 42 and Img_0042.jpg
					' already present, the image becomes Img_0043.jpg and the counter ends at 44,
					' one past the name used.
					Do
						sNewName = System.IO.Path.Combine(sDest, sPrefix & Format(lSequenceNumber, New String("0"c, lSequenceNumberLength)) & System.IO.Path.GetExtension(cLclImage.sFullPath))
						lSequenceNumber = lSequenceNumber + 1
					Loop While System.IO.File.Exists(sNewName)
				ElseIf optRename4.Checked Then
					' Loads the image's metadata before the rename pattern is expanded against it.
					cLclImage.MetaLoad(DpDB.dbSession, False, True, False, True)
					sNewName = System.IO.Path.Combine(sDest, fileCode.fileNamePattern(txtImageRename.Text, cLclImage.Meta, cLclImage.sFullPath) & System.IO.Path.GetExtension(cLclImage.sFullPath))
				Else
					sNewName = System.IO.Path.Combine(sDest, System.IO.Path.GetFileName(cLclImage.sFullPath))
				End If
				' Pattern names and original names can collide with existing files, so dpMakeName
				' is asked for another name in the same folder.
				If System.IO.File.Exists(sNewName) Then sNewName = dpMakeName(sDest, System.IO.Path.GetFileName(sNewName))
				SetProgress("Filing: " & cLclImage.sTitle)
				' Only files that MoveFile reports as filed are counted and recorded in the
				' statistics.
				If cLclImage.MoveFile(sNewName, bCopy, True, "") Then
					lFiled = lFiled + 1
					gStats.ImageFile(True)
				End If
			Next
			' Only sequence renaming stores the counter, which is already one past the last name
			' tried.
			If optRename0.Checked Then dpSetFilingInfo(sDest, sPrefix, Format(lSequenceNumber, New String("0"c, lSequenceNumberLength)))
			SetProgress("Filed " & lFiled.ToString & " images.")
			' The image view is redisplayed only when the images came from its own selection, not
			' from a passed list.
			If Not bExternalSource Then imgCode.pubImages.DisplayFolder("", True)
			Close()
		Catch excep As Exception
			dpEx(excep, "Filing images to: " & sDest, True)
		Finally
			' Runs even after Close, so the button is enabled again after a failure.
			OKButton.Enabled = True
		End Try
	End Sub
	Private Sub SetProgress(ByRef sMessage As String)
		lblProgress.Text = sMessage
		' Refresh redraws the label at once, so the message shows while filing is still in
		' progress.
		lblProgress.Refresh()
	End Sub
	
	Private Sub _txtDestFolder_0_Click(sender As Object, e As EventArgs) Handles _txtDestFolder_0.Click
		_optDest_0.Checked = True
	End Sub
	
	Private Sub _txtDestFolder_1_Click(sender As Object, e As EventArgs) Handles _txtDestFolder_1.Click
		_optDest_1.Checked = True
	End Sub
	
	Private Sub txtImageRename_TextChanged(sender As Object, e As EventArgs) Handles txtImageRename.TextChanged
		' Any change to the pattern text, including one made in code, selects pattern renaming.
		optRename4.Checked = True
	End Sub
	
	Private Sub frmFileDialog_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If optRename0.Checked Then SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_rename_option", "0")
		If optRename3.Checked Then SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_rename_option", "3")
		If optRename4.Checked Then SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_rename_option", "4")
		If _optDest_0.Checked Then SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_destination", "0")
		If _optDest_1.Checked Then SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_destination", "1")
		If _optMoveCopy_0.Checked Then SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_move_copy", "0")
		If _optMoveCopy_1.Checked Then SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_move_copy", "1")
		' Str writes the numeric check state, which Init reads back with Val.
		SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_subfolder", Str(chkSubFolder.CheckState))
		SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_subfolder_pattern", txtSubFolder.Text)
		SaveSetting(dpLicense_Renamed.AppName, "Settings", "file_images_image_rename_pattern", txtImageRename.Text)

		SaveWindowPosition(Me)

		gfRenameOnly = False
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub
End Class
