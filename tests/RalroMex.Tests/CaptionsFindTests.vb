''' <summary>Captions, keywords, find and events, from the main window's menus and the dialogs they open.</summary>
Public Class CaptionsFindTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so the program is started before
    ''' every test and ended by Dispose after it.
    ''' </summary>
    Public Sub New()
        Program.StartMain()
        ' Once the catalog has been compacted (CatalogTests) the program holds a second session
        ' beside the one that collections made without a session read; a started program has one.
        If DP.DPDB.dbSession IsNot Session.DefaultSession Then DP.DPDB.dbSession = Session.DefaultSession
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test, even one whose assertions failed, so the program started in the
        ' constructor is always ended before the next test starts it again.
        Program.EndMain()
    End Sub

    ''' <summary>Runs act on the dialog of type T once the program shows it (while its ShowDialog waits).</summary>
    Private Shared Function OnDialog(Of T As Form)(ByVal act As Action(Of T)) As Timer
        ' The tick polls every 100 ms. The dialog is opened by a modal ShowDialog that blocks the
        ' test's code until it closes, so only a Windows Forms timer, ticking on the UI thread
        ' inside that modal loop, can reach it.
        Dim tmr As New Timer With {.Interval = 100}
        ' Captured by the lambda and kept across ticks: it marks that a visible T was already
        ' found, so the action runs no sooner than the next tick, about 100 ms later.
        Dim bSeen As Boolean
        ' Acts a tick after the dialog is first seen, when its modal loop surely runs.
        AddHandler tmr.Tick, Sub()
                                 ' Only a visible form of type T counts, so a form that is built
                                 ' but not yet shown is skipped. With several visible, the first
                                 ' in OpenForms order is used.
                                 Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                 If f Is Nothing Then Return
                                 If Not bSeen Then
                                     bSeen = True
                                     Return
                                 End If
                                 ' Stopped before acting so the action runs once. The actions here
                                 ' close the dialog, and a later tick must not find a second
                                 ' dialog of the same type and act on it too.
                                 tmr.Stop()
                                 act(f)
                             End Sub
        tmr.Start()
        ' Callers dispose the timer in a Using block after the click returns. That stops it even
        ' if the dialog never appeared, so it cannot act in a later test.
        Return tmr
    End Function

    ''' <summary>The main window showing a folder of copies of the test image.</summary>
    Friend Shared Function ShowFolder(ByVal sFolder As String, ByVal iCount As Integer) As String
        ' The folder is taken from the path CopyData returns for the first copy of the test image.
        Dim sDir As String = Path.GetDirectoryName(Program.CopyData("IMG_0001.jpg", sFolder))
        ' Further copies take a four-digit counter. For example, iCount 3 adds IMG_0002.jpg and
        ' IMG_0003.jpg. With iCount 1 the loop does not run and the folder holds one image.
        For i As Integer = 2 To iCount
            Program.CopyData("IMG_0001.jpg", sFolder, "IMG_" & i.ToString("0000") & ".jpg")
        Next
        ' A cell may ask for a preview the background is still writing and say so (a light-table
        ' matter, not these jobs'), so the folder is shown, its images cataloged and their previews
        ' made, before the job.
        Using boxes As New MessageBoxes
            ' Anything the program says while the main window shows and reads the folder is
            ' captured by this MessageBoxes and dropped with it, so tests start with an empty
            ' record.
            KeysAndInstanceTests.ShowMain()
            Assert.True(imgCode.pubImages.DisplayFolder(sDir, False))
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ' Pumps messages so the window and the background work can proceed. It stops after 10
            ' seconds, or, once 300 ms have passed, as soon as every file has a usable preview and
            ' a catalog row. Reaching the time limit does not fail the test here.
            Do
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop Until sw.Elapsed.TotalSeconds > 10 OrElse (sw.ElapsedMilliseconds > 300 AndAlso Directory.GetFiles(sDir).All(Function(sFile) imgCode.imgPreviewOkay(sFile, Nothing) AndAlso Cataloged(sFile, False)))
        End Using
        ' Returned so tests can build the paths of particular copies, such as IMG_0002.jpg.
        Return sDir
    End Function

    ''' <summary>
    ''' What the program said, less the light table's report of a preview it read while the
    ''' background was still writing it (a race of the light table, not of these jobs).
    ''' </summary>
    Friend Shared Function Said(ByVal boxes As MessageBoxes) As String()
        ' Any text containing that phrase is dropped, wherever in the text it appears. A test
        ' asserting Empty therefore still passes when that report was the only thing shown.
        Return boxes.Texts.Where(Function(sText) Not sText.Contains("routine: Loading image preview.")).ToArray()
    End Function

    ''' <summary>The IPTC editor a dialog holds.</summary>
    Private Shared Function Editor(ByVal c As Control) As ctlIPTCEditor
        ' A depth-first search of the control tree that returns the first ctlIPTCEditor found, or
        ' Nothing when the dialog holds none.
        If TypeOf c Is ctlIPTCEditor Then Return CType(c, ctlIPTCEditor)
        For Each child As Control In c.Controls
            Dim found As ctlIPTCEditor = Editor(child)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>The image as the catalog holds it.</summary>
    Private Shared Function Cataloged(ByVal sFile As String) As clImage
        ' Asserting IsCataloged here makes a test fail at the lookup itself, rather than later on
        ' metadata that was never read from the catalog.
        Dim img As New clImage
        img.Init(sFile, True)
        Assert.True(img.IsCataloged)
        Return img
    End Function

    ''' <summary>
    ''' The same lookup without the assertion, for ShowFolder's wait loop, where an image not yet
    ''' cataloged is an expected state.
    ''' </summary>
    Private Shared Function Cataloged(ByVal sFile As String, ByVal bAssert As Boolean) As Boolean
        Dim img As New clImage
        img.Init(sFile, True)
        Return img.IsCataloged
    End Function

    ''' <summary>
    ''' Loads the image's metadata through MetaLoad and requires a result of 0. Tests compare its
    ''' caption with Cataloged's to check that the file and the catalog agree.
    ''' </summary>
    Private Shared Function FromFile(ByVal sFile As String) As clImage
        Dim img As New clImage
        img.Init(sFile, True)
        Assert.Equal(0, img.MetaLoad(DP.DPDB.dbSession, True, False, False, True))
        Return img
    End Function

    <Fact>
    Public Sub ImagePropertiesApplyWritesTheCaptionIntoFileAndCatalog()
        ' SelectCell(1, 1) picks the second copy, IMG_0002.jpg. The assertions below expect only
        ' that copy to change; IMG_0001.jpg keeps the copied test image's caption.
        Dim sDir As String = ShowFolder("props", 2)
        resCode.fMain.ImgList.SelectCell(1, 1)
        Using boxes As New MessageBoxes
            ' The watcher is set up before the click because the click opens the dialog modally
            ' and does not return until the action presses OK.
            Using OnDialog(Of frmImageProperties)(Sub(f)
                                                       Editor(f).txtIPTCCaption.Text = "Heron in flight"
                                                       ' Apply writes the change; OK then closes the dialog
                                                       ' so the modal click can return.
                                                       f.btnApply.PerformClick()
                                                       f.OKButton.PerformClick()
                                                   End Sub)
                Ui.Click(resCode.fMain.btnImagePropertiesIPTC)
            End Using
            Assert.Empty(Said(boxes))
        End Using
        ' Both the file and the catalog must hold the new caption. The unselected first image must
        ' still hold the test image's own caption, which shows that only the selection was
        ' written.
        Assert.Equal("Heron in flight", FromFile(Path.Combine(sDir, "IMG_0002.jpg")).Meta.IPTC.Caption)
        Assert.Equal("Heron in flight", Cataloged(Path.Combine(sDir, "IMG_0002.jpg")).Meta.IPTC.Caption)
        Assert.Equal("Heron at dawn", FromFile(Path.Combine(sDir, "IMG_0001.jpg")).Meta.IPTC.Caption)
    End Sub

    <Fact>
    Public Sub IPTCEditorAddsATypedTermToItsPickListFile()
        ShowFolder("lists", 1)
        resCode.fMain.ImgList.SelectCell(0, 1)
        Using boxes As New MessageBoxes
            Using OnDialog(Of frmImageProperties)(Sub(f)
                                                       ' The typed text is added only by choosing the
                                                       ' DP_ADD_TO_LIST entry after typing. The pick-list
                                                       ' file read below must then hold it.
                                                       Dim city As ComboBox = Editor(f).lblIPTCCity
                                                       city.Text = "Sandpoint"
                                                       city.SelectedIndex = city.Items.IndexOf(DP.DP_ADD_TO_LIST)
                                                       f.btnApply.PerformClick()
                                                       f.OKButton.PerformClick()
                                                   End Sub)
                Ui.Click(resCode.fMain.btnImagePropertiesIPTC)
            End Using
            Assert.Empty(Said(boxes))
        End Using
        ' ReadAllLines with Contains matches a whole line, so the term must be written as a line
        ' of its own in IPTCCity.txt under the program root's lists folder.
        Assert.Contains("Sandpoint", File.ReadAllLines(Path.Combine(Program.Root, "lists", "IPTCCity.txt")))
    End Sub

    <Fact>
    Public Sub LogEventRecordsASaleForEachSelectedImage()
        Dim sDir As String = ShowFolder("events", 3)
        ' Cells 0 and 2 are the first and third of the three copies. The middle one stays
        ' unselected, so it can show that the event reached only the selection.
        resCode.fMain.ImgList.SelectCell(0, 1)
        resCode.fMain.ImgList.SelectCell(2, 1)
        Using boxes As New MessageBoxes
            Using OnDialog(Of frmEvent)(Sub(f)
                                            ' The event is typed as a Sale with value 120. The
                                            ' catalog must then hold exactly one Sale with that
                                            ' name and value for each selected image.
                                            f.cmbEventType.Text = "Sale"
                                            f.txtEventName.Text = "Print sale"
                                            f.txtValue.Text = "120"
                                            f.btnCreate.PerformClick()
                                        End Sub)
                Ui.Click(resCode.fMain.btnRecordEvent)
            End Using
            Assert.Empty(Said(boxes))
        End Using
        For Each sName As String In New String() {"IMG_0001.jpg", "IMG_0003.jpg"}
            ' Cast then OfType keeps only Sale entries of the log. Single fails on none and on
            ' more than one, so a duplicate entry from one click fails here too.
            Dim sale As imageDB.Sale = Cataloged(Path.Combine(sDir, sName)).Meta.EventLog.Cast(Of imageDB.DPEvent)().OfType(Of imageDB.Sale)().Single()
            Assert.Equal("Print sale", sale.EventName)
            Assert.Equal(120, sale.Value)
        Next
        ' The unselected middle image must have an empty event log.
        Assert.Equal(0, Cataloged(Path.Combine(sDir, "IMG_0002.jpg")).Meta.EventLog.Count)
    End Sub

    <Fact>
    Public Sub FindByCaptionShowsTheFoundImagesInTheLightTable()
        Dim sDir As String = ShowFolder("find", 3)
        Dim img As clImage = Cataloged(Path.Combine(sDir, "IMG_0002.jpg"))
        ' Only IMG_0002.jpg gets the new caption. The new metadata is built on the same session
        ' and copies the current IPTC, so it differs only in the caption passed to WriteIPTC.
        Dim newMeta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        newMeta.IPTC = img.Meta.IPTC.Copy()
        newMeta.IPTC.Caption = "Osprey with fish"
        img.WriteIPTC(img.Meta, newMeta, False, True, False)
        Using boxes As New MessageBoxes
            ' The Find window opens modeless: the click returns and the test takes the one open
            ' frmFindImage from OpenForms (Single fails if there are none or several) and drives
            ' it directly.
            Ui.Click(resCode.fMain.btnFind)
            Dim f As frmFindImage = Application.OpenForms.OfType(Of frmFindImage)().Single()
            f.txtInCaption.Text = "Osprey"
            f.btnFind.PerformClick()
            f.btnDisplay.PerformClick()
            Application.DoEvents()
            ' Exactly one cell shows, because the other two copies keep the test image's caption,
            ' which does not contain "Osprey".
            Assert.Equal(1, resCode.fMain.ImgList.CellTotal)
            Assert.Equal(img.sFullPath, imgCode.pubImages.GetImageObject(0).sFullPath)
            f.txtInCaption.Text = "Eagle"
            f.btnFind.PerformClick()
            f.btnDisplay.PerformClick()
            ' A search without a match leaves the found collection empty, and Display says so
            ' instead of changing the light table. Single also requires this to be the only
            ' message kept so far.
            Assert.Contains("No images in found collection to display", Said(boxes).Single())
            ' Clear drops the caption, so the next search finds the folder's other images too.
            f.btnClear.PerformClick()
            f.btnFind.PerformClick()
            f.btnDisplay.PerformClick()
            ' Only a lower bound is checked: without the caption criterion the search may find
            ' more than this folder's three images.
            Assert.True(resCode.fMain.ImgList.CellTotal >= 3)
            ' The modeless window is closed inside the Using, so nothing it says afterwards
            ' escapes the capture.
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ShowOnlyPriorityImagesAfterTheWarningKeepsThePriorityOnes()
        ShowFolder("marked", 3)
        resCode.fMain.ImgList.SelectCell(1, 1)
        ' Priority 3 is set on the second copy only, before Show Marked is used.
        Ui.Click(resCode.fMain.btnPriority3)
        Using boxes As New MessageBoxes
            ' Show Marked first shows a frmWarning; pressing Okay lets it go on and keep only the
            ' prioritized image, IMG_0002.jpg.
            Using OnDialog(Of frmWarning)(Sub(f) f.btnOkay.PerformClick())
                Ui.Click(resCode.fMain.btnShowMarked)
            End Using
            Assert.Equal(1, resCode.fMain.ImgList.CellTotal)
            Assert.Equal("IMG_0002.jpg", Path.GetFileName(imgCode.pubImages.GetImageObject(0).sFullPath))
            ' A second click shows all three again. No watcher is set for this click, so it must
            ' not bring up the warning, and nothing may be said.
            Ui.Click(resCode.fMain.btnShowMarked)
            Assert.Equal(3, resCode.fMain.ImgList.CellTotal)
            Assert.Empty(Said(boxes))
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryMemoLogsTheDeliveryAndFillsTheMemo()
        Dim sDir As String = ShowFolder("delivery", 3)
        resCode.fMain.ImgList.SelectCell(0, 1)
        ' The first two of three copies are selected. The third is left out so the memo can be
        ' checked not to list it.
        resCode.fMain.ImgList.SelectCell(1, 1)
        ' The Word stand-in keeps a shown document in the user's documents folder.
        Dim sDocs As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' When the Personal folder holds a Documents folder of its own, the memo is looked for in
        ' that inner folder.
        If Directory.Exists(Path.Combine(sDocs, "Documents")) Then sDocs = Path.Combine(sDocs, "Documents")
        ' Files already there are recorded so the new memo is found by difference, even when
        ' earlier runs left Document*.txt files behind.
        Dim before As String() = Directory.GetFiles(sDocs, "Document*.txt")
        ' The memo template the program ships in its working folder.
        Directory.CreateDirectory(Path.Combine(DP.dpSettings_Renamed.sTemplateDir, "memos"))
        ' The template is copied from the templates folder beside the program's assembly into the
        ' memos folder of the template directory. Overwriting is allowed, so a copy left by an
        ' earlier run does not fail the test.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), "templates", "memos", "delivery.doc"), Path.Combine(DP.dpSettings_Renamed.sTemplateDir, "memos", "delivery.doc"), True)
        Using boxes As New MessageBoxes
            Ui.Click(resCode.fMain.btnToolsDeliveryMemo)
            Dim f As frmDelivery = Application.OpenForms.OfType(Of frmDelivery)().Single()
            f.btnNew.PerformClick()
            f.txtOrganizationNameDB.Text = "Heron Press"
            ' ValidateChildren raises validation on the form's controls, as leaving them by focus
            ' would, so the typed name is taken before Save reads it.
            f.ValidateChildren()
            f.btnSaveOrg.PerformClick()
            ' The organization just saved is picked by name for the delivery.
            f.lookOrganizationDB.EditValue = "Heron Press"
            f.txtDeliveryNameDB.Text = "July proofs"
            f.ValidateChildren()
            f.btnOkay.PerformClick()
            Assert.Empty(Said(boxes))
        End Using
        For Each sName As String In New String() {"IMG_0001.jpg", "IMG_0002.jpg"}
            ' Single fails unless each selected image has exactly one event: the delivery, named
            ' after the delivery name, with the organization as its customer.
            Dim ev As imageDB.DPEvent = Cataloged(Path.Combine(sDir, sName)).Meta.EventLog.Cast(Of imageDB.DPEvent)().Single()
            Assert.Equal("July proofs", ev.EventName)
            Assert.Equal("Delivery", ev.EventType)
            Assert.Equal("Heron Press", ev.CustomerData.OrganizationName)
        Next
        ' Exactly one new Document*.txt must appear. It is deleted after reading, so it does not
        ' count as an old file in later runs.
        Dim sMemo As String = Directory.GetFiles(sDocs, "Document*.txt").Except(before).Single()
        Dim sText As String = File.ReadAllText(sMemo)
        File.Delete(sMemo)
        Assert.Contains("To: Heron Press", sText)
        Assert.Contains("IMG_0002", sText)
        ' The memo must name the selected IMG_0002 and must not name the unselected third image.
        Assert.DoesNotContain("IMG_0003", sText)
    End Sub

    <Fact>
    Public Sub PropertiesOfAnEmptyLightTableSayThereIsNoImage()
        ' No folder is shown, so the light table has no current image.
        KeysAndInstanceTests.ShowMain()
        Using boxes As New MessageBoxes
            ' If the dialog does open, it is closed at once. The test expects only the message.
            Using OnDialog(Of frmImageProperties)(Sub(f) f.Close())
                Ui.Click(resCode.fMain.btnImagePropertiesIPTC)
            End Using
            ' Only the end of the text is fixed, and Single requires this to be the only message.
            Assert.EndsWith(": No current image.", Said(boxes).Single())
        End Using
    End Sub

    <Fact>
    Public Sub AddToListWithNothingTypedAsksForATerm()
        ShowFolder("emptyterm", 1)
        ' Set inside the dialog action. That action runs on the UI thread before the click
        ' returns, so the value is in place when the assertion reads it.
        Dim iItems As Integer
        resCode.fMain.ImgList.SelectCell(0, 1)
        Using boxes As New MessageBoxes
            Using OnDialog(Of frmImageProperties)(Sub(f)
                                                       Dim city As ComboBox = Editor(f).lblIPTCCity
                                                       ' Choosing the add-to-list entry with nothing typed
                                                       ' must bring up the prompt. The item count is read
                                                       ' after that choice, so an added empty term would
                                                       ' show up in it.
                                                       city.SelectedIndex = city.Items.IndexOf(DP.DP_ADD_TO_LIST)
                                                       iItems = city.Items.Count
                                                       ' Cancel, so nothing from the dialog is applied to
                                                       ' the image.
                                                       f.CancelButton_Renamed.PerformClick()
                                                   End Sub)
                Ui.Click(resCode.fMain.btnImagePropertiesIPTC)
            End Using
            Assert.Contains("Please enter a term or phrase", Said(boxes).Single())
        End Using
        ' Nothing was added to the list.
        Assert.Equal(1, iItems)
    End Sub

    ''' <summary>Raises a protected event method of a control, as the user's mouse or focus does.</summary>
    Private Shared Sub Raise(ByVal c As Control, ByVal sMethod As String, ByVal e As EventArgs)
        ' Looks up a non-public instance method by name and by the runtime type of e. The
        ' EventArgs must therefore match the declared parameter exactly, such as MouseEventArgs
        ' for OnMouseDown. Protected methods inherited from the control's base classes are found
        ' this way.
        c.GetType().GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    <Fact>
    Public Sub KeywordMarkedInTheTreeIsSavedAndItsDoubleClickShowsTheImages()
        ' A keyword in the catalog, as the tree's Add makes it.
        DP.DPDB.CreateKeyword("Wading birds", "0")
        ' The keyword is created before the folder is shown, so the keyword tree holds its node
        ' when it is looked up below.
        Dim sDir As String = ShowFolder("keywords", 3)
        Using boxes As New MessageBoxes
            ' The second image is picked in the light table.
            KeysAndInstanceTests.Press(resCode.fMain.ImgList, Keys.Home)
            ' Home then Right moves the light table's current cell to the second copy,
            ' IMG_0002.jpg, which the keyword should reach.
            KeysAndInstanceTests.Press(resCode.fMain.ImgList, Keys.Right)
            Dim tree As cTree = resCode.fMain.treeKeywords
            ' The node is looked up by the keyword's name.
            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = tree.FindNodeByKeyID("Wading birds")
            ' A click on the node's mark, then the focus leaves the tree.
            Raise(tree, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, node.Bounds.Left - 4, node.Bounds.Top + node.Bounds.Height \ 2, 0))
            ' The mouse-down is 4 pixels left of the node's bounds, at half its height. LostFocus
            ' then follows it, and after that the second image must hold exactly that one keyword
            ' while the first holds none.
            Raise(tree, "OnLostFocus", EventArgs.Empty)
            Assert.Equal(New String() {"Wading birds"}, Cataloged(Path.Combine(sDir, "IMG_0002.jpg")).Meta.Keywords.Cast(Of imageDB.Keyword)().Select(Function(k) k.KeywordName).ToArray())
            Assert.Equal(0, Cataloged(Path.Combine(sDir, "IMG_0001.jpg")).Meta.Keywords.Count)
            ' A double-click on the keyword shows the images that have it.
            tree.SetFocusedNode(node)
            ' The double-click acts on the focused node, which is why the node is focused first.
            ' DoEvents lets the light table fill before the cells are counted.
            Raise(tree, "OnDoubleClick", EventArgs.Empty)
            Application.DoEvents()
            ' On failure, the message carries the cell count and what the program said.
            Assert.True(1 = resCode.fMain.ImgList.CellTotal, resCode.fMain.ImgList.CellTotal & " cells; " & String.Join(vbLf, Said(boxes)))
            Assert.Equal("IMG_0002.jpg", Path.GetFileName(imgCode.pubImages.GetImageObject(0).sFullPath))
            ' An image file dropped on the keyword from another window gets it too.
            Dim at As Point = tree.PointToScreen(New Point(node.Bounds.Left + 2, node.Bounds.Top + node.Bounds.Height \ 2))
            ' DragEventArgs carries screen coordinates, so the point 2 pixels inside the node's
            ' left edge is converted first. The dropped path is a file of this folder that was
            ' neither selected nor dropped before.
            Raise(tree, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {Path.Combine(sDir, "IMG_0003.jpg")}), 0, at.X, at.Y, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Equal(New String() {"Wading birds"}, Cataloged(Path.Combine(sDir, "IMG_0003.jpg")).Meta.Keywords.Cast(Of imageDB.Keyword)().Select(Function(k) k.KeywordName).ToArray())
            Assert.Empty(Said(boxes))
        End Using
    End Sub
End Class
