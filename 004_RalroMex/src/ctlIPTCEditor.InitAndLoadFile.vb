' Provides the IPTC editor control's editing logic: field handlers copy edits into newEstruct,
' keyword and category lists are gathered back into it, dropdowns are filled from word-list files,
' and field values are loaded from or saved to template files. The shared state is oldEStruct and
' newEstruct (the metadata being edited), bInit (set when setup finishes), bEdited (dirty flag),
' and bEditing/ctlEdited for the in-place text editor txtEdit. InitControls must complete before
' the guarded handlers do anything, because each returns early while bInit is False or
' oldEStruct.IPTC is Nothing. GetImageInfo is the exit path: it closes any open in-place edit,
' rebuilds the lists into newEstruct, and hands the result to exifCode.gNewEstruct.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.IO


Imports System.Management
Imports RalroMex.myMedia
Imports Microsoft.Office.Interop

Partial Public Class ctlIPTCEditor
  Inherits System.Windows.Forms.UserControl

  ''' <summary>
  ''' Collects the editor's state into newEstruct and returns True when anything was edited,
  ''' including list-only changes, so the caller can decide whether to write metadata.
  ''' </summary>
  Function GetImageInfo() As Boolean
    Dim i, j, c As Short
    ' Ends any open in-place edit through UneditControl before the lists and fields are read.
    If bEditing Then
      UneditControl(ctlEdited, txtEdit)
      bEditing = False
    End If

    ' Keyword or category changes alone count as an edit, so the return value reports them even if
    ' no text field changed.
    If bEditedKeywords OrElse bEditedCategories Then
      bEdited = True
    End If
    ' Removes items from the last index down to 0, so each removal leaves the indices still to be
    ' visited unchanged.
    For i = newEstruct.Keywords.Count - 1 To 0 Step -1
      'UPGRADE_WARNING: Couldn't resolve default property of object newEstruct.Keywords.Remove. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
      newEstruct.Keywords.Remove(newEstruct.Keywords.Item(i))
    Next i
    ' Rebuilds the keywords from the list box in display order, trimming each entry.
    For j = 0 To lstIPTCKeywords.Items.Count - 1
      newEstruct.AddKeywordByName(Trim(DP.GetItemString(lstIPTCKeywords, j)), False)
    Next j

    For i = newEstruct.Categories.Count - 1 To 0 Step -1
      'UPGRADE_WARNING: Couldn't resolve default property of object newEstruct.Categories.Remove. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
      newEstruct.Categories.Remove(newEstruct.Categories.Item(i))
    Next i
    ' Each category gets the trimmed name plus a path under "IPTC\"; for example, the entry "
    ' Sports " becomes name "Sports" with path "IPTC\Sports".
    For j = 0 To lstIPTCCategories.Items.Count - 1
      newEstruct.AddCategoryByName(Trim(DP.GetItemString(lstIPTCCategories, j)), "IPTC\" + Trim(DP.GetItemString(lstIPTCCategories, j)), False, False)
    Next j
    ' Publishes the rebuilt metadata to exifCode.gNewEstruct, where other code picks it up.
    exifCode.gNewEstruct = newEstruct

    If bEdited Then
      Return True
    Else
      Return False
    End If
  End Function

  Private Sub lblIPTCPriority_Click(ByVal eventSender As System.Object, _
                                    ByVal eventArgs As System.EventArgs) Handles lblIPTCPriority.Click
    ' Unlike the other handlers, this has no bInit guard, so the click reaches dpUpgrade even
    ' before setup finishes.
    DP.dpUpgrade("EDIT CONTROL")
  End Sub

  ''' <summary>
  ''' Typed text is stored only when it matches no list item (SelectedIndex &lt; 0); a pick from the
  ''' list goes through SelectedIndexChanged and EditControl instead.
  ''' </summary>
  Private Sub lblIPTCSource_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSource.TextChanged

    ' While setup is running, filling the controls raises TextChanged; this guard stops those
    ' fills from being stored or marking the control edited.
    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub
    If lblIPTCSource.SelectedIndex >= 0 Then Exit Sub

    newEstruct.IPTC.Source = Trim(lblIPTCSource.Text)
    bEdited = True
  End Sub

  Private Sub lblIPTCSource_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSource.SelectedIndexChanged

    ' A list pick hands the control and the current Source value to EditControl, not writing the
    ' field here.
    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub

    'UPGRADE_WARNING: Couldn't resolve default property of object lblIPTCSource. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object newEstruct.IPTC.Source. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    EditControl(lblIPTCSource, newEstruct.IPTC.Source)
  End Sub

  ''' <summary>
  ''' Same typed-text rule as Source, applied to Special_Instructions.
  ''' </summary>
  Private Sub lblIPTCSpecialInstructions_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSpecialInstructions.TextChanged

    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub
    If lblIPTCSpecialInstructions.SelectedIndex >= 0 Then Exit Sub

    newEstruct.IPTC.Special_Instructions = Trim(lblIPTCSpecialInstructions.Text)
    bEdited = True
  End Sub

  Private Sub lblIPTCSpecialInstructions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCSpecialInstructions.SelectedIndexChanged
    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub

    'UPGRADE_WARNING: Couldn't resolve default property of object lblIPTCSpecialInstructions. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object newEstruct.IPTC.Special_Instructions. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    EditControl(lblIPTCSpecialInstructions, newEstruct.IPTC.Special_Instructions)
  End Sub

  ''' <summary>
  ''' Same typed-text rule, applied to State.
  ''' </summary>
  Private Sub lblIPTCState_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCState.TextChanged
    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub
    If lblIPTCState.SelectedIndex >= 0 Then Exit Sub

    newEstruct.IPTC.State = Trim(lblIPTCState.Text)
    bEdited = True

  End Sub

  Private Sub lblIPTCState_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIPTCState.SelectedIndexChanged

    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub

    'UPGRADE_WARNING: Couldn't resolve default property of object lblIPTCState. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object newEstruct.IPTC.State. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    EditControl(lblIPTCState, newEstruct.IPTC.State)

  End Sub

  ''' <summary>
  ''' Typed supplemental categories only set the dirty flag; no field of newEstruct is written here.
  ''' </summary>
  Private Sub lblIPTCSuppCategories_TextChanged(ByVal eventSender As System.Object, _
                                                ByVal eventArgs As System.EventArgs) Handles lblIPTCSuppCategories.TextChanged

    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub
    If lblIPTCSuppCategories.SelectedIndex >= 0 Then Exit Sub

    bEdited = True

  End Sub

  Private Sub lblIPTCSuppCategories_SelectedIndexChanged(ByVal eventSender As System.Object, _
                                                         ByVal eventArgs As System.EventArgs) Handles lblIPTCSuppCategories.SelectedIndexChanged
  End Sub

  ''' <summary>
  ''' Same typed-text rule, applied to Transref.
  ''' </summary>
  Private Sub lblIPTCTransRef_TextChanged(ByVal eventSender As System.Object, _
                                          ByVal eventArgs As System.EventArgs) Handles lblIPTCTransRef.TextChanged

    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub
    If lblIPTCTransRef.SelectedIndex >= 0 Then Exit Sub

    newEstruct.IPTC.Transref = Trim(lblIPTCTransRef.Text)
    bEdited = True

  End Sub

  Private Sub lblIPTCTransRef_SelectedIndexChanged(ByVal eventSender As System.Object, _
                                                   ByVal eventArgs As System.EventArgs) Handles lblIPTCTransRef.SelectedIndexChanged

    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub

    'UPGRADE_WARNING: Couldn't resolve default property of object lblIPTCTransRef. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object newEstruct.IPTC.Transref. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    EditControl(lblIPTCTransRef, newEstruct.IPTC.Transref)

  End Sub


  ''' <summary>
  ''' Selecting all text on entry means the first keystroke replaces the old value.
  ''' </summary>
  Private Sub txtEdit_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEdit.Enter
    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub
    txtEdit.SelectionStart = 0
    txtEdit.SelectionLength = Len(txtEdit.Text)

  End Sub

  ''' <summary>
  ''' Enter, LineFeed or Tab ends the in-place edit and moves to the control with the next tab
  ''' index; Escape ends the edit without moving.
  ''' </summary>
  Private Sub txtEdit_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEdit.KeyPress
    Dim i, j As Short
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub

    ' The Keys values double as character codes here: Tab 9, LineFeed 10, Enter 13.
    If (KeyAscii = System.Windows.Forms.Keys.LineFeed) Or (KeyAscii = System.Windows.Forms.Keys.Enter) Or KeyAscii = System.Windows.Forms.Keys.Tab Then
      Dim sNewValue As String
      If Len(Trim(txtEdit.Text)) = 0 Then
      Else
        sNewValue = (txtEdit.Text)
      End If
      ' Zeroing KeyAscii is the signal, tested at the end, to mark the key handled.
      KeyAscii = 0
      UneditControl(ctlEdited, txtEdit)
      ' Target tab index is the edited control's plus one; for example, leaving TabIndex 7 looks
      ' for TabIndex 8.
      i = ctlEdited.TabIndex + 1


      ' Tab index 19 is the last stop of the sequence: from 19 nothing is searched, and controls
      ' at 20 or above are never targets.
      If ctlEdited.TabIndex <> 19 Then
        For j = 0 To Me.Controls.Count - 1 'For each Control on the form
          ' The first control in Controls order with that index wins, because of the Exit For
          ' below.
          If Me.Controls.Item(j).TabIndex = i And Me.Controls.Item(j).TabIndex < 20 Then
            'Trap the next tab index on the form

            If (TypeOf Me.Controls.Item(j) Is System.Windows.Forms.Label) Or (TypeOf Me.Controls.Item(j) Is System.Windows.Forms.TextBox) Then
              ' Labels and text boxes reopen in the in-place editor with txtEdit's text; any other
              ' control, such as a combo box, only receives focus.
              EditControlLabel(Me.Controls.Item(j), txtEdit.Text)
            Else
              Me.Controls.Item(j).Focus()

            End If

            Exit For

          End If
        Next
      End If
    ElseIf KeyAscii = System.Windows.Forms.Keys.Escape Then
      KeyAscii = 0
      UneditControl(ctlEdited, txtEdit)
    End If

    ' Handled stops the Enter, Tab or Escape character from being inserted into txtEdit.
    If KeyAscii = 0 Then eventArgs.Handled = True
  End Sub

  ' The arrow keys raise no KeyPress. Right at the end of the text moves on to the next field as
  ' Tab does.
  Private Sub txtEdit_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyDown
    If eventArgs.KeyCode = System.Windows.Forms.Keys.Right AndAlso txtEdit.SelectionStart = txtEdit.TextLength Then
      ' Calls the KeyPress handler directly with a Tab character, so the same end-edit-and-advance
      ' logic runs; Handled suppresses the arrow key's default handling.
      txtEdit_KeyPress(eventSender, New System.Windows.Forms.KeyPressEventArgs(ChrW(System.Windows.Forms.Keys.Tab)))
      eventArgs.Handled = True
    End If
  End Sub

  Private Sub txtIPTCCaption_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIPTCCaption.TextChanged

    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub
    ' A text box has no list, so every change is stored trimmed and marks the control edited.
    newEstruct.IPTC.Caption = Trim(txtIPTCCaption.Text)
    bEdited = True

  End Sub

  ''' <summary>
  ''' Has no Handles clause, so it runs only when called explicitly.
  ''' </summary>
  Private Sub txtIPTCCaption_Click()

    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub
    DP.dpUpgrade("EDIT CONTROL")

  End Sub

  Sub SetUserInfo(ByRef bBatch As Boolean)
    Try
      SetControlText(Me.lblIPTCCredit, DP.dpLicense_Renamed.UserName)
      SetControlText(Me.lblIPTCCity, GetSetting(DP.dpLicense_Renamed.AppName, "Options", "city", ""))
      SetControlText(Me.lblIPTCState, GetSetting(DP.dpLicense_Renamed.AppName, "Options", "state", ""))
      SetControlText(Me.lblIPTCCopyright, GetSetting(DP.dpLicense_Renamed.AppName, "Options", "copyright", ""))
      ' Marked edited even if every prefilled value is empty.
      bEdited = True
      If bBatch Then Exit Sub
      InitDate(oldEStruct, newEstruct, Me.lblIPTCDateTime, ctlIPTCDateTime)

    Catch ex As Exception
      ' Any failure is reported through dpEx instead of reaching the caller.
      DP.dpEx(ex, "Setting User Info", False)
    End Try

  End Sub

  ''' <summary>
  ''' The parameters share names with the class fields and shadow them, so the method works on
  ''' whatever is passed; SetUserInfo passes the fields themselves.
  ''' </summary>
  Private Sub InitDate(ByRef oldEStruct As imageDB.ImageMetaData, _
                       ByRef newEstruct As imageDB.ImageMetaData, _
                       ByRef lblIPTCDateTime As System.Windows.Forms.Label, _
                       ByRef ctlDateTimeParam As System.Windows.Forms.DateTimePicker)
    Dim dt As Date

    ' Converts the EXIF date to a Date, writes it into newEstruct's IPTC creation fields, and
    ' shows them joined by a space.
    dt = DP.dpMakeDate(oldEStruct.EXIF.DateTime)
    exifCode.IPTCSetDateTime(dt, newEstruct)
    Me.SetControlText(lblIPTCDateTime, newEstruct.IPTC.Creation_Date & " " & newEstruct.IPTC.Creation_Time)

    ' The picker is set to the same date and is made visible only from this point.
    ctlDateTimeParam.Value = dt
    ctlDateTimeParam.Visible = True
  End Sub

  ''' <summary>
  ''' Sets Text only on a TextBox, Label or ComboBox; any other control type is left unchanged
  ''' without error.
  ''' </summary>
  Private Sub SetControlText(ByRef cBox As System.Windows.Forms.Control, ByRef sText As String)
    'UPGRADE_WARNING: TypeOf has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    If TypeOf cBox Is System.Windows.Forms.TextBox Then
      cBox.Text = sText
      'UPGRADE_WARNING: TypeOf has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    ElseIf TypeOf cBox Is System.Windows.Forms.Label Then
      cBox.Text = sText
      'UPGRADE_WARNING: TypeOf has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    ElseIf TypeOf cBox Is System.Windows.Forms.ComboBox Then
      cBox.Text = sText
    End If
  End Sub

  Private Function termTrim(ByRef sTerm As String) As String
    Dim i As Short
    ' InStr returns 0 when "--" is absent, which the If treats as False. "Sports--ball" gives
    ' "Sports", "--x" gives an empty string, and "Sports" comes back unchanged.
    i = InStr(1, sTerm, "--")
    If i Then
      termTrim = Microsoft.VisualBasic.Left(sTerm, i - 1)
    Else
      termTrim = sTerm
    End If
    Exit Function

  End Function

  ''' <summary>
  ''' Setup runs in this order: ensure both metadata objects and their IPTC and EXIF parts exist on
  ''' the shared DB session, fill the priority list, load the word lists, then set bInit. If any
  ''' step throws, bInit stays False and every guarded handler stays inert.
  ''' </summary>
  Private Sub InitControls()

    Try
      If oldEStruct Is Nothing Then oldEStruct = New imageDB.ImageMetaData(DP.DPDB.dbSession)
      If newEstruct Is Nothing Then newEstruct = New imageDB.ImageMetaData(DP.DPDB.dbSession)
      If oldEStruct.IPTC Is Nothing Then oldEStruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
      If newEstruct.IPTC Is Nothing Then newEstruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
      If oldEStruct.EXIF Is Nothing Then oldEStruct.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
      If newEstruct.EXIF Is Nothing Then newEstruct.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
      ' The leading blank entry makes combo index equal priority plus one: index 0 is blank, index
      ' 1 is "0 - None", and index 4 is priority 3.
      cmbPriority.Items.Add("")
      cmbPriority.Items.Add("0 - None")
      ' AppName must be set before it is used as the settings key for the label texts below.
      If DP.dpLicense_Renamed.AppName = "" Then DP.dpLicense_Renamed.AppName = "RalroMex"
      cmbPriority.Items.Add("1 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_1", "Urgent"))
      cmbPriority.Items.Add("2 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_2", "Best-Seller"))
      cmbPriority.Items.Add("3 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_3", "In Process"))
      cmbPriority.Items.Add("4 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_4", "Printed"))
      cmbPriority.Items.Add("5 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_5", "Normal"))
      cmbPriority.Items.Add("6 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_6", "Ignore"))
      cmbPriority.Items.Add("7 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_7", "Archived"))
      cmbPriority.Items.Add("8 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_8", "Low"))

      ' Each dropdown's choices come from its own text file; the keyword and category pickers pass
      ' False as the third argument, and the field combos pass True.
      fileCode.fileListRead("IPTCKeywords.txt", cmbKeywordList, False)
      fileCode.fileListRead("IPTCCategories.txt", cmbCategoryList, False)
      fileCode.fileListRead("IPTCObjectName.txt", Me.lblIPTCObjectName, True)
      fileCode.fileListRead("IPTCCategory.txt", Me.lblIPTCCategory, True)
      fileCode.fileListRead("IPTCByLine.txt", Me.lblIPTCByline, True)
      fileCode.fileListRead("IPTCByTitle.txt", Me.lblIPTCByTitle, True)
      fileCode.fileListRead("IPTCCopyright.txt", Me.lblIPTCCopyright, True)
      fileCode.fileListRead("IPTCCredit.txt", Me.lblIPTCCredit, True)
      fileCode.fileListRead("IPTCCaptWriter.txt", Me.lblIPTCCaptionWriter, True)
      fileCode.fileListRead("IPTCCity.txt", Me.lblIPTCCity, True)
      fileCode.fileListRead("IPTCState.txt", Me.lblIPTCState, True)
      fileCode.fileListRead("IPTCCountry1.txt", Me.lblIPTCCountry1, True)
      fileCode.fileListRead("IPTCCountry0.txt", Me.lblIPTCCountry0, True)
      fileCode.fileListRead("IPTCSuppCategories.txt", Me.lblIPTCSuppCategories, True)

      ' In Liberty mode the headline, instructions, reference and source fields take plant,
      ' fiscal-year, security-level and zone lists, matching the labels InitLiberty applies.
      If DP.IsLiberty() Then
        fileCode.fileListRead("LibertyPlant.txt", Me.lblIPTCHeadline, True)
        fileCode.fileListRead("LibertyFY.txt", Me.lblIPTCSpecialInstructions, True)
        fileCode.fileListRead("LibertySecurityLevel.txt", Me.lblIPTCTransRef, True)
        fileCode.fileListRead("LibertyZone.txt", Me.lblIPTCSource, True)
      Else
        fileCode.fileListRead("IPTCHeadline.txt", Me.lblIPTCHeadline, True)
        fileCode.fileListRead("IPTCSpecialInstructions.txt", Me.lblIPTCSpecialInstructions, True)
        fileCode.fileListRead("IPTCTransref.txt", Me.lblIPTCTransRef, True)
        fileCode.fileListRead("IPTCSource.txt", Me.lblIPTCSource, True)
      End If

      ' Set last, so the change handlers start storing edits only after every list has been
      ' filled.
      bInit = True
      Exit Sub
    Catch ex As Exception
      DP.dpEx(ex, "Failed initializing IPTC structure", False)
      Exit Sub
    End Try
  End Sub

  Friend Sub InitLiberty()
    ' This Static bInit is separate from the class field of the same name. It records whether the
    ' layout shift has been applied, so repeat calls reset text and fonts without moving controls
    ' again.
    Static bInit As Boolean
    Static iShift As Integer = 50
    Dim ft As Font
    If DP.IsLiberty Then
      Try
        ' One bold font object is built from the headline caption's font and reused for every
        ' relabelled caption.
        ft = New Font(Me.lblIPTCHeadlineLabel.Font, FontStyle.Bold)
        ' On the first call each caption label grows by 50 while its field moves 50 right and
        ' shrinks by 50, keeping the field's right edge fixed; for example, a label 80 wide
        ' becomes 130.
        If Not bInit Then Me.lblIPTCHeadlineLabel.Width += iShift
        Me.lblIPTCHeadlineLabel.TextAlign = ContentAlignment.MiddleRight
        Me.lblIPTCHeadlineLabel.Text = "Plant:"
        Me.lblIPTCHeadlineLabel.Font = ft
        If Not bInit Then Me.lblIPTCHeadline.Left += iShift
        If Not bInit Then Me.lblIPTCHeadline.Width -= iShift
        If Not bInit Then Me.lblIPTCInstrLabel.Width += iShift
        Me.lblIPTCInstrLabel.TextAlign = ContentAlignment.MiddleRight
        Me.lblIPTCInstrLabel.Text = "Fiscal Year:"
        Me.lblIPTCInstrLabel.Font = ft
        If Not bInit Then Me.lblIPTCSpecialInstructions.Left += iShift
        If Not bInit Then Me.lblIPTCSpecialInstructions.Width -= iShift
        If Not bInit Then Me.lblIPTCRefLabel.Width += iShift
        Me.lblIPTCRefLabel.TextAlign = ContentAlignment.MiddleRight
        Me.lblIPTCRefLabel.Text = "Security Level:"
        Me.lblIPTCRefLabel.Font = ft
        If Not bInit Then Me.lblIPTCTransRef.Left += iShift
        If Not bInit Then Me.lblIPTCTransRef.Width -= iShift
        If Not bInit Then Me.lblIPTCSourceLabel.Width += iShift
        Me.lblIPTCSourceLabel.TextAlign = ContentAlignment.MiddleRight
        Me.lblIPTCSourceLabel.Text = "Zone:"
        Me.lblIPTCSourceLabel.Font = ft
        If Not bInit Then Me.lblIPTCSource.Left += iShift
        If Not bInit Then Me.lblIPTCSource.Width -= iShift
        ' Replaces the date label text with a prompt to click it and set the document date.
        Me.lblIPTCDateTime.Text = "(Click to set Document Date)"
        Me.lblIPTCDateTime.Font = ft
        Me.lblIPTCDateTimeLabel.Font = ft
        bInit = True
      Catch ex As Exception
        DP.dpEx(ex, "Failed to set up liberty fields", True)
      End Try
    End If
  End Sub

  Private Sub lblIPTCSource_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles lblIPTCSource.Click
    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub

  End Sub

  Private Sub ctlIPTCDateTime_Change(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs)
    ' Has no Handles clause, so it runs only if connected or called elsewhere.
    If (Not bInit) OrElse (oldEStruct.IPTC Is Nothing) Then Exit Sub

    ' The parentheses pass the picker value as an expression, so it goes in as a copy even if the
    ' parameter is ByRef; the control is marked edited only when IPTCSetDateTime returns True.
    If exifCode.IPTCSetDateTime((ctlIPTCDateTime.Value), newEstruct) Then
      bEdited = True
    End If
  End Sub

  ' Loads a template file
  Friend Function IPTCLoad()
    ' Templates are opened from a templates\IPTC folder under the working directory, which is
    ' created first so the dialog can start there.
    Dim oFD As New System.Windows.Forms.OpenFileDialog

    Try
      Dim sPath As String = System.IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "templates\IPTC")
      If Not System.IO.Directory.Exists(sPath) Then
        System.IO.Directory.CreateDirectory(sPath)
      End If
      oFD.InitialDirectory = sPath

      oFD.Filter = "(IPTC Templates;*.iptc)|*.iptc"
      Dim eResult As System.Windows.Forms.DialogResult = oFD.ShowDialog()
      If eResult = Windows.Forms.DialogResult.OK Then
        ' Loads only a non-empty name of an existing file; a cancelled dialog changes nothing.
        If Not oFD.FileName = "" And File.Exists(oFD.FileName) = True Then
          LoadFromFile(oFD.FileName)
        End If
      End If
    Catch ex As System.Exception
      ' Unlike IPTCSave, a failure here is swallowed without a report, and like IPTCSave the
      ' function returns no value.
      Exit Function
    End Try

  End Function

  ' Saves a template file
  Friend Function IPTCSave()
    ' Uses the same templates\IPTC folder and *.iptc filter as IPTCLoad; a cancelled dialog writes
    ' nothing.
    Dim oFD As New System.Windows.Forms.SaveFileDialog
    Try

      Dim sPath As String = Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "templates\IPTC")
      If Not System.IO.Directory.Exists(sPath) Then
        System.IO.Directory.CreateDirectory(sPath)
      End If
      oFD.Filter = "(IPTC Templates;*.iptc)|*.iptc"
      oFD.InitialDirectory = sPath
      Dim eResult As System.Windows.Forms.DialogResult = oFD.ShowDialog()
      If eResult = Windows.Forms.DialogResult.OK Then SaveToFile(oFD.FileName)

    Catch ex As System.Exception
      ' The error message includes the chosen file name, which is empty if the dialog never
      ' returned one.
      DP.dpEx(ex, "Failed to save IPTC template: " & oFD.FileName, True)
      Exit Function
    End Try
  End Function

  ' Retrieves a field from the file. Passed a control to fill, a filename
  Private Sub getFieldFromFile(ByVal cBox As System.Windows.Forms.Control, ByVal sFileName As String, ByVal sField As String)
    Dim sTemp As String
    ' Reads the value from the "IPTC_Info" section; an empty or missing value returns early, so a
    ' blank template entry never erases text already in the control.
    sTemp = iniCode.iniKeyGet(sFileName, "IPTC_Info", sField, "")
    If sTemp = "" Then Exit Sub
    'UPGRADE_WARNING: Couldn't resolve default property of object cBox.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    cBox.Text = sTemp
  End Sub

  ''' <summary>
  ''' Fills seventeen field controls from the template, then adds keywords. Assigning Text raises
  ''' the change handlers above, so once bInit is set a loaded caption is stored in newEstruct and
  ''' marks the control edited. The function never assigns a result, so it returns 0.
  ''' </summary>
  Function LoadFromFile(ByVal sFileName As String) As Integer
    getFieldFromFile(Me.lblIPTCObjectName, sFileName, "Object_Name")
    getFieldFromFile(Me.lblIPTCCategory, sFileName, "Category")
    getFieldFromFile(Me.lblIPTCPriority, sFileName, "Priority")
    getFieldFromFile(Me.lblIPTCByline, sFileName, "ByLine")
    getFieldFromFile(Me.lblIPTCByTitle, sFileName, "ByTitle")
    getFieldFromFile(Me.lblIPTCCopyright, sFileName, "Copyright")
    getFieldFromFile(Me.lblIPTCCredit, sFileName, "Credit")
    getFieldFromFile(Me.txtIPTCCaption, sFileName, "Caption")
    getFieldFromFile(Me.lblIPTCCaptionWriter, sFileName, "Caption_Writer")
    getFieldFromFile(Me.lblIPTCCity, sFileName, "City")
    getFieldFromFile(Me.lblIPTCState, sFileName, "State")
    getFieldFromFile(Me.lblIPTCCountry0, sFileName, "Country0")
    getFieldFromFile(Me.lblIPTCCountry1, sFileName, "Country1")
    getFieldFromFile(Me.lblIPTCHeadline, sFileName, "Headline")
    getFieldFromFile(Me.lblIPTCTransRef, sFileName, "Reference")
    getFieldFromFile(Me.lblIPTCSpecialInstructions, sFileName, "Instructions")
    getFieldFromFile(Me.lblIPTCSource, sFileName, "Source")
    Dim i As Integer
    Dim sKey As String
    i = 0
    ' Keywords are read as Keyword0, Keyword1 and so on until the first missing or empty key. For
    ' example, with Keyword0 and Keyword2 set but no Keyword1, only Keyword0 is added.
    sKey = iniCode.iniKeyGet(sFileName, "IPTC_Info", "Keyword0", "")
    While sKey <> ""
      DP.dpAddUniqueItem(sKey, Me.lstIPTCKeywords)
      i += 1
      sKey = iniCode.iniKeyGet(sFileName, "IPTC_Info", "Keyword" & i.ToString, "")
    End While
  End Function

End Class
