''' <summary>
''' Lets the user enter IPTC caption text once in the shared editor control and write it to a batch
''' of images. On load, init fills the batch with the selected images, or with a copy of the whole
''' image collection when none are selected, and resets the editor. Apply and OK both call
''' ApplyEdits, which loads each image's metadata and writes the IPTC data. OK and Cancel save the
''' editor's lists before closing. The window position is restored in init and saved on closing.
''' </summary>
Friend Class frmBatchCaption
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Backing store for imgBatchCollection; its values are clImage objects, cast that way in
    ''' ApplyEdits.
    ''' </summary>
    Dim mvar_BatchCollection As New SortedList

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

	Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click
		ApplyEdits(True)
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		' Cancel still saves the editor's lists, so list changes are kept even when no captions
		' are written.
		ctlIPTCEdit.WriteLists()
        Me.Close()
	End Sub
	
	Private Sub btnCopyData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopyData.Click
		ctlIPTCEdit.SetUserInfo(True)
	End Sub
	
	Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
		ApplyEdits(False)
		ctlIPTCEdit.WriteLists()
        Me.Close()
	End Sub
	
	Private Sub frmBatchCaption_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		init()
	End Sub
	
	Friend Sub init()
		
		LoadWindowPosition(Me)
		imgBatchCollection.Clear()
		pubImages.GetSelected(imgBatchCollection)
		If imgBatchCollection Is Nothing Then
			MsgBox("Error setting images")
			Exit Sub
		End If
		
		If imgBatchCollection.Count = 0 Then
			' Clone makes a shallow copy, so the batch list can be rebuilt without altering the
			' shared collection, while the image objects themselves stay shared.
			imgBatchCollection = pubImages.ImgCollection.Clone
			lblStatus.Text = "Captioning will be applied to the " & imgBatchCollection.Count.ToString & " images on the Light Table. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
		Else
			lblStatus.Text = "Captioning will be applied to the " & imgBatchCollection.Count.ToString & " images you have selected to caption. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
		End If
		
		ctlIPTCEdit.LoadImageInfo(Nothing, False, True)
		
	End Sub
	
	Friend Property imgBatchCollection() As SortedList
		Get
			imgBatchCollection = mvar_BatchCollection
		End Get
		Set(ByVal Value As SortedList)
			mvar_BatchCollection = Value
		End Set
	End Property
	
	''' <summary>
	''' bForce is True from Apply and False from OK. Apply warns when nothing was entered and skips
	''' the confirmation; OK exits silently when nothing was entered.
	''' </summary>
	Friend Sub ApplyEdits(ByRef bForce As Boolean)
		
		Dim bOkay As Boolean
		
		Dim Ans As Integer
		
		If ctlIPTCEdit.GetImageInfo() = False Then
			If bForce = True Then
				MsgBox("You need to enter some text to be written as IPTC captions to your selected files.", MsgBoxStyle.Information)
			End If
			Exit Sub
		End If
		
		If Not bForce Then
			' Val turns the stored setting into a number, and any nonzero value skips the prompt.
			' The default "0" means the user is asked.
			If Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "auto_apply_iptc", "0")) Then
				bOkay = True
			Else
				Ans = MsgBox("About to update the IPTC captioning information for " & imgBatchCollection.Count.ToString & " files. Do you wish to proceed?", MsgBoxStyle.YesNo)
				If Ans = MsgBoxResult.Yes Then
					bOkay = True
				Else
					bOkay = False
				End If
			End If
		Else
			bOkay = True
		End If
		
		If bOkay = True Then
			
			' Keeps the current cursor so it can be restored after the write loop.
			Dim wc As Cursor = Cursor
			
			Dim oImg As clImage
			
			Cursor = Cursors.WaitCursor
			Dim img As DictionaryEntry
			For Each img In imgBatchCollection
				
				oImg = img.Value
				lblStatus.Text = "Writing IPTC data for image: " & oImg.sFullPath
				' The loop runs on the UI thread, so Refresh repaints to keep the status text
				' current.
				Refresh()
				
				oImg.MetaLoad(DP.DPDB.dbSession, False, True, False, True)

                Ans = oImg.WriteIPTC(oImg.Meta, exifCode.gNewEstruct, True, True, False)
				
				' A failed write only changes the status text; the loop goes on with the remaining
				' images.
				If Ans = True Then
					lblStatus.Text = "IPTC data successfully written for image: " & oImg.sFullPath
					Refresh()
				Else
					lblStatus.Text = "Unable to write IPTC data to: " & oImg.sTitle
					Refresh()
				End If
			Next 
			Cursor = wc
			
			ctlIPTCEdit.LoadImageInfo(Nothing, False, True)
			
			lblStatus.Text = "IPTC information written."
			' This message appears even if some images failed.
			MsgBox("IPTC information written.", MsgBoxStyle.Information)
			
		End If
		
	End Sub
	
	Private Sub btnLoadIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTC.Click
        ctlIPTCEdit.IPTCLoad()
	End Sub
	
	Private Sub btnSaveIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTC.Click
        ctlIPTCEdit.IPTCSave()
	End Sub

    Private Sub frmBatchCaption_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Pairs with LoadWindowPosition in init.
        SaveWindowPosition(Me)
    End Sub
End Class
