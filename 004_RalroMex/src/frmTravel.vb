' Lets the user copy a server folder tree onto a notebook before a trip and bring images back to
' the server afterwards, using the ctlSync control and handling its Notify events. The Travel
' button (btnClone) calls Replicate from the server folder to the notebook folder. The Return
' button (btnSync) counts the notebook's files, then calls Synchronize from the notebook folder to
' the server folder, copying or moving depending on chkCopyReturn. While either call runs,
' ctlSync_Notify fires for folders and files, updates the shared counters and help text, and does
' each file transfer itself through clImage. init must run first to load the folder paths, and
' each button resets the counters and conflict flags before its run and reads them afterwards.
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmTravel
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The instance created inside DefInstance becomes the default instance. Otherwise the first
	''' instance of the start-up form becomes it, and any failure of that check is ignored.
	''' </summary>
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		InitializeComponent()
	End Sub

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmTravel
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Creates a fresh form when there is no default instance or the previous one has been
	''' disposed, so callers always get a usable instance.
	''' </summary>
	Public Shared Property DefInstance() As frmTravel
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmTravel
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmTravel)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

    ''' <summary>
    ''' pFCFolder holds the current File Cabinet location and decides which folder box shows its
    ''' marker label.
    ''' </summary>
    Dim pFCFolder As String
    Dim pServerFolder As String
    Dim pNotebookFolder As String

    Dim bAutoFileSet As Boolean
    ''' <summary>
    ''' Set to "Clone" or "Sync" before each control call, so ctlSync_Notify can choose its progress
    ''' wording.
    ''' </summary>
    Dim pCommand As String

    ''' <summary>
    ''' These counters are filled by ctlSync_Notify during a run and read in the button handlers
    ''' once the run returns.
    ''' </summary>
    Dim pFolderCounter As Integer
    Dim pFolderTotal As Integer
    Dim pFileCount As Integer 'number of files
    Dim pFileKBytes As Integer 'in k-Bytes, how big are the files?


    Private Sub btnClone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClone.Click
        Dim lDoIt As Integer

        With Me
            ' readFolder returns "" and shows a message when the folder is missing, so a missing
            ' folder stops the command before the control is given any path.
            If .readFolder("Server") <> "" Then ctlSync.SetSourcePath(.readFolder("Server")) Else Exit Sub
            If .readFolder("Notebook") <> "" Then ctlSync.SetTargetPath(.readFolder("Notebook")) Else Exit Sub

            lDoIt = MsgBox("About to copy folder structure from: " & .readFolder("Server") & " to: " & .readFolder("Notebook") & ". Do you want to continue?", MsgBoxStyle.YesNo)
            If lDoIt = MsgBoxResult.No Then Exit Sub

            pFolderCounter = 0
            pFolderTotal = 0

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            pCommand = "Clone"

            ' lDoIt is an Integer, so True compares as -1 here, and only a return of -1 counts as
            ' success.
            lDoIt = ctlSync.Replicate()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            If lDoIt = True Then
                lblHelp.Text = "Folders successfully created on your notebook computer. " & Str(pFolderCounter) & " new folders were created. You have " & Str(pFolderTotal) & " folders and sub-folders in your filing tree."

                lDoIt = MsgBox("Do you want to change your File Cabinet folder to: " & .readFolder("Notebook") & " while you're traveling?", MsgBoxStyle.YesNo)
                If lDoIt = MsgBoxResult.Yes Then
                    ' Checked again because readFolder shows its own message and returns "" when
                    ' the folder has disappeared.
                    If System.IO.Directory.Exists(.readFolder("Notebook")) Then
                        .pNotebookFolder = .readFolder("Notebook")
                        dpUtil.FC.Location = pNotebookFolder
                        pFCFolder = pNotebookFolder
                        fMain.SetFilingLocation(.readFolder("Notebook"))
                        lblFCServer.Visible = False
                        lblFCNotebook.Visible = True
                    Else
                        MsgBox("You've tried to set your File Cabinet folder to: " & .readFolder("Notebook") & " which doesn't exist. Setting ignored.", MsgBoxStyle.Information)
                    End If
                Else
                    If .readFolder("Notebook") <> "" Then .pNotebookFolder = .readFolder("Notebook")
                End If


            Else
                MsgBox("Replicate failed", MsgBoxStyle.OKOnly)
            End If

            ' Zeroed so that counts from a later Return run are not mixed with this one.
            pFolderCounter = 0
            pFolderTotal = 0

        End With

    End Sub

	''' <summary>
	''' Hovering over the button only replaces the help text. The computed button and mouse values
	''' are not used.
	''' </summary>
	Private Sub btnClone_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnClone.MouseMove
		Dim Button As Short = eventArgs.Button\&H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys\&H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		lblHelp.Text = "The Travel command duplicates your Server folders to your notebook computer, so you can easily file your images accurately while you are traveling. No files are copied or folders are removed. But any Server folders which are not on your notebook  are created for you to use when filing your images."
	End Sub

	Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	Private Sub btnFolderLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFolderLocation.Click
		Dim imgFolder As System.Windows.Forms.TextBox
		' btnFolderLocation is a control array: index 0 edits the server box and index 1 edits the
		' notebook box.
		Dim Index As Short = btnFolderLocation.GetIndex(eventSender)

		On Error GoTo Err_Handler
		Select Case Index
			Case 0
				imgFolder = txtServerFolder
			Case 1
				imgFolder = txtNotebookFolder
		End Select
		With dlgFolderLocation
			.BaseFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDesktop
			' The dialog opens at the folder already in the box only when that folder still
			' exists. Otherwise it opens at the desktop root.
			If System.IO.Directory.Exists(imgFolder.Text) Then .SelectedFolder.PathName = imgFolder.Text
			.CtlShow()
			If System.IO.Directory.Exists(.SelectedFolder.PathName) Then
				imgFolder.Text = .SelectedFolder.PathName
				lblFCServer.Visible = False
				lblFCNotebook.Visible = False
				' Both markers are hidden first, and then only the edited box's marker is shown,
				' and only if the chosen path equals the File Cabinet location.
				If imgFolder.Text = pFCFolder Then
					Select Case Index
						Case 0

							lblFCServer.Visible = True
						Case 1
							lblFCNotebook.Visible = True
					End Select
				End If
			Else
				MsgBox("You picked a folder: " & .SelectedFolder.PathName & " which does not exist.")
			End If
		End With
		Exit Sub

