' Edits the IPTC metadata of one image through combo boxes, labels and lists on a user control.
' LoadImageInfo prepares the shared gOldEstruct for the current database session, points
' oldEStruct and newEstruct at it, and fills every control from its IPTC fields, keywords and
' categories. After that, each TextChanged handler copies typed text back into newEstruct.IPTC.
' Each SelectedIndexChanged handler goes through EditControl, which either copies the chosen item
' or turns the "...add to list" entry into a new list term. Every handler does nothing until bInit
' is true and oldEStruct.IPTC exists, and WriteLists saves the lists only after EditControl has
' set bWriteLists.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ctlIPTCEditor
	Inherits System.Windows.Forms.UserControl
	
	''' <summary>
	''' Texts for the date label when the image has no IPTC creation date; the editable variant is
	''' shown unless the control is read-only.
	''' </summary>
	Const DP_IPTC_NO_DATE As String = "(no IPTC date)"
	Const DP_IPTC_NO_DATE_EDIT As String = "(click to set IPTC date)"
	
	''' <summary>
	''' Creates the shared instance on first use and again once it has been disposed;
	''' m_InitializingDefInstance is true only while the constructor runs.
	''' </summary>
	Public Shared Property DefInstance() As ctlIPTCEditor
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New ctlIPTCEditor()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As ctlIPTCEditor)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	''' <summary>
	''' Combo index 0 means no urgency, and index n above 0 means urgency n-1: index 3 gives "2".
	''' LoadImageInfo applies the reverse mapping.
	''' </summary>
	Private Sub cmbPriority_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPriority.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		
		If cmbPriority.SelectedIndex > 0 Then
			' Str puts a leading space before non-negative numbers, so Trim is needed to store "2"
			' instead of " 2".
			SetControlText(lblIPTCPriority, Trim(Str(cmbPriority.SelectedIndex - 1)))
		Else
			SetControlText(lblIPTCPriority, "")
		End If
		
		' Urgency is read back from the label, so the stored value always matches what the label
		' shows.
		newEstruct.IPTC.Urgency = Trim(lblIPTCPriority.Text)
		bEdited = True
	End Sub
	
	''' <summary>
	''' Enter, line feed and Tab move on to the control whose TabIndex is one higher than the
	''' combo's, and the key is then swallowed.
	''' </summary>
	Private Sub cmbPriority_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmbPriority.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim i As Short
		Dim dTab As Short
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		
		If KeyAscii = System.Windows.Forms.Keys.LineFeed Or KeyAscii = System.Windows.Forms.Keys.Enter Or KeyAscii = System.Windows.Forms.Keys.Tab Then
			KeyAscii = 0
			dTab = cmbPriority.TabIndex + 1
			For i = 0 To MyBase.Controls.Count - 1
				' Controls with TabIndex 20 or above are never chosen; if no control matches,
				' focus stays where it is.
				If MyBase.Controls(i).TabIndex = dTab And MyBase.Controls(i).TabIndex < 20 Then
					If TypeOf MyBase.Controls(i) Is System.Windows.Forms.Label Or TypeOf MyBase.Controls(i) Is System.Windows.Forms.TextBox Then
						' Labels and text boxes are marked as edited instead of getting focus; any
						' other control is focused.
						EditControlLabel(MyBase.Controls(i), txtEdit.Text)
					Else
						MyBase.Controls(i).Focus()
					End If
					Exit For
				End If
			Next 
		End If
		' A KeyAscii of 0 marks the key as consumed, so Handled stops the combo from processing it
		' further.
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' Only free text is stored here (SelectedIndex &lt; 0). A picked item also changes Text, but
	''' that case goes through EditControl so the "...add to list" entry never reaches the field.
	''' </summary>
	Private Sub lblIPTCByline_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCByline.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCByline.SelectedIndex < 0 Then
			newEstruct.IPTC.Byline = Trim(lblIPTCByline.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCByline_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCByline.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        ' The field is passed ByRef, so when EditControl assigns sAddTerm, the chosen term is
        ' written back into the IPTC field.
        EditControl(lblIPTCByline, newEstruct.IPTC.Byline)
	End Sub
	
	Private Sub lblIPTCByTitle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCByTitle.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCByTitle.SelectedIndex < 0 Then
			newEstruct.IPTC.ByTitle = Trim(lblIPTCByTitle.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCByTitle_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCByTitle.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCByTitle, newEstruct.IPTC.ByTitle)
	End Sub
	
	Private Sub lblIPTCCaptionWriter_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCaptionWriter.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCaptionWriter.SelectedIndex < 0 Then
			newEstruct.IPTC.Caption_Writer = Trim(lblIPTCCaptionWriter.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCCaptionWriter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCaptionWriter.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCCaptionWriter, newEstruct.IPTC.Caption_Writer)
	End Sub
	
	Private Sub lblIPTCCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCity.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCity.SelectedIndex < 0 Then
			newEstruct.IPTC.City = Trim(lblIPTCCity.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCCity_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCity.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCCity, newEstruct.IPTC.City)
	End Sub
	
	Private Sub lblIPTCCopyright_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCopyright.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCopyright.SelectedIndex < 0 Then
			newEstruct.IPTC.Copyright = Trim(lblIPTCCopyright.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCCopyright_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCopyright.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCCopyright, newEstruct.IPTC.Copyright)
	End Sub
	
	Private Sub lblIPTCCountry0_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCountry0.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCountry0.SelectedIndex < 0 Then
			newEstruct.IPTC.Country_0 = Trim(lblIPTCCountry0.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCCountry0_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCountry0.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCCountry0, newEstruct.IPTC.Country_0)
	End Sub
	
	Private Sub lblIPTCCountry1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCountry1.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCountry1.SelectedIndex < 0 Then
			newEstruct.IPTC.Country_1 = Trim(lblIPTCCountry1.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCCountry1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCountry1.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCCountry1, newEstruct.IPTC.Country_1)
	End Sub
	
	Private Sub lblIPTCCredit_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCredit.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCredit.SelectedIndex < 0 Then
			newEstruct.IPTC.Credit = Trim(lblIPTCCredit.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCCredit_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCredit.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCCredit, newEstruct.IPTC.Credit)
	End Sub
	
	Private Sub lblIPTCCategory_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCategory.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCCategory.SelectedIndex < 0 Then
			newEstruct.IPTC.Category = Trim(lblIPTCCategory.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCCategory_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCCategory.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCCategory, newEstruct.IPTC.Category)
	End Sub
	
	''' <summary>
	''' Starts date editing through InitDate, but not in read-only mode.
	''' </summary>
	Private Sub lblIPTCDateTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCDateTime.Click
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If Not bReadOnly Then InitDate(oldEStruct, newEstruct, lblIPTCDateTime, ctlIPTCDateTime)
	End Sub
	
	Private Sub lblIPTCHeadline_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCHeadline.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCHeadline.SelectedIndex < 0 Then
			newEstruct.IPTC.Headline = Trim(lblIPTCHeadline.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCHeadline_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCHeadline.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCHeadline, newEstruct.IPTC.Headline)
	End Sub
	
	Private Sub lblIPTCKeywords_Change()
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		bEdited = True
	End Sub
	
	Private Sub lblIPTCKeywords_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCKeywords.Click
	End Sub
	
	Private Sub lblIPTCObjectName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCObjectName.TextChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
		If lblIPTCObjectName.SelectedIndex < 0 Then
			newEstruct.IPTC.Object_Name = Trim(lblIPTCObjectName.Text)
			bEdited = True
		End If
	End Sub
	
	Private Sub lblIPTCObjectName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCObjectName.SelectedIndexChanged
		If Not bInit Then Exit Sub
		If oldEStruct.IPTC Is Nothing Then Exit Sub
        EditControl(lblIPTCObjectName, newEstruct.IPTC.Object_Name)
	End Sub
	
	''' <summary>
	''' Reentrancy guard for EditControl. Changing the combo's Text, items and SelectedIndex raises
	''' the same change events again, and cs makes those nested calls return at once.
	''' </summary>
	Private cs As Boolean
    ''' <summary>
    ''' Applies a combo selection to the matching IPTC field. If the picked item is "...add to
    ''' list", sAddTerm (the text last typed into the field) replaces that entry, and a new "...add
    ''' to list" entry is appended. For example, [A, B, "...add to list"] with "Smith" typed becomes
    ''' [A, B, Smith, "...add to list"], with Smith selected.
    ''' </summary>
    Public Sub EditControl(ByRef dControl As Windows.Forms.ComboBox, ByRef sAddTerm As String)
        Dim Index As Integer
        If Not bInit Then Exit Sub
        If oldEStruct.IPTC Is Nothing Then Exit Sub

        If cs Then Exit Sub
        cs = True

        If (dControl.SelectedIndex >= 0) Then
            If TypeOf dControl Is System.Windows.Forms.ComboBox Then
                ' Under Option Strict Off, the Object item is compared to the string as text.
                If dControl.Items(dControl.SelectedIndex) = "...add to list" Then
                    ' With no typed term there is nothing to add, so the user is prompted and cs
                    ' is released before returning, so later selections still work.
                    If sAddTerm Is Nothing Or sAddTerm = "" Then
                        MsgBox("Please enter a term or phrase you want to add to the list.")
                        cs = False
                        Exit Sub
                    Else
                        Index = dControl.SelectedIndex
                        VB6.SetItemString(dControl, Index, sAddTerm)
                        dControl.Items.Add("...add to list")
                        ' Reselecting the same index now shows the new term; the nested
                        ' SelectedIndexChanged this raises is blocked by cs.
                        dControl.SelectedIndex = Index
                        ' Marks the lists as changed so that the next WriteLists call saves them.
                        bWriteLists = True
                    End If
                Else
                    ' An ordinary item is trimmed with termTrim, shown in the box, and written
                    ' back to the field through the ByRef sAddTerm.
                    sAddTerm = termTrim(dControl.Items(dControl.SelectedIndex))
                    dControl.Text = sAddTerm
                    bEdited = True
                End If
            End If
        End If
        ' bEdited is set whenever the guard is passed, even when no item is selected.
        bEdited = True
        cs = False
    End Sub
	
    ''' <summary>
    ''' Only marks the image as edited.
    ''' </summary>
    Public Sub EditControlLabel(ByRef dControl As Windows.Forms.Control, ByRef sAddTerm As String)
        bEdited = True
    End Sub
	
	Private Sub UneditControl(ByRef tEditControl As System.Windows.Forms.Control, ByRef dControl As System.Windows.Forms.TextBox)
	End Sub
	
	''' <summary>
	''' Saves each combo's items to its own text file, but only when EditControl has added a term
	''' since the last save. The category combo is written to two files. The flag is cleared at the
	''' end, so repeated calls do not rewrite the files.
	''' </summary>
	Friend Function WriteLists()
		
		If bWriteLists Then
            fileCode.fileListWrite("IPTCObjectName.txt", lblIPTCObjectName)
            fileCode.fileListWrite("IPTCCategory.txt", lblIPTCCategory)
            fileCode.fileListWrite("IPTCSuppCategories.txt", lblIPTCCategory)
            fileCode.fileListWrite("IPTCByLine.txt", lblIPTCByline)
            fileCode.fileListWrite("IPTCByTitle.txt", lblIPTCByTitle)
            fileCode.fileListWrite("IPTCCopyright.txt", lblIPTCCopyright)
            fileCode.fileListWrite("IPTCCredit.txt", lblIPTCCredit)
            fileCode.fileListWrite("IPTCCaptWriter.txt", lblIPTCCaptionWriter)
            fileCode.fileListWrite("IPTCCity.txt", lblIPTCCity)
            fileCode.fileListWrite("IPTCState.txt", lblIPTCState)
            fileCode.fileListWrite("IPTCCountry1.txt", lblIPTCCountry1)
            fileCode.fileListWrite("IPTCCountry0.txt", lblIPTCCountry0)
			' When DP.IsLiberty() is true, the headline, special-instructions, transref and source
			' combos are saved under different file names.
			If DP.IsLiberty() Then
                fileCode.fileListWrite("LibertyPlant.txt", lblIPTCHeadline)
                fileCode.fileListWrite("LibertyFY.txt", lblIPTCSpecialInstructions)
                fileCode.fileListWrite("LibertySecurityLevel.txt", lblIPTCTransRef)
                fileCode.fileListWrite("LibertyZone.txt", lblIPTCSource)
			Else
                fileCode.fileListWrite("IPTCHeadline.txt", lblIPTCHeadline)
                fileCode.fileListWrite("IPTCSpecialInstructions.txt", lblIPTCSpecialInstructions)
                fileCode.fileListWrite("IPTCTransref.txt", lblIPTCTransRef)
                fileCode.fileListWrite("IPTCSource.txt", lblIPTCSource)
			End If
			bWriteLists = False
        End If
    End Function

    ''' <summary>
    ''' Fills the control from gOldEstruct and returns True, or returns False on a session mismatch.
    ''' Under On Error GoTo L1, any failing statement before the keyword loop is skipped and loading
    ''' continues, so True can be returned after partial loading.
    ''' </summary>
    Friend Function LoadImageInfo(ByVal pImage As clImage, ByRef ReadOnly_Renamed As Boolean, ByRef bBatch As Boolean) As Boolean
        ' Loads info from IPTC EStruct into the IPTC combo lists

        On Error GoTo L1
        If ReadOnly_Renamed Then
            bReadOnly = True
        Else
            bReadOnly = False
        End If
        If Not pImage Is Nothing Then
            mImage = pImage
        End If

        ' In batch mode a fresh, empty structure is always created, so no values from the previous
        ' image are shown. Otherwise, only the missing parts are created; a missing EXIF part also
        ' replaces the IPTC part.
        If gOldEstruct Is Nothing Or bBatch Then
            gOldEstruct = New imageDB.ImageMetaData(DP.DPDB.dbSession)
            gOldEstruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
            gOldEstruct.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
        Else
            If gOldEstruct.EXIF Is Nothing Then
                gOldEstruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
                gOldEstruct.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
            ElseIf gOldEstruct.IPTC Is Nothing Then
                gOldEstruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
            End If
        End If
        ' IsNot compares references, so the structure must belong to the very session object now
        ' held by DP.DPDB. If it does not, no control is touched.
        If DP.DPDB.dbSession IsNot gOldEstruct.Session Then
            MsgBox("Session mis-match when loading image properties!", MsgBoxStyle.OKOnly + MsgBoxStyle.Information)
            Return False
        End If
        oldEStruct = gOldEstruct
        ' When IPTC exists, newEstruct and oldEStruct are the same object, so the handlers' edits
        ' change gOldEstruct directly.
        If oldEStruct.IPTC Is Nothing Then
            newEstruct = New imageDB.ImageMetaData(DP.DPDB.dbSession)
            newEstruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
            newEstruct.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
        Else
            newEstruct = oldEStruct
        End If

        SetControlText(lblIPTCObjectName, oldEStruct.IPTC.Object_Name)
        SetControlText(lblIPTCPriority, oldEStruct.IPTC.Urgency)
        ' Reverse of the priority mapping: urgency "0" selects index 1, and an empty urgency
        ' selects index 0.
        If oldEStruct.IPTC.Urgency <> "" Then
            cmbPriority.SelectedIndex = Val(oldEStruct.IPTC.Urgency) + 1
        Else
            cmbPriority.SelectedIndex = 0
        End If
        txtIPTCCaption.Text = oldEStruct.IPTC.Caption
        SetControlText(lblIPTCSpecialInstructions, oldEStruct.IPTC.Special_Instructions)

        ' In batch mode the date label is cleared and the date picker is left as it is.
        If Not bBatch Then
            If oldEStruct.IPTC.Creation_Date <> "" Then
                ' Date and time are shown together, separated by one space.
                SetControlText(lblIPTCDateTime, oldEStruct.IPTC.Creation_Date & " " & oldEStruct.IPTC.Creation_Time)
            Else
                If Not bReadOnly Then
                    SetControlText(lblIPTCDateTime, DP_IPTC_NO_DATE_EDIT)
                    lblIPTCDateTime.Visible = True
                Else
                    SetControlText(lblIPTCDateTime, DP_IPTC_NO_DATE)
                    lblIPTCDateTime.Visible = True
                End If
            End If
        Else
            SetControlText(lblIPTCDateTime, "")
        End If

        If Not bBatch Then
            If oldEStruct.IPTC.Creation_Date <> "" Then
                Dim IPTCDateTime As Date
                ' Only reached when a creation date exists, so dpMakeDateFromIPTC gets a structure
                ' that has a date.
                IPTCDateTime = dpMakeDateFromIPTC(oldEStruct)
                ctlIPTCDateTime.Value = IPTCDateTime
                ctlIPTCDateTime.Visible = True
            Else
                ctlIPTCDateTime.Visible = False
            End If
        End If

        SetControlText(lblIPTCCategory, oldEStruct.IPTC.Category)
        SetControlText(lblIPTCByline, oldEStruct.IPTC.Byline)
        SetControlText(lblIPTCByTitle, oldEStruct.IPTC.ByTitle)
        SetControlText(lblIPTCCity, oldEStruct.IPTC.City)
        SetControlText(lblIPTCState, oldEStruct.IPTC.State)
        SetControlText(lblIPTCCountry0, oldEStruct.IPTC.Country_0)
        SetControlText(lblIPTCCountry1, oldEStruct.IPTC.Country_1)
        SetControlText(lblIPTCTransRef, oldEStruct.IPTC.Transref)
        SetControlText(lblIPTCHeadline, oldEStruct.IPTC.Headline)
        SetControlText(lblIPTCSource, oldEStruct.IPTC.Source)
        SetControlText(lblIPTCCredit, oldEStruct.IPTC.Credit)
        SetControlText(lblIPTCCaptionWriter, oldEStruct.IPTC.Caption_Writer)
        SetControlText(lblIPTCCopyright, oldEStruct.IPTC.Copyright)

        Dim EditKeyWord As imageDB.Keyword
        Dim EditCategory As imageDB.Category
        Dim sAddTerm As String

        lstIPTCCategories.Items.Clear()
        ' Categories with an empty or missing IPTCCategoryPath are not listed.
        If oldEStruct.Categories.Count > 0 Then
            For Each EditCategory In oldEStruct.Categories
                If EditCategory.IPTCCategoryPath IsNot Nothing AndAlso EditCategory.IPTCCategoryPath <> "" Then
                    lstIPTCCategories.Items.Add(EditCategory.IPTCCategoryPath)
                End If
            Next
        End If

        lstIPTCKeywords.Items.Clear()
        ' From here on, errors go to L0 instead of L1; both resume at the statement after the
        ' failing one, so one bad keyword does not stop the rest.
        On Error GoTo L0
        For Each EditKeyWord In oldEStruct.Keywords
            lstIPTCKeywords.Items.Add(EditKeyWord.KeywordName)
        Next

        ' initialize flags
        bEdited = False
        ' Flags are cleared only after all controls are filled, because filling them raises the
        ' change handlers above, which set bEdited once bInit is true.
        bEditedKeywords = False

        ' Reached after the keyword loop, including when earlier errors were skipped.
        LoadImageInfo = True
        Exit Function
L0:
        sAddTerm = True
        Resume Next

L1:
        ' Errors before the keyword loop land here and continue with the next statement, so
        ' loading is never aborted by them.
        Resume Next

    End Function

    ''' <summary>
    ''' Resets the keyword, category and bEdit flags; bEdited and bWriteLists are not changed.
    ''' </summary>
    Friend Sub ClearEditFlags()
        bEditedKeywords = False
        bEditedCategories = False
        bEdit = False
    End Sub

End Class
