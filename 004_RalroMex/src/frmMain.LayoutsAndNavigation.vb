' Handles the main window's toolbar, navigation-bar, folder-tree, light-table, keyboard,
' mouse-wheel and drag-drop events. Most handlers pass the work to pubImages (editing, rotating,
' scrolling and finding images) or open another window, and failures go to dpEx inside Try blocks.
' Toolbar layouts of barMGR are saved and restored as XML files in the "layouts" folder under the
' working directory. doWindowReset picks either the user layout or dpDefaultLayout, and the
' save-as-default handler writes that same user layout file. RefreshMe keeps the cursor in the
' shared field currentCursor, so calls with True and False must come in that order around a slow
' step.
Option Strict Off
Option Explicit On
Imports AxEvreVan 'SHTreeView
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On a right-click only, hit-tests the point in the navigation bar. If it falls on a link, the
    ''' link is stored in selectedLink and contextProjectMenu opens at the click point. Clicks on
    ''' group headers or empty space do nothing.
    ''' </summary>
    Private Sub cProjects_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cProjects.MouseDown
        Dim fCurrentProject As New dpFolder()
        Dim aContextMenuPoint As New Point
        Dim myHit As NavBarHitInfo
        Dim clickedGrp As NavBarGroup

        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' CalcHitInfo takes client coordinates, which MouseEventArgs already supplies, so
                ' no conversion is needed.
                myHit = cProjects.CalcHitInfo(New System.Drawing.Point(e.X, e.Y))
                aContextMenuPoint = cProjects.PointToScreen(New System.Drawing.Point(e.X, e.Y))
                clickedGrp = myHit.Group
                If myHit.InLink Then
                    ' Stored before the menu opens, so the link is already in place when a menu
                    ' item's handler runs.
                    selectedLink = myHit.Link
                    contextProjectMenu.Show(cProjects, New System.Drawing.Point(e.X, e.Y))
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MsgBox("Error trying to delete project: " & cProjects.SelectedLink.Caption)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the wait cursor while EditSelected runs, and Finally puts back the default cursor even
    ''' when the edit throws.
    ''' </summary>
    Private Sub btnImageEdit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageEdit.ItemClick
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            pubImages.EditSelected(False, False)
        Catch ex As Exception
            dpEx(ex, "Failed to edit selected images", False)
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both raw-edit buttons, so e.Item tells them apart. The second argument is
    ''' True for both buttons, and the first is True only for the alternate button. With Option
    ''' Strict Off, e.Item is converted to BarLargeButtonItem at run time.
    ''' </summary>
    Private Sub btnImageEditRaw_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageEditRaw.ItemClick, btnImageEditRawAlernate.ItemClick
        Dim currlarge As BarLargeButtonItem

        Try
            currlarge = e.Item
            ' Is compares references, so only that exact button instance takes this branch.
            If currlarge Is btnImageEditRawAlernate Then
                'Preferred raw is on alternate button, so default is regular button.
                pubImages.EditSelected(True, True)
            Else
                pubImages.EditSelected(False, True)
            End If
        Catch ex As Exception
            dpEx(ex, "Error processing Raw Edit command", False)
        End Try
    End Sub

    ''' <summary>
    ''' The image list control raises this event when it needs a file for a cell, and the handler
    ''' answers through SupplyCellFilename with the image's trimmed full path. If pubImages holds no
    ''' image object for the cell, no filename is supplied.
    ''' </summary>
    Private Sub ImgList_CellFilenameRequest(ByVal sender As System.Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellFilenameRequestEvent) Handles ImgList.CellFilenameRequest
        'Don't set any properties here... It will cause Re-rendering!
        'Supply a filename for a cell image.
        Dim sFilename As String
        Dim cellSizeX As Short
        Dim cellsizey As Short '' cSize is the desired thumbnail size to preload from disk.
        Dim sAddAttributes As String
        Dim sAttributes As String
        Dim gettingImage As clImage

        Try
            ' WinForms controls must be used from their owning thread, so a request arriving on
            ' another thread is logged and left unanswered.
            If pubImages.ImgList.InvokeRequired Then
                dpLog("Wrong thread to supply filename!", "", True)
                Exit Sub
            End If

            Dim icell As Integer

            icell = e.cell
            gettingImage = pubImages.GetImageObject(icell)
            If gettingImage Is Nothing Then
                Exit Sub
            End If
            sFilename = Trim(gettingImage.sFullPath)
            ImgList.SupplyCellFilename(e.cell, sFilename)

        Catch ex As Exception
            dpEx(ex, "Error providing filename.", True)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps one frmLoadCardWiz in fGetPhotos and creates a new one only when none exists or it is
    ''' disposed. init, Activate and Refresh then run on whichever instance was shown, so init runs
    ''' again on every open.
    ''' </summary>
    Private Sub btnLoadCard_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLoadCard.ItemClick, btnLoadCardLarge.ItemClick
        Try
            Try
                If fGetPhotos Is Nothing OrElse fGetPhotos.IsDisposed Then
                    fGetPhotos = New frmLoadCardWiz("")
                End If
                fGetPhotos.Visible = True
            Catch ex As Exception 'In case it's disposed before isdisposed goes True
                fGetPhotos = New frmLoadCardWiz("")
                fGetPhotos.Visible = True
            End Try

            fGetPhotos.init()
            fGetPhotos.Activate()
            fGetPhotos.Refresh()
        Catch ex As Exception
            dpEx(ex, "Launching load card dialog", True)
        End Try
    End Sub

    Private Sub btnWindowReset_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowReset.ItemClick
        doWindowReset("System")
    End Sub

    ''' <summary>
    ''' "User" uses the user layout file in the layouts folder when it exists and falls back to
    ''' dpDefaultLayout; "System" always uses dpDefaultLayout. dpDefaultLayout is used as a full
    ''' path as given and is not joined to LayoutFolder. The chosen path is checked on disk before
    ''' RestoreFromXml: a missing file is logged, and a missing folder is shown in a message box.
    ''' </summary>
    Private Sub doWindowReset(ByVal sType As String)
        'Reset Window to user or system setting.
        'Designed to be causally called.
        Dim currlayout As String
        Dim LayoutFolder As String

        Try
            ' The layouts folder is the working directory plus a "layouts" subfolder; for example,
            ' a working directory of C:\Work gives C:\Work\layouts.
            LayoutFolder = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")
            If IO.Directory.Exists(LayoutFolder) Then

                'Look for user layout, if exists
                Select Case sType
                    Case "User"
                        ' dpUserLayoutName is joined to the folder, so it holds a bare file name.
                        ' btnWindowSaveAsDefault writes to this same path.
                        If IO.File.Exists(IO.Path.Combine(LayoutFolder, dpUserLayoutName)) Then
                            currlayout = IO.Path.Combine(LayoutFolder, dpUserLayoutName)
                        Else
                            currlayout = dpDefaultLayout
                        End If
                    Case "System"
                        currlayout = dpDefaultLayout
                End Select


                'load default layout.
                If IO.File.Exists(currlayout) Then
                    ' A restore failure is caught here, so a bad layout file is reported without
                    ' jumping to the outer "Reading Tool State" handler.
                    Try
                        barMGR.RestoreFromXml(currlayout)
                    Catch ex As Exception
                        dpEx(ex, "Unable to restore Layout from file: " & IO.Path.Combine(LayoutFolder, "RalroMex Default.layout3"), True)
                    Finally

                    End Try
                Else
                    dpLog("Can not find the default layout file: " & currlayout & " to restore your default layout.", "", True)
                End If

            Else
                MsgBox("Can not find the default layout folder: " & LayoutFolder & " to restore your default layout.")

            End If
        Catch ex As Exception
            dpEx(ex, "Reading Tool State", True)
        End Try
    End Sub


    ''' <summary>
    ''' The save dialog opens in the layouts folder when it exists and offers only *.layout3 files.
    ''' Cancel skips everything. On OK, RefreshMe(True) and RefreshMe(False) bracket the write.
    ''' </summary>
    Private Sub btnWindowSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowSave.ItemClick
        Dim sLayout As New SaveFileDialog
        Dim LayoutFolder As String

        LayoutFolder = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")
        If IO.Directory.Exists(LayoutFolder) Then
            sLayout.InitialDirectory = LayoutFolder
        End If
        sLayout.Filter = "DP Layout files (*.layout3)|*.layout3"
        sLayout.Title = "Save Layout"

        'Duplicate layout
        If sLayout.ShowDialog().Equals(Windows.Forms.DialogResult.OK) Then
            RefreshMe(True)

            'if opening dlg path is interferred, may have to refer to Registry
            '(tool.Layoutpath) location, and offer to delete Rola file.

            Try
                ' A write failure is reported inside this Try, so the RefreshMe(False) after it
                ' still restores the cursor.
                barMGR.SaveToXml(sLayout.FileName)
            Catch ex As Exception
                dpEx(ex, "Saving layout file: " & sLayout.FileName & ". Please check permissions.", True)
            End Try
            RefreshMe(False)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as saving: the dialog starts in the layouts folder when present, and RefreshMe
    ''' brackets the restore so the cursor comes back whether or not RestoreFromXml throws.
    ''' </summary>
    Private Sub btnWindowLoad_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowLoad.ItemClick
        Dim sLayout As New OpenFileDialog
        Dim LayoutFolder As String

        sLayout.Filter = "DP Layout files (*.layout3)|*.layout3"
        sLayout.Title = "Restore Layout"
        LayoutFolder = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")
        If IO.Directory.Exists(LayoutFolder) Then
            sLayout.InitialDirectory = LayoutFolder
        End If

        'Replace with previous layout.
        If sLayout.ShowDialog.Equals(Windows.Forms.DialogResult.OK) Then
            RefreshMe(True)
            Try
                ' A layout file that fails to restore is reported. The current layout
                ' stays.
                barMGR.RestoreFromXml(sLayout.FileName)
            Catch ex As Exception
                dpEx(ex, "Restoring layout file: " & sLayout.FileName, True)
            End Try
            RefreshMe(False)
        End If
    End Sub

    ''' <summary>
    ''' True stores the current cursor in currentCursor and shows the wait cursor; False puts the
    ''' stored cursor back. A False call restores whatever currentCursor last held. Both calls
    ''' repaint the form with Me.Refresh.
    ''' </summary>
    Private Sub RefreshMe(ByVal isWait As Boolean)
        If isWait Then
            currentCursor = Windows.Forms.Cursor.Current
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Else
            Windows.Forms.Cursor.Current = currentCursor
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Three items share this handler, and the angle comes from the clicked item's Tag. An item
    ''' whose Tag equals 0 rotates nothing. Any other Tag, for example 90, is converted to Short and
    ''' passed to RotateSelected as 90.
    ''' </summary>
    Private Sub btnImageRotate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles subRotatePreview.ItemClick, btnImageRotateLeft.ItemClick, btnImageRotateRight.ItemClick
        Dim iAngle As Short
        Try
            If 0 <> e.Item.Tag Then
                iAngle = e.Item.Tag
                ' The wait cursor is set only when a rotation will run, but Finally resets the
                ' cursor in every case.
                Me.Cursor = Cursors.WaitCursor
                pubImages.RotateSelected(iAngle)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to rotate selected images", True)
        Finally
            ' Rotation errors are reported. Finally still restores the cursor.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Every change to the quick-find box runs GotoImage with "Contains" matching. A negative index
    ''' means no image matched, and Beep signals it. Empty or Nothing values skip the search, and
    ''' any exception is swallowed.
    ''' </summary>
    Private Sub btnQuickFind_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuickFind.EditValueChanged
        Dim index As Integer
        Dim gotoImage As clImage
        Try
            If Not btnQuickFind.EditValue Is Nothing And Not btnQuickFind.EditValue = "" Then
                index = pubImages.GotoImage(btnQuickFind.EditValue, "Contains")
                If index < 0 Then
                    Beep() 'Better would be to be able to change the border colors of the search textbox, but this will have to do for now.
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same search as the quick-find box, but with no Try here, so exceptions from GotoImage leave
    ''' this event handler.
    ''' </summary>
    Private Sub btnGoto_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoto.EditValueChanged
        Dim index As Integer
        If Not btnGoto.EditValue Is Nothing And Not btnGoto.EditValue = "" Then
            index = pubImages.GotoImage(btnGoto.EditValue, "Contains")
            If index < 0 Then
                Beep()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each click builds a new frmFindImage, so several find windows can be open at once. init runs
    ''' before Show.
    ''' </summary>
    Private Sub btnFindLarge_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFindLarge.ItemClick, btnFind.ItemClick
        Dim newFindWindow As New frmFindImage()
        newFindWindow.init()
        newFindWindow.Show()
    End Sub

    ''' <summary>
    ''' If the list is empty or nothing is selected, the handler shows help text about Quick File
    ''' instead. Otherwise the selected string is used as a folder path.
    ''' </summary>
    Private Sub listRecentFolders_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles listRecentFolders.ItemClick
        Dim sFolder As String
        Try
            If listRecentFolders.Strings.Count < 1 OrElse listRecentFolders.ItemIndex < 0 Then
                MsgBox("Quick File remembers filing folders you view or file in. As you file your images it will build up a list of recently used filing locations so you can file additional images to them quickly.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information)
                Exit Sub
            Else
                Dim listColl As DevExpress.XtraBars.Strings
                listColl = listRecentFolders.Strings
                sFolder = listColl(listRecentFolders.ItemIndex)
                ' A folder that no longer exists on disk is reported by message but stays in the
                ' list.
                If IO.Directory.Exists(sFolder) Then
                    LaunchFrmFileDialog(sFolder, Nothing)
                Else
                    MsgBox("Folder: " & sFolder & " no longer exists.")
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Launching Quick File folder", True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the barMGR layout to the user layout file that doWindowReset("User") reads, then
    ''' stores the window bounds and state with SaveSetting under the AppName, in the "Settings"
    ''' section. The two Try blocks are separate, so a failed layout write still lets the window
    ''' state be saved.
    ''' </summary>
    Private Sub btnWindowSaveAsDefault_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowSaveAsDefault.ItemClick

        'Save settings in Windows Registry for the position of the Main Form

        Dim LayoutFolder As String
        Dim userLayout As String
        Dim layoutname As String

        'This is the default for users -- saved as default layout to reset to.
        Try
            LayoutFolder = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")
            ' Built with the same folder and dpUserLayoutName as in doWindowReset, so both
            ' handlers point at one file.
            layoutname = dpUserLayoutName()
            userLayout = IO.Path.Combine(LayoutFolder, layoutname)
            ' Any existing file is deleted first, so SaveToXml writes a fresh file.
            If IO.File.Exists(userLayout) Then
                IO.File.Delete(userLayout)
            End If
            barMGR.SaveToXml(userLayout)
        Catch ex As Exception
            dpEx(ex, "Error saving the toolbar state to the layout file: " & userLayout, True)
        End Try

        'Window Location State
        Try
            ' Normal and Maximized save the same five keys and differ only in the stored state.
            ' Minimized saves only the state, leaving any bounds saved earlier in place.
            Select Case WindowState
                Case FormWindowState.Normal
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainLeft", Me.Left)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainTop", Me.Top)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainWidth", Me.Width)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainHeight", Me.Height)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainWindowState", FormWindowState.Normal)
                Case FormWindowState.Maximized
                    'Strategy is to FIRST put the window in a maximized state, THEN move it to the correct place and restore the normal dimensions.
                    'This solves issues with vertical placement.
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainLeft", Me.Left)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainTop", Me.Top)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainWidth", Me.Width)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainHeight", Me.Height)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainWindowState", FormWindowState.Maximized)
                Case FormWindowState.Minimized
                    'Might not be necessary.
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "DP2-MainWindowState", FormWindowState.Minimized)
            End Select
        Catch ex As Exception
            dpEx(ex, "Error saving window state to registry", True)
        End Try

        ' The message shows the userLayout path whether or not the layout write above succeeded.
        MsgBox("Saved layout as user default in: " & userLayout)

        ' Repaints the form and sets the cursor to the one last stored in currentCursor.
        RefreshMe(False)
    End Sub

    ''' <summary>
    ''' Reads the selected layout name from the list item and shows it and the item caption in
    ''' message boxes. No layout is loaded.
    ''' </summary>
    Private Sub listWindowLayouts_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles listWindowLayouts.ItemClick
        Dim listColl As DevExpress.XtraBars.Strings = New DevExpress.XtraBars.Strings()
        Dim listCurr As New DevExpress.XtraBars.BarListItem
        Dim selected As String

        Try
            listCurr = e.Item
            listColl = listCurr.Strings
            selected = listColl(listCurr.ItemIndex)

            MsgBox("Caption is: " & e.Item.Caption)
            Dim index As Integer = listCurr.ItemIndex
            MsgBox("Display Window Layout for: " & selected & " here.")
        Catch ex As Exception
            dpEx(ex, "error selecting window layout", True)
        End Try
    End Sub

    Private Sub btnCatalogOfflineMediaforArchiving_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCatalogOfflineMediaforArchiving.ItemClick
        ' Offline cataloging needs dpIsPro. Without it, dpNeedsPro is told the feature name. With
        ' it, fOffline is initialized and then shown modally.
        If dpIsPro() Then
            fOffline.Init()
            fOffline.ShowDialog()
        Else
            dpNeedsPro("Offline Media Cataloging")
        End If
    End Sub

    ''' <summary>
    ''' Attaches WinForms tooltips through tipTool to four dock panels. Any failure is ignored.
    ''' </summary>
    Private Sub InitToolTips()
        'Sharper that DevExpress tooltips, especially for the Dock panels.

        Try
            With tipTool
                .SetToolTip(cDockProjects, "Display Shoots & Submissions here.")
                .SetToolTip(cDockPreview, "Display close up of current image.")
                .SetToolTip(cDockLightTable, "Display thumbnails of your current images.")
                .SetToolTip(cDockFileCabinet, "Place your images here using the File... command for filing by topic.")
            End With
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Reuses one frmImagePreview in fImagePreview. Init runs only when the window is new or was
    ''' disposed, but Launch runs on every call. The window is then made visible, activated and
    ''' repainted.
    ''' </summary>
    Private Sub showslideshow()
        Try
            If fImagePreview Is Nothing OrElse fImagePreview.IsDisposed Then
                'Only create the window when requested.
                fImagePreview = New frmImagePreview
                fImagePreview.Init()
                fImagePreview.Launch()

            Else
                fImagePreview.Launch()
            End If
            fImagePreview.Visible = True
            fImagePreview.Activate()
            fImagePreview.Refresh()
        Catch ex As Exception
            dpEx(ex, "Starting slideshow viewer.", True)
        End Try
    End Sub

    ''' <summary>
    ''' Also called from frmMain_KeyDown with e set to Nothing, so this handler and
    ''' btnBarNext_ItemClick must not read e.
    ''' </summary>
    Private Sub btnBarPrevious_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPrevious.ItemClick
        Try
            pubImages.ScrollPageUp()
        Catch ex As Exception
            dpEx(ex, "in Previous", False)
        End Try
    End Sub
    Private Sub btnBarNext_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarNext.ItemClick
        Try
            pubImages.ScrollPageDown()
        Catch ex As Exception
            dpEx(ex, "in Next", False)
        End Try
    End Sub

    ' The keys no bar shortcut takes: Page Up and Page Down show the previous and next light-table
    ' page, as the Previous and Next buttons do.
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Any other key exits before e.Handled is set, so it still reaches the form's other
        ' handling.
        Select Case e.KeyCode
            Case Keys.PageUp
                btnBarPrevious_ItemClick(sender, Nothing)
            Case Keys.PageDown
                btnBarNext_ItemClick(sender, Nothing)
            Case Else
                Exit Sub
        End Select
        e.Handled = True
    End Sub

    Private Sub btnWindowResetUser_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowResetUser.ItemClick
        doWindowReset("User")
    End Sub

    ''' <summary>
    ''' The Static flag keeps its value between calls on this form. A wheel event that arrives while
    ''' one is still being handled returns at once, and Finally clears the flag after every handled
    ''' event, including the early exits inside Try.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        Static isInMouseWheel As Boolean

        If isInMouseWheel Then
            Exit Sub ' this cures the loop
        Else
            isInMouseWheel = True
        End If

        Try
            ' Focus() tries to move focus to the image list and returns whether it worked. If the
            ' list cannot take focus, nothing scrolls.
            If Not ImgList.Focus Then Exit Sub
            Dim firstcell As Short = ImgList.FirstSelectedCell

            ' Scrolling needs a selected cell; a negative FirstSelectedCell means none is
            ' selected.
            If firstcell < 0 Then
                Exit Sub
            Else
                ImgList.ScrollIncrement = -1
                ' A negative Delta (wheel turned toward the user) passes 5 to ScrollView, and a
                ' positive Delta passes 4.
                If e.Delta < 0 Then
                    ImgList.ScrollView(5)
                Else
                    ImgList.ScrollView(4)
                End If
                ImgList.ScrollIncrement = -1
            End If

        Catch ex As Exception
            dpEx(ex, "Error in MouseWheel", False)
        Finally
            isInMouseWheel = False
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only file drops, with the Copy effect. Any other data gets None, so DragDrop is
    ''' raised only for files.
    ''' </summary>
    Private Sub cFloatViewerPicture_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cFloatViewerPicture.DragEnter
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            dpEx(ex, "Float Drag Enter", False)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first dropped file is used. It is loaded through clImage into a new dpWorkspace
    ''' with "Monitor" output. On return code 0, the workspace image is shown at best-fit zoom and
    ''' the dock caption becomes the file name. Any other code leaves the viewer unchanged.
    ''' </summary>
    Private Sub cFloatViewerPicture_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cFloatViewerPicture.DragDrop
        Dim sImageArray() As String
        Dim newImage As clImage
        Dim WSObject As dpWorkspace
        Dim iReturnCode As Integer
        Dim DIFormat As imgDisplayInfo

        ' Read outside the Try, so an error getting the drop data is not caught by dpEx here.
        sImageArray = e.Data.GetData("FileDrop", False)
        WSObject = New dpWorkspace
        newImage = New clImage
        Try
            newImage.Init(sImageArray(0), True) 'saves limited attributes only
            DIFormat.outputType = "Monitor"
            cFloatViewerPicture.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
            iReturnCode = newImage.LoadFile(WSObject, -1, imageType.DPView, DIFormat, False, False, Nothing, False)
            If iReturnCode = 0 Then
                cFloatViewerPicture.Image = WSObject.Image
                cFloatViewerPicture.Text = sImageArray(0)
                cDockSBS1.DockCaption = IO.Path.GetFileName(sImageArray(0))
            End If
        Catch ex As Exception
            dpEx(ex, "Float DragDrop", False)
        End Try

    End Sub

    ''' <summary>
    ''' A non-empty folder path is passed to dpUniqueAdd with the recent-folders list. The status is
    ''' set and the folder is then shown through DisplayFolder even when the path is empty.
    ''' </summary>
    Private Sub ctlDirTree_OnDblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlDirTree.OnDblClick
        Dim folderclicked As String

        Try
            folderclicked = ctlDirTree.SelectedFolder.PathName
            If folderclicked <> "" Then
                dpUniqueAdd(listRecentFolders, folderclicked)
            End If

            backSetStatus("Loading folder: " & folderclicked, "", "", False, False)
            pubImages.DisplayFolder(folderclicked, True)
        Catch ex As Exception
            dpEx(ex, "In Tree Double Click!", False)
        End Try
    End Sub

    ''' <summary>
    ''' Each non-empty argument sets its status panel, and an empty string leaves that panel as it
    ''' is. The Static isWorking flag drops calls made while one is already running. BeginUpdate and
    ''' EndUpdate batch the caption changes, and the inner Try makes sure EndUpdate still runs after
    ''' a caption error.
    ''' </summary>
    Public Sub SetMainStatus(ByVal sText As String, ByVal sCount As String, ByVal sExtra As String)
        'Called by animated pic code to set centre status bar text.
        'Gets called by changeselection routine.
        'Gets called by status timer.
        Static isWorking As Boolean

        Try
            If isWorking Then
                Exit Sub
            Else
                isWorking = True
            End If

            barStatusBar.BeginUpdate()

            Try
                If sText <> "" Then fMain.LeftStatus.Caption = sText
                If sCount <> "" Then
                    Dim sNonCR As String
                    Dim sOneLine As String
                    ' Carriage returns and line feeds become spaces and the text is cut to 250
                    ' characters, so the centre panel stays one line. For example, "3 of 10" &
                    ' vbCrLf & "selected" becomes "3 of 10  selected".
                    sNonCR = sCount.Replace(vbCr, " ")
                    sOneLine = sNonCR.Replace(vbLf, " ")
                    fMain.StatusCenter.Caption = Microsoft.VisualBasic.Left(sOneLine, 250)
                End If

                If sExtra <> "" Then fMain.StatusRight.Caption = sExtra
            Catch ex As Exception
                dpLog("Error Trying to set status information: ", ex.Message & ex.StackTrace, True)
            End Try
            barStatusBar.EndUpdate()

            isWorking = False
        Catch ex As Exception
            dpEx(ex, "In SetMainStatus", False)
        End Try
    End Sub

    ''' <summary>
    ''' Ignored during IsInitializing or when called off the UI thread. Otherwise the selected
    ''' node's name goes to the right status panel and to the file-cabinet dock caption. Errors are
    ''' swallowed.
    ''' </summary>
    Private Sub ctlDirTree_OnAfterSelChange(ByVal sender As System.Object, ByVal e As AxEvreVan.IPTxShTreeEvents_OnAfterSelChangeEvent) Handles ctlDirTree.OnAfterSelChange
        Try
            If IsInitializing Then Exit Sub
            If fMain.InvokeRequired Then
                Exit Sub
            End If
            backSetStatus("", "", "Filing in: " + e.aSelectedNode.DisplayName, False, False)
            fMain.cDockFileCabinet.DockCaption = "File: " & e.aSelectedNode.DisplayName
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the command chosen from the tree's shell menu. For the new-folder item, a failed
    ''' CreateNewFolder is reported and exceptions are swallowed. The print, catalog and preview
    ''' items act on the node's path. Catalog and re-catalog differ only in the last two flags,
    ''' False,False versus True,True. Unknown IDs are ignored.
    ''' </summary>
    Private Sub ctlDirTree_OnAfterShellMenuSelection(ByVal sender As System.Object, ByVal e As AxEvreVan.IPTxShTreeEvents_OnAfterShellMenuSelectionEvent) Handles ctlDirTree.OnAfterShellMenuSelection
        Try
            Select Case e.aSelectedMenuId
                Case dp_newFolderItemID
                    Try
                        If Not ctlDirTree.CreateNewFolder(True) Then
                            MsgBox("Unable to create new folder in: " & ctlDirTree.SelectedFolder.PathName)
                        End If
                        Exit Sub
                    Catch
                    End Try
                Case dp_fileHereItemID
                    LaunchFrmFileDialog("", Nothing)
                Case dp_printSFLItemID
                    officePrintSFL(e.aSelectedNode.PathName)
                Case dp_catalogFolderItemID
                    DPDB.CatalogFolder(e.aSelectedNode.PathName, True, False, False)
                Case dp_generatePreviewsItemID
                    CreateThumbnails(e.aSelectedNode.PathName, True)
                Case dp_ReCatalogFolderItemID
                    DPDB.CatalogFolder(e.aSelectedNode.PathName, True, True, True)
                Case Else
            End Select
        Catch ex As Exception
            dpEx(ex, "Error in OnAfterShellMenuSelect", False)
        End Try
    End Sub

End Class