Err_Handler: 
		dpError("Folder Location Button")
	End Sub

	Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
		dpUtil.dpHelp.ShowTopic((Me), "TravelingwithRalroMex")
	End Sub

	Private Sub btnSync_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSync.Click
		On Error GoTo Err_Handler
		Dim fInfo As folderInfo
		' The Return command runs in the opposite direction to Travel: the notebook folder is the
		' source and the server folder is the target.
		If Me.readFolder("Server") <> "" Then ctlSync.SetSourcePath(Me.readFolder("Notebook")) Else Exit Sub
		If Me.readFolder("Notebook") <> "" Then ctlSync.SetTargetPath(Me.readFolder("Server")) Else Exit Sub

		Dim lDoIt As Integer
		pFileCount = 0
		pFileKBytes = 0

		With Me
			' Counts every file under the notebook folder, including subfolders, so the
			' confirmation can show totals. For example, 1234567 bytes shows as "1,234,567" and 5
			' bytes shows as "005".
			CountFolders(New System.IO.DirectoryInfo(.readFolder("Notebook")), fInfo)

			' Checked means copy (Synchronize(0)). Unchecked means move (Synchronize(1)). With no
			' files to transfer, the command shows a message and stops.
			If chkCopyReturn.CheckState = System.Windows.Forms.CheckState.Checked Then
				If fInfo.lCount > 0 Then lDoIt = MsgBox("About to Copy " & Format(fInfo.lCount, "###,##0") & " files, containing " & Format(fInfo.lbytes, "###,###,###,000") & " bytes from: " & .readFolder("Notebook") & " to: " & .readFolder("Server") & ". Do you want to continue?", MsgBoxStyle.YesNo) Else MsgBox("No images found in the travel location to copy to your File Cabinet.") : Exit Sub
				If lDoIt = MsgBoxResult.No Then Exit Sub

				' The conflict prompt in ctlSync_Notify is asked at most once per run, so its
				' answer is cleared before each Synchronize.
				bAsked = False
				bRenameOnConflict = False

				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				pCommand = "Sync"
				lDoIt = ctlSync.Synchronize(0)
				If lDoIt = True Then
					lblHelp.Text = "Images successfully uploaded. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "##,###,###,###") & "K bytes of data."
					lDoIt = MsgBox("Do you want to change your File Cabinet folder to: " & .readFolder("Server") & " now that you've returned?", MsgBoxStyle.YesNo)
					If lDoIt = MsgBoxResult.Yes Then
						If System.IO.Directory.Exists(.readFolder("Server")) Then
							.pServerFolder = .readFolder("Server")
							dpUtil.FC.Location = pServerFolder
							fMain.SetFilingLocation((.readFolder("Server")))
							pFCFolder = pServerFolder
							lblFCServer.Visible = True
							lblFCNotebook.Visible = False
						Else
							MsgBox("You've tried to set your File Cabinet folder to: " & .readFolder("Server") & " which doesn't exist. Setting ignored.", MsgBoxStyle.Information)
						End If
					Else
						If System.IO.Directory.Exists(.readFolder("Server")) Then .pServerFolder = .readFolder("Server")
					End If
				Else
					lblHelp.Text = "Image upload terminated with an error. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "##,###,###,###") & "K bytes of data."
				End If

				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			Else
				If fInfo.lCount > 0 Then lDoIt = MsgBox("About to Move " & Format(fInfo.lCount, "###,##0") & " files containing " & Format(fInfo.lbytes, "###,###,###,000") & " bytes from: " & .readFolder("Notebook") & " to: " & .readFolder("Server") & ". Do you want to continue?", MsgBoxStyle.YesNo) Else MsgBox("No images found in the travel location to move to your File Cabinet.") : Exit Sub
				If lDoIt = MsgBoxResult.No Then Exit Sub

				bAsked = False
				bRenameOnConflict = False

				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				pCommand = "Sync"
				' The move branch asks about switching the File Cabinet whether or not the move
				' succeeded. It leaves pFCFolder and pServerFolder unchanged.
				lDoIt = ctlSync.Synchronize(1)
				If lDoIt = True Then
					lblHelp.Text = "Images successfully uploaded. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "###,###,###,##0") & "K bytes of data."
				Else
					lblHelp.Text = "Image upload terminated with an error. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "###,###,###,###") & "K bytes of data."
				End If

				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				lDoIt = MsgBox("Do you want to change your File Cabinet folder to: " & .readFolder("Server") & " now that you've returned?", MsgBoxStyle.YesNo)
				If lDoIt = MsgBoxResult.Yes Then
					If System.IO.Directory.Exists(.readFolder("Server")) Then
						dpUtil.FC.Location = .readFolder("Server")
						fMain.SetFilingLocation((.readFolder("Server")))
						lblFCServer.Visible = True
						lblFCNotebook.Visible = False
					Else
						MsgBox("You've tried to set your File Cabinet folder to: " & .readFolder("Server") & " which doesn't exist. Setting ignored.", MsgBoxStyle.Information)
					End If
				End If
			End If
		End With
		Exit Sub

