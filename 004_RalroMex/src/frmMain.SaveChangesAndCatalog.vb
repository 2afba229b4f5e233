' Handles form-level events for the main window: the window-message hook that reports device
' arrival, menu and toolbar commands, and writing keyword and category edits back to the selected
' images. SaveChanges is the core path: it reads the check states of the keyword and category
' trees, updates each selected image's metadata, saves it, and can also write IPTC data to the
' file. It runs whenever the form or either tree loses focus, and a static flag stops a second run
' from starting while one is underway. SameSelection keeps the previous image-list selection in
' static locals, and compareDateCaptured orders images by capture date.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports RalroMex.dpsReg
Imports RalroMex.dpsSettings
Imports System.IO
Imports RalroMex.dpPath
Imports RalroMex.dpSystem
Imports RalroMex.dpUtil
Imports RalroMex.dpImages
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports plasmatech.foto
Imports AxEvreVan
Imports RalroMex.imgCode
Imports RalroMex.fileCode
Imports RalroMex.iptcCode
Imports RalroMex.webCode
Imports RalroMex.imageDB
Imports RalroMex.dpImaging
Imports Utility
Imports RalroMex.dpFileSystem
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraPrinting
Imports System.Data.Sql
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' The base call has its own Try, so an exception there is logged and the device and insert
        ' messages below are still examined.
        Try
            MyBase.WndProc(m)
        Catch ex As Exception
            dpEx(ex, "Exception calling base WndProc")
        End Try

        Try

            ' Listen for operating system messages.
            Select Case m.Msg
                ' The WM_DEVICECHANGE message is sent when  
                ' a device or piece of media has been inserted or removed.
                Case 537
                    ' Only the device-arrival event is handled; every other WParam value for this
                    ' message is ignored.
                    Select Case m.WParam.ToInt32

                        ' The WParam value identifies event - see win32 docs for DeviceCHanged
                        ' DBT_DEVICEARRIVAL  8000h

                        ' A device or piece of media has 
                        ' been inserted and is now available.
                        Case 32768
                            dpLog("Got Device Arrival wParam: " & m.WParam.ToString & " lparam: " & m.LParam.ToString)
                            ' The new instance is only used to supply its type, so GetLParam can
                            ' marshal the LParam pointer into a WinDevice before it is passed to
                            ' DeviceArrived.
                            Dim device As New WinDevice
                            device = m.GetLParam(device.GetType)
                            DeviceArrived(device)

                    End Select

                Case 4276 'DPSyncLib.ipctl.cInsertImages.WM_INSCOMPLETE
                    ' Insert-complete and insert-error messages are only logged; nothing else
                    ' reacts to them here.
                    dpLog("Got Device 3252 wParam: " & m.WParam.ToString & " lparam: " & m.LParam.ToString)

                Case 4277 'cInsertImages.WM_INSERROR
                    dpLog("Got Device 3252 wParam: " & m.WParam.ToString & " lparam: " & m.LParam.ToString)

            End Select

        Catch ex As Exception
            dpEx(ex, "Exception in WndProc")
        End Try

    End Sub


    Private Sub btnRunSetupWizard_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRunSetupWizard.ItemClick
        ' Shown modally and disposed as soon as the dialog closes, because ShowDialog does not
        ' dispose the form.
        Dim setupWiz As New frmSetup
        setupWiz.ShowDialog()
        setupWiz.Dispose()
    End Sub

#Region "Image Menu"

    Private Sub btnToolConvertRaw_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolConvertRaw.ItemClick

        Dim editImageMap As frmConvertRaw
        Dim Selected As New SortedList
        pubImages.GetSelected(Selected)
        ' With no selection the command works on every image in the view, so the converter always
        ' gets a list to work on.
        If Selected.Count <= 0 Then
            pubImages.GetAll(Selected, True)
        End If
        Dim pImage As clImage

        For Each pImage In Selected.Values

        Next

        editImageMap = New frmConvertRaw
        editImageMap.Images = Selected
        editImageMap.Show()

    End Sub

    Private Sub btnViewJPEGRAW_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnViewJPEGRAW.ItemClick
        ' The setting follows the button's Down state, and the view is then redrawn with the
        ' changed setting.
        If CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Down Then
            DP.dpSettings_Renamed.bJPEGRaw = True
        Else
            DP.dpSettings_Renamed.bJPEGRaw = False
        End If

        imgRefreshView(True)
    End Sub
