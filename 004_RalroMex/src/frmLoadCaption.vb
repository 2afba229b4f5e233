' Applies one set of IPTC caption edits to a batch of images. On load it fills the batch from the
' selected images, or from a copy of the whole image collection when none are selected. It also
' keeps the photo form's current caption structure in gOldEstruct. ApplyEdits passes that old
' structure and gNewEstruct to WriteIPTC for each image in the batch, showing progress in the
' status label. On closing, gNewEstruct is copied back to the photo form when the editor reports
' info, and the window position is saved.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmLoadCaption
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Editor control created with the form; loading fields, saving lists and reading the entered
    ''' data all go through it.
    ''' </summary>
    Dim ctlIPTCEdit As New ctlIPTCEditor
    ''' <summary>
    ''' Backing list for imgBatchCollection; ApplyEdits casts each value to clImage.
    ''' </summary>
    Dim mvar_BatchCollection As New SortedList


#Region "Form Handlers -------------------------------------------------"
    ''' <summary>
    ''' Passing True writes without the confirmation prompt, and an empty editor brings up a message
    ''' instead of returning silently.
    ''' </summary>
    Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click
        ApplyEdits(True)
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Cancel closes without the OK result; the Closing handler decides whether captions are kept.
        Me.ctlIPTCEdit.WriteLists()
        Me.Close()
    End Sub

    Private Sub btnCopyData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopyData.Click
        ctlIPTCEdit.SetUserInfo(True)
    End Sub

    ''' <summary>
    ''' DialogResult is set before Close so the caller sees OK once the form has closed.
    ''' </summary>
    Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        Me.ctlIPTCEdit.WriteLists()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmBatchCaption_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        init()
    End Sub

    Friend Sub init()
        'Start subroutine to load options

        LoadWindowPosition(Me)

        ' The list is cleared first so repeated init calls do not add the selection on top of
        ' earlier entries.
        imgBatchCollection.Clear()
        imgCode.pubImages.GetSelected(imgBatchCollection)
        If imgBatchCollection Is Nothing Then MsgBox("Error setting images") : Exit Sub
        If imgBatchCollection.Count = 0 Then
            ' With no selection, a shallow clone of the full collection is used, so clearing the
            ' batch later leaves the main collection intact; for example, 12 images on the Light
            ' Table give a 12-entry batch and the Light Table message.
            imgBatchCollection = imgCode.pubImages.ImgCollection.Clone
            lblStatus.Text = "Captioning will be applied to the " & Str(imgBatchCollection.Count) & " images on the Light Table. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
        Else
            lblStatus.Text = "Captioning will be applied to the " & Str(imgBatchCollection.Count) & " images you have selected to caption. Enter text in IPTC fields to have it added to all images. Press ENTER to move from field to field."
        End If

        ' Kept before the editor reloads; every WriteIPTC call receives it as the old structure.
        gOldEstruct = (fMain.fGetPhotos.customCaptionStruct)
        Me.ctlIPTCEdit.LoadImageInfo(Nothing, False, True)

    End Sub

#End Region

    Friend Property imgBatchCollection() As System.Collections.SortedList
        Get
            ' Assigning to the property name is VB's way of returning the getter value.
            imgBatchCollection = mvar_BatchCollection
        End Get
        Set(ByVal value As System.Collections.SortedList)
            mvar_BatchCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Decides whether to write: bForce True always proceeds, otherwise a nonzero auto_apply_iptc
    ''' setting proceeds, otherwise the user is asked; bForce False, setting "0" and answer No
    ''' writes nothing.
    ''' </summary>
    Friend Sub ApplyEdits(ByRef bForce As Boolean)

        Dim bValue As Boolean
        Dim i As Integer
        Dim oSetCursor As Cursor
        Dim oImage As clImage
        Dim iptcData As DictionaryEntry

        Dim resultCode As Integer

        If ctlIPTCEdit.GetImageInfo() = False Then
            If bForce = False Then Exit Sub
            MsgBox("You need to enter some text to be written as IPTC captions to your selected files.", MsgBoxStyle.Information)
            Exit Sub
        End If

        If bForce = True Then
            bValue = True
        ElseIf Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "auto_apply_iptc", "0")) <> 0 Then
            bValue = True
        Else
            i = MsgBox("About to update the IPTC captioning information for " & Str(imgBatchCollection.Count) & " files. Do you wish to proceed?", MsgBoxStyle.YesNo)
            If i = MsgBoxResult.Yes Then
                bValue = True
            Else
                bValue = False
            End If
        End If

        If bValue = True Then
            ' The previous cursor is kept so it can be restored after the loop.
            oSetCursor = Me.Cursor
            Me.Cursor = Cursors.WaitCursor

            Dim iter As IDictionaryEnumerator = imgBatchCollection.GetEnumerator()
            Dim de As DictionaryEntry
            While iter.MoveNext()

                iptcData = iter.Current
                de = CType(iptcData, System.Collections.DictionaryEntry)
                oImage = CType(de.Value, clImage)
                lblStatus.Text = "Writing IPTC data for image: " & oImage.sFullPath
                ' Refresh repaints the label, since the loop runs on the UI thread and would
                ' otherwise show only the last status.
                Me.Refresh()

                resultCode = oImage.WriteIPTC(gOldEstruct, gNewEstruct, True, True, False)
                ' A failed write only changes the status text; the loop still moves on to the next
                ' image.
                If resultCode = True Then
                    lblStatus.Text = "IPTC data successfully written for image: " & oImage.sFullPath
                    Me.Refresh()
                Else
                    lblStatus.Text = "Unable to write IPTC data to: " & oImage.sTitle
                    Me.Refresh()
                End If

            End While
            Me.Cursor = oSetCursor

            ' The editor is reloaded after the batch is written.
            ctlIPTCEdit.LoadImageInfo(Nothing, False, True)

            lblStatus.Text = "IPTC information written."
            MsgBox("IPTC information written.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btnLoadIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTC.Click
        ctlIPTCEdit.IPTCLoad()
    End Sub

    Private Sub btnSaveIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTC.Click
        ctlIPTCEdit.IPTCSave()
    End Sub

    Private Sub frmLoadCaption_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Exceptions go to dpEx instead of escaping the Closing event.
        Try

            ' The caption structure is copied back only when the editor reports info and both
            ' objects exist.
            If ctlIPTCEdit.GetImageInfo Then
                If Not fMain.fGetPhotos Is Nothing Then
                    If Not gNewEstruct Is Nothing Then
                        fMain.fGetPhotos.customCaptionStruct = gNewEstruct
                    End If
                End If
            End If
            ' Pairs with LoadWindowPosition in init; it is skipped if an earlier step throws.
            SaveWindowPosition(Me)
        Catch ex As Exception
            dpEx(ex, "Failed during close of Load Caption form", False)
        End Try
    End Sub
End Class