' Any runtime error in this handler skips the failing statement and continues with the next one.
Err_Handler: 
		Resume Next
	End Sub

	Private Sub btnSync_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnSync.MouseMove
		Dim Button As Short = eventArgs.Button\&H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys\&H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		lblHelp.Text = "The Return command files the images from your trip into their appropriate permanent folders on your Server. Assuming you have used the Travel command before leaving, your traveling folders will mimic your Server folders and the images can easily be renamed and filed. New folders  you have created on your trip will also be created on the server automatically."
	End Sub

	''' <summary>
	''' Runs for each folder and file event that ctlSync raises during Replicate or Synchronize.
	''' After doing its own transfer it calls ChangeDestination with "".
	''' </summary>
	Private Sub ctlSync_Notify(ByVal eventSender As System.Object, ByVal eventArgs As AxDPSYNCLib._DDPSyncEvents_NotifyEvent) Handles ctlSync.Notify
		Dim lAction As SyncEvent
		Dim lDoIt As Boolean
		Dim lDoIt1 As Integer
		Dim lFolder As String
		Dim lImg As New clImage
		Dim lPrefix As System.Text.StringBuilder, lNumber As System.Text.StringBuilder
		Dim lExt As String
		On Error GoTo Err_Handler


		' Info files are passed over whether they appear as source or destination.
		If dpIsInfoFile(eventArgs.pSrc) Or dpIsInfoFile(eventArgs.pDest) Then
			ctlSync.ChangeDestination("")
			Exit Sub
		End If

		lAction = eventArgs.type
		Select Case lAction
			Case SyncEvent.DIR_ENTER
				' DIR_ENTER counts every folder visited, and DIR_CREATE counts only new ones.
				' Together they give the Travel summary of new folders out of the total.
				If pCommand = "Sync" Then lblHelp.Text = "Uploading folder: " & eventArgs.pSrc Else lblHelp.Text = "Verifying folder: " & eventArgs.pDest
				pFolderTotal = pFolderTotal + 1
			Case SyncEvent.DIR_EXIT
				lDoIt = False
			Case SyncEvent.DIR_CREATE
				pFolderCounter = pFolderCounter + 1
				lblHelp.Text = "Creating folder: " & eventArgs.pSrc
			Case SyncEvent.FILE_MOVE, SyncEvent.FILE_COPY
				' Sources that are already gone and .tmp destinations are skipped before anything
				' is counted.
				If Not System.IO.File.Exists(eventArgs.pSrc) Then ctlSync.ChangeDestination("") : Exit Sub

				If LCase(System.IO.Path.GetExtension(eventArgs.pDest)) = ".tmp" Then ctlSync.ChangeDestination("") : Exit Sub
				lImg.Init(eventArgs.pSrc, True)
				Select Case lAction
					Case SyncEvent.FILE_MOVE
						lblHelp.Text = "Moving image file: " & eventArgs.pSrc
					Case SyncEvent.FILE_COPY
						lblHelp.Text = "Copying image file: " & eventArgs.pSrc
				End Select
				pFileCount = pFileCount + 1
				Dim info As New System.IO.FileInfo(eventArgs.pSrc)
				' Sizes are added in whole kilobytes using integer division. A 1500-byte file adds
				' 1, and a 900-byte file adds 0.
				pFileKBytes = pFileKBytes + (info.Length \ 1024)

				' Auto-filing applies only to moves, when dpIsDJC is true and chkAutoFile is
				' checked. The file is renamed using the destination folder's filing prefix and
				' next number.
				If dpIsDJC() AndAlso (chkAutoFile.CheckState = System.Windows.Forms.CheckState.Checked) AndAlso (lAction = SyncEvent.FILE_MOVE) Then
					lFolder = System.IO.Path.GetDirectoryName(eventArgs.pDest)
					dpGetFilingInfo((lFolder), lPrefix, "", lNumber, "")
					If (lPrefix.ToString <> "") AndAlso (lNumber.ToString <> "") Then

						Dim p As String = System.IO.Path.Combine(lFolder, lPrefix.ToString & lNumber.ToString & "." & dpExt(eventArgs.pDest))
						' The stored number is advanced by one: prefix "IMG" with number "41"
						' files the image as IMG41 plus its extension, and "42" is saved for the
						' next file.
						lExt = Format(Val(lNumber.ToString) + 1, "")
						dpSetFilingInfo((lFolder), "", lExt)
						If lAction = SyncEvent.FILE_MOVE Then
							lDoIt1 = lImg.MoveFile(p, False, True, "")
						Else
							lDoIt1 = lImg.MoveFile(p, True, True, "")
						End If
						' MoveFile gets False as its second argument for a move and True for a
						' copy.
						ctlSync.ChangeDestination("")
					Else
						If lAction = SyncEvent.FILE_MOVE Then
							lDoIt1 = lImg.MoveFile(eventArgs.pDest, False, True, "")
						Else
							lDoIt1 = lImg.MoveFile(eventArgs.pDest, True, True, "")
						End If
						ctlSync.ChangeDestination("")
					End If
				Else
					If lAction = SyncEvent.FILE_MOVE Then
						lDoIt1 = lImg.MoveFile(eventArgs.pDest, False, True, "")
					Else
						lDoIt1 = lImg.MoveFile(eventArgs.pDest, True, True, "")
					End If
					ctlSync.ChangeDestination("")
				End If
			' When the user answers Yes, each conflicting file gets a new name from dpMakeName in
			' the destination folder. When the user answers No, each conflicting file is skipped.
			' Copy or move is chosen from chkCopyReturn, not from the event type.
			Case SyncEvent.FILE_CONFLICT
				If Not System.IO.File.Exists(eventArgs.pSrc) Then ctlSync.ChangeDestination("") : Exit Sub

				lImg.Init(eventArgs.pSrc, True)
				If Not bAsked Then
					lDoIt1 = MsgBox("Destination filename " & eventArgs.pDest & " already exists. Do you want " & Application.ProductName & " to file your image as " & eventArgs.pSrc & " and rename any other conflicting files? If you say No, all files which already exist in the destination will be skipped.", MsgBoxStyle.YesNo)
					bAsked = True
					Select Case lDoIt1
						Case MsgBoxResult.Yes
							bRenameOnConflict = True
						Case MsgBoxResult.No
							bRenameOnConflict = False
					End Select
				End If
				If bRenameOnConflict Then
					Dim lName As String = dpMakeName(System.IO.Path.GetDirectoryName(eventArgs.pDest), System.IO.Path.GetFileName(eventArgs.pDest))
					If chkCopyReturn.CheckState = System.Windows.Forms.CheckState.Unchecked Then
						lDoIt1 = lImg.MoveFile(lName, False, True, "")
					Else
						lDoIt1 = lImg.MoveFile(lName, True, True, "")
					End If
					ctlSync.ChangeDestination("")
				Else
					ctlSync.ChangeDestination("")
				End If
				' Returns early, so dpDoEvents is not called after a conflict.
				Exit Sub

			Case SyncEvent.FILE_RESOLVED
				If dpIsDJC() Then MsgBox("Resoved: " & eventArgs.pSrc)

			Case Else
				' Event types outside SyncEvent are logged rather than treated as errors.
				dpLog("Unknown file sync message type: " & Str(lAction) & " for file: " & eventArgs.pSrc, "", True)
		End Select

		dpDoEvents()

		Exit Sub