#End Region


    Private Sub frmMain_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Leaving the form commits any pending tree edits; SaveChanges returns at once when
        ' neither tree is marked edited.
        SaveChanges()
    End Sub

    Friend Sub SaveChanges()
        Dim progDialog As WaitDialogForm
        Dim fConfirmW As frmWarning

        ' Static, so its value lasts across calls. The warning dialog and focus changes during a
        ' save can raise LostFocus again, and this flag turns that nested call into a no-op.
        Static bRunning As Boolean = False

        If bRunning Then Exit Sub

        ' Nothing to write unless one of the trees was edited since the last save.
        If Not treeKeywords.Edited AndAlso Not treeCategories.Edited Then Exit Sub

        bRunning = True

        'Write edited keywords back to selected images.

        Dim bChanged As Boolean
        Dim bUpdateKey As Boolean
        Dim bUpdateCat As Boolean
        Dim bWriteIPTC As Boolean = False

        Dim pKeywords As imageDB.Keyword
        Dim pCategories As imageDB.Category

        bChanged = False

        Dim newKeys As New SortedList
        Dim newCats As New SortedList

        ' Keywords are keyed by KeywordName and categories by FullPath, and those keys are matched
        ' against the image's own lists below. If GetChecked returns Nothing, bUpdateKey stays
        ' False and the images' keywords are left untouched.
        Dim Keys As SortedList = treeKeywords.GetChecked(True, False)
        If Keys IsNot Nothing Then
            For Each ttn As cTree.TreeNodeInfo In Keys.Values
                pKeywords = ttn.NodeObject
                ' The node's check state is copied onto the keyword object, so later steps can
                ' read Checked straight from the list values.
                pKeywords.Checked = ttn.Checked
                newKeys.Add(pKeywords.KeywordName, pKeywords)
            Next ttn
            bUpdateKey = True
        Else
            bUpdateKey = False
        End If

        Dim Cats As SortedList = treeCategories.GetChecked(True, False)
        If Cats IsNot Nothing Then
            For Each ttn As cTree.TreeNodeInfo In Cats.Values
                pCategories = ttn.NodeObject
                pCategories.Checked = ttn.Checked
                newCats.Add(pCategories.FullPath, pCategories)
            Next
            bUpdateCat = True
        Else
            bUpdateCat = False
        End If


        Try
            Dim k As Integer

            ' IPTC data is only written to files when an IPTC-related edit was made in either
            ' tree; otherwise changes are saved through MetaSave alone.
            If treeKeywords.IPTCEdited Or treeCategories.IPTCEdited Then
                bWriteIPTC = True
            End If

            dpLog("SaveChanges UpdateKey: " & bUpdateKey.ToString & " ::UpdateCat: " & bUpdateCat.ToString & " ::IPTCKey: " & treeKeywords.IPTCEdited.ToString & " ::IPTCCat: " & treeCategories.IPTCEdited.ToString)

            Cursor.Current = Cursors.WaitCursor

            Dim newKey As imageDB.Keyword
            Dim newCat As imageDB.Category

            Dim tmpKey As Keyword
            Dim tmpCat As Category
            Dim tmpKeys As SortedList
            Dim tmpCats As SortedList

            ' Each selected image is compared with the same tree lists on its own. The working
            ' copies tmpKeys and tmpCats are taken from newKeys and newCats for every image,
            ' because entries are removed from them as matches are found.
            For Each pImage As clImage In pubImages.mSelectedImages.Values
                Utility.CopySortedList(newCats, tmpCats)
                Utility.CopySortedList(newKeys, tmpKeys)

                bChanged = False
                If pImage.Meta Is Nothing Then
                    ' Metadata is loaded from the database session on demand, so the Keywords and
                    ' Categories lists below can be read.
                    pImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                End If

                If bUpdateKey Then
                    'remove keywords not present in new list

                    If pImage.Meta.Keywords.Count > 0 Then

                        ' The loop walks downward so that removing the item at k does not shift
                        ' the items still to be visited. Example: an image has A and D, and the
                        ' list holds A and C, both checked. D is not in the list, so it is removed
                        ' from the image. A is found, so it stays and is taken out of tmpKeys. C
                        ' is what remains and is added below, and bChanged becomes True.
                        For k = pImage.Meta.Keywords.Count - 1 To 0 Step -1
                            If tmpKeys IsNot Nothing AndAlso tmpKeys.ContainsKey(CType(pImage.Meta.Keywords.Object(k), imageDB.Keyword).KeywordName) Then
                                'leave the keyword assigned it is in new list
                                tmpKeys.Remove(CType(pImage.Meta.Keywords.Object(k), imageDB.Keyword).KeywordName)
                            ElseIf tmpKeys IsNot Nothing Then

                                'get the keyword in the list
                                tmpKey = tmpKeys.Item(CType(pImage.Meta.Keywords.Object(k), imageDB.Keyword).KeywordName)

                                ' Only an explicit Unchecked state removes a keyword here; an
                                ' indeterminate state leaves the image's assignment as it is.
                                If tmpKey IsNot Nothing Then
                                    'if the check state is unknown then leave it alone
                                    If tmpKey.Checked = CheckState.Unchecked Then
                                        'remove keyword if changed from checked to unchecked
                                        pImage.Meta.Keywords.Remove(pImage.Meta.Keywords.Object(k))
                                        bChanged = True
                                    End If
                                Else
                                    'remove keyword if missing from list (should be all items at this point so means changed regardless)
                                    pImage.Meta.Keywords.Remove(pImage.Meta.Keywords.Object(k))
                                    bChanged = True
                                End If

                            Else
                                pImage.Meta.Keywords.Remove(pImage.Meta.Keywords.Object(k))
                                bChanged = True
                            End If
                        Next
                    End If

                    'add not yet added keywords
                    If tmpKeys IsNot Nothing AndAlso tmpKeys.Count > 0 Then
                        ' Whatever is left in tmpKeys was not already on the image, and only
                        ' entries whose state is Checked are added. Unchecked and indeterminate
                        ' entries add nothing.
                        For Each newKey In tmpKeys.Values
                            If newKey.Checked = CheckState.Checked Then
                                pImage.Meta.AddKeyword(newKey, False, False)
                                bChanged = True
                            End If
                        Next
                    End If

                End If

                If bUpdateCat Then
                    'remove no longer selected
                    If pImage.Meta.Categories.Count > 0 Then

                        ' Categories follow the same reverse-walk rules as keywords, matched on
                        ' FullPath instead of KeywordName.
                        For k = pImage.Meta.Categories.Count - 1 To 0 Step -1
                            If tmpCats IsNot Nothing AndAlso tmpCats.ContainsKey(CType(pImage.Meta.Categories.Object(k), Category).FullPath) Then
                                'remove value from list
                                tmpCats.Remove(CType(pImage.Meta.Categories.Object(k), Category).FullPath)

                            ElseIf tmpCats IsNot Nothing Then

                                tmpCat = tmpCats.Item(CType(pImage.Meta.Categories.Object(k), Category).FullPath)
                                If tmpCat IsNot Nothing Then
                                    'if the check state is unknown then leave it alone
                                    If tmpCat.Checked = CheckState.Unchecked Then
                                        'remove category if changed from checked to unchecked
                                        pImage.Meta.Categories.Remove(pImage.Meta.Categories.Object(k))
                                        bChanged = True
                                    End If
                                Else
                                    'remove category if missing from list
                                    pImage.Meta.Categories.Remove(pImage.Meta.Categories.Object(k))
                                    bChanged = True

                                End If

                            Else
                                pImage.Meta.Categories.Remove(pImage.Meta.Categories.Object(k))
                                bChanged = True
                            End If
                        Next
                    End If

                    'add new
                    If tmpCats IsNot Nothing AndAlso tmpCats.Count > 0 Then

                        For Each newCat In tmpCats.Values
                            If newCat.Checked = CheckState.Checked Then
                                pImage.Meta.AddCategory(newCat, False, False)
                                dpLog("Added Metadata category: " & newCat.IPTCCategoryPath & " to: " & pImage.sFullPath)
                                bChanged = True
                            End If
                        Next
                    End If

                End If

                'check and update IPTC
                If bChanged Then
                    If bUpdateCat OrElse bUpdateKey Then
                        ' Two conditions are needed to write into the image file: an IPTC edit in
                        ' a tree and the IPTC sync setting. Otherwise only MetaSave runs.
                        If bWriteIPTC AndAlso DP.dpSettings_Renamed.bIPTCSync Then
                            ' The wait dialog is created once, on the first image that needs it.
                            ' Later images only change its caption, and it is disposed in the
                            ' outer Finally.
                            If progDialog Is Nothing Then
                                progDialog = New WaitDialogForm("Saving IPTC info to: " & pImage.sTitle, "Writing Image Captions", New Size(350, 50))
                            Else
                                progDialog.Caption = "Saving IPTC info to: " & pImage.sTitle
                            End If
                            Try
                                If fConfirmW Is Nothing Then
                                    ' Created once and reused for every image in this run. Its
                                    ' bShow flag decides whether the user is asked at all.
                                    fConfirmW = New frmWarning("WriteIPTC")
                                End If
                                ' Metadata is saved before the confirmation. Cancelling the dialog
                                ' skips only the file write, and the saved metadata stays.
                                pImage.MetaSave()
                                Dim nResp As Windows.Forms.DialogResult
                                Dim bDo As Boolean
                                bDo = True
                                If fConfirmW IsNot Nothing AndAlso fConfirmW.bShow Then
                                    nResp = fConfirmW.ShowDialog(Me)
                                    If nResp = Windows.Forms.DialogResult.Cancel Then bDo = False
                                End If
                                If bDo Then
                                    progDialog.Show()

                                    dpLog("Writing IPTC info for file: " & pImage.sFullPath, "", True)
                                    Dim nRes As Integer
                                    ' The same metadata object is passed as both arguments; the
                                    ' return value is not examined.
                                    nRes = pImage.WriteIPTC(pImage.Meta, pImage.Meta, True, True, True)
                                End If
                            Catch ex As Exception
                                ' Caught per image, so a failed file write is reported and the
                                ' loop goes on to the next selected image.
                                dpEx(ex, "Failure updating IPTC info in file: " & pImage.sFullPath, True)
                            Finally

                            End Try

                        Else
                            'no IPTC check whether image changed and save if so
                            pImage.MetaSave()
                        End If
                    End If


                End If

            Next pImage

        Catch ex As Exception
            ' An error outside the per-image IPTC block ends the whole loop. Images already
            ' handled keep their saved changes.
            dpEx(ex, "Failure updating Categories and Keywords", True)

        Finally

            ' The wait dialog and warning form are only created inside the loop, so each may still
            ' be Nothing here.
            If progDialog IsNot Nothing Then
                progDialog.Dispose()
                progDialog = Nothing
            End If

            If fConfirmW IsNot Nothing Then
                fConfirmW.Dispose()
                fConfirmW = Nothing
            End If

            Cursor.Current = Cursors.Default

            ' Cleared even after a failure, so the same edits are not retried on every later focus
            ' loss, and the reentrancy flag is released.
            treeKeywords.Edited = False
            treeCategories.Edited = False
            bRunning = False

        End Try

        treeKeywords.Edited = False
        treeCategories.Edited = False
        bRunning = False

    End Sub

    ''' <summary>
    ''' Returns True only when the image list's selection matches the one seen on the previous call.
    ''' That means the same first cell, count, user string on the first cell and sequence of
    ''' selected cells.
    ''' </summary>
    Private Function SameSelection(ByVal tImglist As AxIMGLISTLib.AxImgList) As Boolean

        ' Static locals hold the previous call's selection between calls. lastCell is kept outside
        ' this function.
        Static LastSelection As New Collection
        Static LastCount As Integer = -1
        Static lastEditTitle As String
        Dim bDifferent As Boolean = False
        Dim j As Integer

        Dim CurSelection As New Collection
        Dim NewCell As Integer
        Dim EditCount As Integer
        EditCount = 0
        Dim newEditTitle As String = Nothing

        If tImglist.NumSelectedCells = 0 Then
            ' An empty selection always counts as different and leaves the stored previous
            ' selection unchanged.
            Return False
        End If

        Try
            'cheap check Image List returns selected cells in order
            NewCell = tImglist.FirstSelectedCell
            CurSelection.Add(NewCell)
            newEditTitle = tImglist.GetCellUserString(NewCell)
            ' Cells are read in the order the image list returns them, so two selections compare
            ' equal only when both the cells and their order match.
            For j = 1 To tImglist.NumSelectedCells - 1
                NewCell = tImglist.NextSelectedCell
                CurSelection.Add(NewCell)
            Next
        Catch ex As Exception
            dpEx(ex, "No other cell")
        End Try

        ' Example: the previous selection was 3, 5, 9. A new selection of 3, 5, 9 with the same
        ' user string returns True. A new selection of 3, 6, 9 fails on the second item and
        ' returns False, and a different first cell or count fails straight away.
        If tImglist.FirstSelectedCell <> lastCell OrElse tImglist.NumSelectedCells <> LastCount Then
            bDifferent = True
        ElseIf newEditTitle = lastEditTitle Then
            For j = 1 To CurSelection.Count
                If CurSelection.Item(j) <> LastSelection.Item(j) Then
                    bDifferent = True
                    Exit For
                End If
            Next
        Else
            bDifferent = True
        End If

        ' The stored state is replaced on every non-empty call, so each call compares against the
        ' one just before it.
        LastSelection = CurSelection
        lastCell = tImglist.FirstSelectedCell
        LastCount = tImglist.NumSelectedCells
        lastEditTitle = newEditTitle

        Return Not bDifferent

    End Function

    Private Sub treeKeywords_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeKeywords.LostFocus, treeCategories.LostFocus
        SaveChanges()
    End Sub

    Class compareDateCaptured
        Implements IComparer

        ''' <summary>
        ''' Sorts images in ascending order of capture date. Images without loaded metadata sort
        ''' after those that have it, and two such images compare equal.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim Image1 As clImage
            Dim Image2 As clImage


            ' Or evaluates both type checks. A non-image on either side raises an
            ' ArgumentException rather than being ordered.
            If TypeOf (x) IsNot clImage Or TypeOf (y) IsNot clImage Then
                Throw New ArgumentException("The objects to compare must be of type 'Image'")
            End If

            Image1 = CType(x, clImage)
            Image2 = CType(y, clImage)

            If Image1.Equals(Image2) Then
                Return 0
            End If

            ' Example: when x has no Meta and y does, the result is 1, so x moves toward the end.
            If Image1.Meta Is Nothing Then
                If Image2.Meta Is Nothing Then Return 0
                Return 1
            End If

            If Image2.Meta Is Nothing Then
                Return -1
            Else

                ' DateTime.Compare gives the sign directly. An earlier capture date on x returns
                ' -1, so x sorts first.
                If System.DateTime.Compare(Image1.Meta.CaptureDate, Image2.Meta.CaptureDate) > 0 Then
                    Return 1
                ElseIf System.DateTime.Compare(Image1.Meta.CaptureDate, Image2.Meta.CaptureDate) = 0 Then

                    Return 0
                Else
                    Return -1
                End If
            End If

        End Function
    End Class

    Private Sub mnuGettingStartedPDF_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuGettingStartedPDF.ItemClick
        ' The path is relative, so where Launch finds the help file depends on how it resolves it.
        Launch("help\GettingStarted.PDF")
    End Sub

    Private Sub mnuUserGuidePDF_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuUserGuidePDF.ItemClick
        Launch("help\UserGuide.PDF")
    End Sub

    Private Sub btnImageDeleteRaw_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageDeleteRaw.ItemClick
        ' The wait cursor is shown during the delete. It is not restored in a Finally, so an
        ' exception would leave it showing.
        Cursor.Current = Cursors.WaitCursor
        imgDeleteRawSelected()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub chkWatchImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles chkWatchImages.ItemClick
        If chkWatchImages.Down Then
            Dim iResp As MsgBoxResult
            ' Monitoring starts only when the user answers Yes. Pressing the button up again
            ' always stops raising events.
            iResp = MsgBox("Do you wish to monitor the folder: " & DP.DefaultShootFolder & " for new images?", MsgBoxStyle.YesNo)
            If iResp = MsgBoxResult.Yes Then
                fsWatchImages.Path = DP.DefaultShootFolder
                fsWatchImages.EnableRaisingEvents = True
            End If
        Else
            fsWatchImages.EnableRaisingEvents = False
        End If
    End Sub

    Private Sub fsWatchImages_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles fsWatchImages.Created
        dpLog("Image file: " & e.FullPath, " just created.", True)
        ' The sort is switched to newest date first before the containing folder is shown again.
        ' Each created file triggers a full redisplay of that folder.
        pubImages.SortOrder = clImgView.SortOrderValue.SORT_DATE_DESCENDING
        pubImages.DisplayFolder(Path.GetDirectoryName(e.FullPath), True)
    End Sub

    Private Sub comImagePreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles comImagePreview.MouseDown
        If e.Button = MouseButtons.Right Then
            'Right mouse button
            Try
                Cursor.Current = Cursors.WaitCursor
                ' Shift is tested before Ctrl, so Shift with Ctrl runs AutoContrast. A plain
                ' right-click runs AutoLevels.
                If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                    'Shift-Right for contrast
                    AutoContrast(comImagePreview.Image, 0.001, 0, 255, 1.0)
                    ' The adjustment changes the preview's Image object, so Refresh is needed to
                    ' redraw it.
                    comImagePreview.Refresh()
                ElseIf (Control.ModifierKeys And Keys.Control) <> 0 Then
                    AutoColor(comImagePreview.Image, 0.001)
                    comImagePreview.Refresh()
                Else
                    AutoLevels(comImagePreview.Image, 0.001, 1.0)
                    comImagePreview.Refresh()
                End If
            Catch ex As Exception
                dpEx(ex, "Error in Auto Processing")
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub


    ''' <summary>
    ''' sort events when a new node is added to a navbar caption
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub ItemLinks_CollectionChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        ' Only additions re-sort the links; removals keep the existing order.
        If e.Action = CollectionChangeAction.Add Then
            Dim links As DevExpress.XtraNavBar.NavLinkCollection = CType(sender, DevExpress.XtraNavBar.NavLinkCollection)
            links.SortByCaption()
        End If
    End Sub

    Private Sub btnViewRefresh_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnViewRefresh.ItemClick
        ' Redisplays the current folder, and does nothing when no folder has been displayed yet.
        If Not pubImages.FileFolder Is Nothing Then pubImages.DisplayFolder(pubImages.FileFolder.FullName, True)
    End Sub

    Private Sub btnImportKeywords_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportKeywords.ItemClick
        DP.DPDB.ImportKeywords()
    End Sub

    Private Sub btnReportKeywords_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportKeywords.ItemClick

        Dim printSystem As New PrintingSystem
        Dim printableLink As New PrintableComponentLink(printSystem)

        Try


            ' Keyword objects are loaded through an XPO collection and bound to KeyTree. The tree
            ' uses KeywordGroup as the parent field and KeywordName as the key, so keywords nest
            ' under their groups.
            Dim keyColl As New DevExpress.Xpo.XPCollection(GetType(imageDB.Keyword))
            keyColl.DisplayableProperties = "KeywordName;KeywordGroup"
            Dim xAdapter As New DevExpress.Xpo.XtraData.XpoXtraDataAdapter(keyColl)
            KeyTree.SelectImageList = Nothing
            KeyTree.ParentFieldName = "KeywordGroup"
            KeyTree.KeyFieldName = "KeywordName"
            KeyTree.DataSource = xAdapter
            xAdapter.Collection.Reload()

            Dim TreeListColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
            TreeListColumn = KeyTree.Columns.ColumnByFieldName("KeywordName")
            ' The column is created only if binding did not already produce it, then made
            ' read-only for the printed report.
            If TreeListColumn Is Nothing Then TreeListColumn = KeyTree.Columns.Add("KeywordName")
            TreeListColumn.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
            TreeListColumn.ColumnEdit.ReadOnly = True
            TreeListColumn.Caption = "Keyword Name"
            TreeListColumn.VisibleIndex = 0


            KeyTree.Refresh()
            KeyTree.BestFitColumns()

            ' KeyTree.Nodes holds only the root nodes, so this loop expands the top level. Each
            ' node has its own Try, so one failure does not stop the others.
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In KeyTree.Nodes
                Try
                    node.Expanded = True
                Catch ex As Exception
                    dpEx(ex, "Unable to Expand node", True)
                End Try
            Next

            ' The print link wraps the populated tree; the document has to be created before the
            ' preview can show it.
            printableLink.Component = KeyTree
            printSystem.Links.Add(printableLink)
            printableLink.CreateDocument()

            printableLink.ShowPreview()
        Catch ex As Exception
            dpEx(ex, "Failed to print keyword list", True)
        End Try

    End Sub

    Private Sub btnReportCategories_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportCategories.ItemClick
        MsgBox("Not implemented yet")
    End Sub

    Private Sub btnImportCategories_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportCategories.ItemClick
        MsgBox("Not implemented yet")
    End Sub

    Private Sub popupImageMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupImageMenu.Popup
        dpLog("Popup menu")
    End Sub

    Private Sub btnCatalogUtilitiesOrphans_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCatalogUtilitiesOrphans.ItemClick
        DP.DPDB.RemoveOrphans()
    End Sub

    Private Sub btnHelpCheckUpdates_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpCheckUpdates.ItemClick
        Dim updateSite As String
        Dim bReach As Boolean = True
        ' PingHome returns the message to show and sets bReach. A False result leads to the offer
        ' to open the update site; otherwise the message is just displayed.
        Dim updateS As String = dpUtil.Web.PingHome(bReach)

        If bReach = False Then
            updateSite = updateS & ". Do you wish to visit the update site now?"
            Dim resp As MsgBoxResult = MsgBox(updateSite, MsgBoxStyle.YesNo)
            If resp = MsgBoxResult.Yes Then
                webBrowseURL("http://www.updates.example/dp3/update.htm")

            End If
        Else
            MsgBox(updateS)
        End If
    End Sub

    Private Sub btnOpen_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOpen.ItemClick
        MsgBox("Please use Open External Folder or the file tree to navigate to files")
    End Sub

    Friend Sub SetFilingLocation(ByVal Path As String)

        ' Changes the base folder of the directory tree on the main form held by resCode, not
        ' necessarily on this instance.
        resCode.fMain.ctlDirTree.BaseFolder.PathName = Path


    End Sub

    Private Sub btnToolsClearPreviewCache_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsClearPreviewCache.ItemClick
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' The previews (imgPreviewPath) are made again from the images when they are shown.
        Dim sFiles() As String = {}
        ' A missing preview folder leaves the array empty, so the status reports zero deletions.
        ' Only files ending in .CMP are removed, in every subfolder.
        If IO.Directory.Exists(DP.dpSettings_Renamed.sPreviewDir) Then sFiles = IO.Directory.GetFiles(DP.dpSettings_Renamed.sPreviewDir, "*.CMP", IO.SearchOption.AllDirectories)
        For Each sFile As String In sFiles
            ' A file that cannot be deleted throws and stops the loop here, and the status line is
            ' then not updated.
            IO.File.Delete(sFile)
        Next
        Background.backSetStatus("Preview cache cleared: " & sFiles.Length.ToString & " previews deleted", "", "", False, False)
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub
End Class