Err_Handler: 
		Resume Next
	End Sub

	''' <summary>
	''' Must be called before the form is used: it loads the window position and the three folder
	''' paths that the buttons and markers depend on.
	''' </summary>
	Public Sub init()
		LoadWindowPosition(Me)

		If dpIsDJC() Then
			chkAutoFile.Enabled = True
		Else
			chkAutoFile.Enabled = False
		End If


		pFCFolder = dpUtil.FC.Location
		pServerFolder = GetSetting(dpLicense_Renamed.AppName, "Options", "server_folder", "")
		' With no saved server folder, the current File Cabinet location is used as the default.
		If pServerFolder = "" Then pServerFolder = pFCFolder
		txtServerFolder.Text = pServerFolder
		pNotebookFolder = GetSetting(dpLicense_Renamed.AppName, "Options", "notebook_folder", "")
		txtNotebookFolder.Text = pNotebookFolder


		' A marker can show on both boxes when both hold the File Cabinet path.
		If pFCFolder = pServerFolder Then lblFCServer.Visible = True
		If pFCFolder = pNotebookFolder Then lblFCNotebook.Visible = True
	End Sub

	Private Sub frmTravel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Returns the box's text only if that directory exists. Otherwise it shows a message and
    ''' returns "", so every call can show a prompt. Any sType other than "Server" or "Notebook"
    ''' also ends with the message and "".
    ''' </summary>
    Private Function readFolder(ByRef sType As String) As String

        Dim sThing As String

        Select Case sType
            Case "Server"
                sThing = txtServerFolder.Text
            Case "Notebook"
                sThing = txtNotebookFolder.Text
        End Select

        If System.IO.Directory.Exists(sThing) Then readFolder = sThing Else MsgBox("The " & sType & " folder you selected: " & sThing & " does not exist. Please select a different one.") : readFolder = ""
    End Function

	Private Sub frmTravel_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

	End Sub
	''' <summary>
	''' Adds up the file count and byte total of fFolder and every folder below it. Any error ends
	''' the count early with the totals gathered so far.
	''' </summary>
	Private Sub CountFolders(ByRef fFolder As System.IO.DirectoryInfo, ByRef fInfo As folderInfo)
		Dim newInfo As folderInfo
		On Error GoTo err_CountFolders

		' Zeroed on entry, so the same newInfo can be reused for each subfolder.
		fInfo.lbytes = 0
		fInfo.lCount = 0
		For Each fi As System.IO.FileInfo In fFolder.GetFiles
            ' The info file is left out in any letter case, matching how ctlSync_Notify passes
            ' over info files.
            If LCase(fi.Name) = "dpinfo.txt" Then Continue For
            fInfo.lCount = fInfo.lCount + 1
            fInfo.lbytes = fInfo.lbytes + fi.Length
        Next


		For Each fld As System.IO.DirectoryInfo In fFolder.GetDirectories
			CountFolders(fld, newInfo)
			fInfo.lbytes = fInfo.lbytes + newInfo.lbytes
			fInfo.lCount = fInfo.lCount + newInfo.lCount
			' For a subfolder holding more than 1000 files, the debug line prints the parent's
			' running totals.
			If newInfo.lCount > 1000 Then System.Diagnostics.Debug.WriteLine("Folder: " & fld.FullName & "Count: " & Format(fInfo.lCount, "") & ", bytes: " & Format(fInfo.lbytes, ""))
		Next 

		Exit Sub
err_CountFolders:
	End Sub

	''' <summary>
	''' Saves only folders that still exist. A missing one triggers readFolder's message while the
	''' form closes.
	''' </summary>
	Private Sub frmTravel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		Dim sThing As String

		sThing = Me.readFolder("Notebook")
		If sThing <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "notebook_folder", sThing)

		sThing = Me.readFolder("Server")
		If sThing <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "server_folder", sThing)

		SaveWindowPosition(Me)
	End Sub

    ''' <summary>
    ''' Numeric codes for the event type values that ctlSync passes to its Notify event.
    ''' </summary>
    Public Enum SyncEvent
        DIR_ENTER = 0             '/* dir entered */
        DIR_EXIT = &H1              '/* dir exited */
        DIR_CREATE = &H2            '/* dir is going to be created */
        FILE_MOVE = &H3             '/* file is going to be moved */
        FILE_COPY = &H4             '/* file is going to be copied */
        FILE_CONFLICT = &H5         '/* file copy/move conflict */
        FILE_RESOLVED = &H6         '/* file copy/move conflict is resolved */
    End Enum
    Private Structure folderInfo
        Dim lCount As Int32
        ''' <summary>
        ''' Double holds byte totals that could overflow an Int32 on large trees.
        ''' </summary>
        Dim lbytes As Double
    End Structure

    ''' <summary>
    ''' Shared across Notify events within one Synchronize run, and reset by btnSync before each
    ''' run.
    ''' </summary>
    Dim bAsked As Boolean = False
    Dim bRenameOnConflict As Boolean = False
End Class
