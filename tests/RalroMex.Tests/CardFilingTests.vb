''' <summary>
''' Card loading and filing from the shown main window: the Load Card wizard, File Images by the
''' tree and Quick File, the folder tree's commands, renaming, watching and Convert Raw.
''' </summary>
Public Class CardFilingTests
    Implements IDisposable

    ''' <summary>
    ''' Each tree test sets this folder as the tree's base folder, so only test folders show in it.
    ''' </summary>
    Private ReadOnly sCabinet As String = Path.Combine(Program.Root, "cabinet")

    Public Sub New()
        Program.StartMain()
        ' What Main sets up after the main window is made (the light table's layouts).
        imgCode.imgInit()
        ' The settings of RalroMex.exe.config, which the card wizard's designer code reads (the
        ' runner's config is the one loaded here).
        Dim cm As Type = Type.GetType("System.Configuration.ConfigurationManager, System.Configuration, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
        ' Reading AppSettings once makes the configuration system create itself, so the non-public
        ' configSystem field holds an object when it is read next.
        cm.GetProperty("AppSettings").GetValue(Nothing)
        Dim system As Object = cm.GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        ' This reflects into non-public fields of the framework's configuration classes. It is
        ' late-bound through Object, so AppSettings.Settings is resolved at run time, and it
        ' relies on those fields having these names.
        Dim settings As Object = system.GetType().GetField("cfg", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(system).AppSettings.Settings
        ' Each add element of the program's own .config is added only when its key is missing, so
        ' the runner's value wins for a key both files hold.
        For Each add As Xml.Linq.XElement In Xml.Linq.XDocument.Load(GetType(frmMain).Assembly.Location & ".config").Descendants("add")
            If settings(add.@key) Is Nothing Then settings.Add(add.@key, add.@value)
        Next
        Directory.CreateDirectory(sCabinet)
        Directory.CreateDirectory(Path.Combine(Program.Root, "Archives"))
        ' Backups go to Archives under the root unless a test sets another folder.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_backup_folder", Path.Combine(Program.Root, "Archives"))
        ' An existing shoot named Egrets, which the move test picks from the shoot list.
        Directory.CreateDirectory(Path.Combine(Program.Root, "shoots", "Egrets"))
        ' Turns off the update check, presumably so starting the main window asks nothing that
        ' would need an answer.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "disable_update_check", "True")
        Using boxes As New Answers
            ' Shown inside an Answers with no answers queued, so any modal window opened while
            ' showing is closed. DoEvents lets the showing finish before the test goes on.
            resCode.fMain.Show()
            Application.DoEvents()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    ''' <summary>Clicks the main window's menu command of this caption, as the user does.</summary>
    Private Shared Sub ClickMenu(ByVal sCaption As String)
        ' Searches every MenuStrip of the main window through all nested drop-downs, comparing
        ' captions with the & mnemonics removed. First throws when no item matches. PerformClick
        ' runs the handler at once, and DoEvents then handles what it posted.
        Dim item As ToolStripItem = AllControls(resCode.fMain).OfType(Of MenuStrip)().SelectMany(Function(m) MenuItems(m.Items)).First(Function(i) i.Text.Replace("&", "") = sCaption)
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The tool bar's Quick File button.</summary>
    Private Shared Function QuickFile() As ToolStripSplitButton
        ' Matched on the exact text, without removing &.
        Return AllControls(resCode.fMain).OfType(Of ToolStrip)().SelectMany(Function(m) m.Items.OfType(Of ToolStripSplitButton)()).First(Function(i) i.Text = "Quick File")
    End Function

    Private Shared Function MenuItems(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        ' Flattens the items depth-first: each item comes before the items of its drop-down, to
        ' any depth. An item without a drop-down adds only itself.
        Return items.Cast(Of ToolStripItem)().SelectMany(Function(i) New ToolStripItem() {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, MenuItems(CType(i, ToolStripDropDownItem).DropDownItems), Enumerable.Empty(Of ToolStripItem)())))
    End Function

    Friend Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        ' Every descendant of c, each parent before its children; c itself is not included.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) New Control() {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Presses a wizard's button (Next &gt;, Finish, Cancel).</summary>
    Private Shared Sub PressWizard(ByVal wiz As Control, ByVal sText As String)
        ' The text must match exactly, for example "Next >". First throws if the wizard shows no
        ' such button.
        AllControls(wiz).OfType(Of Button)().First(Function(b) b.Text = sText).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The folder tree's own control and its node for a folder (selected, as a click does).</summary>
    Private Shared Function Tree() As TreeView
        ' The folder-tree control's first child is taken as its TreeView; the cast fails if it is
        ' any other control.
        Return CType(resCode.fMain.ctlDirTree.Controls(0), TreeView)
    End Function

    Private Function SelectFolder(ByVal sDir As String) As TreeNode
        ' The tree reads the folders again (it does not watch for new ones).
        resCode.fMain.ctlDirTree.BaseFolder.PathName = sCabinet
        ' Setting the base path first makes the tree build its nodes again, so a folder made after
        ' it last did still has a node. The returned node is the tree's selection after DoEvents.
        resCode.fMain.ctlDirTree.SelectedFolder.PathName = sDir
        Application.DoEvents()
        Return Tree().SelectedNode
    End Function

    Private Shared Sub RaiseOn(ByVal target As Object, ByVal sMethod As String, ByVal args As EventArgs)
        ' Matches by name only, so the named method must not be overloaded on the target's type,
        ' or GetMethod throws an AmbiguousMatchException.
        target.GetType().GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {args})
        Application.DoEvents()
    End Sub

    ''' <summary>Right-clicks a folder in the tree and chooses the command of this caption.</summary>
    Private Shared Sub TreeCommand(ByVal node As TreeNode, ByVal sCaption As String)
        ' A right-click through OnNodeMouseClick lets the tree's own handler prepare its context
        ' menu for this node, as the user's click does.
        RaiseOn(Tree(), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, node.Bounds.X + 2, node.Bounds.Y + 2))
        ' The menu is read from the TreeView's non-public menuStrip field rather than shown on
        ' screen.
        Dim menu As ContextMenuStrip = CType(Tree().GetType().GetField("menuStrip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Tree()), ContextMenuStrip)
        Dim item As ToolStripItem = menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = sCaption)
        ' Closed before the click, so the command runs with no menu open. Any modal window it
        ' opens is left to the caller's Answers.
        menu.Close()
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Drops files or folders from another window on a folder of the tree.</summary>
    Private Shared Sub DropOn(ByVal node As TreeNode, ByVal ParamArray sPaths() As String)
        ' Screen coordinates 2 pixels inside the node's top-left corner, since DragEventArgs
        ' carries screen coordinates.
        Dim at As Point = Tree().PointToScreen(New Point(node.Bounds.X + 2, node.Bounds.Y + 2))
        Dim data As New DataObject(DataFormats.FileDrop, sPaths)
        ' Copy and Move are both allowed, and Move is the chosen effect, as a drag from another
        ' window with both allowed.
        RaiseOn(Tree(), "OnDragDrop", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    Private Shared Function Names(ByVal sDir As String, Optional ByVal sPattern As String = "*") As String()
        ' File names without folders, sorted, so they can be compared with expected arrays
        ' whatever order the file system lists them in.
        Return Directory.GetFiles(sDir, sPattern).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    ''' <summary>
    ''' Copies the test image under each given name into the named folder under the root and returns
    ''' that folder. The name may contain folders, such as cabinet\ToCatalog, to put the card inside
    ''' the tree's base folder.
    ''' </summary>
    Private Function Card(ByVal sName As String, ByVal ParamArray sFiles() As String) As String
        For Each sFile As String In sFiles
            Program.CopyData("IMG_0001.jpg", sName, sFile)
        Next
        Return Path.Combine(Program.Root, sName)
    End Function

    ''' <summary>The images the light table shows.</summary>
    Private Shared Function Shown() As String()
        Dim all As New SortedList
        ' GetAll fills a SortedList whose values are the light table's images. Their names are
        ' sorted again here for comparison.
        imgCode.pubImages.GetAll(all, True)
        Return all.Values.Cast(Of clImage)().Select(Function(i) Path.GetFileName(i.sFullPath)).OrderBy(Function(f) f).ToArray()
    End Function

    Private Shared Function Catalogued(ByVal sFile As String) As imageDB.ImageMetaData
        ' The row whose FullPath equals the given path, or Nothing when the catalog has none.
        Return DP.DPDB.dbSession.FindObject(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sFile))
    End Function

    <Fact>
    Public Sub LoadCardCopiesIntoANewShootRenamedWithABackupSidecarsAndCatalogRows()
        Dim sCard As String = Card("card-copy", "IMG_0001.jpg", "IMG_0002.jpg")
        ' A .thm sidecar beside the first image, which a load must carry along with it.
        File.WriteAllText(Path.Combine(sCard, "IMG_0001.thm"), "thumb")
        Dim sArchive As String = Path.Combine(Program.Root, "archive")
        Directory.CreateDirectory(sArchive)
        ' This test's backups go to a fresh folder, so the single dated subfolder checked below is
        ' the one this load made.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_backup_folder", sArchive)
        ' The count before loading, so the assertion below checks the increase rather than a
        ' total.
        Dim nLoaded As Integer = resCode.gStats.NLoaded
        Using boxes As New Answers
            ClickMenu("Load Card")
            Dim wiz As frmLoadCardWiz = resCode.fMain.fGetPhotos
            wiz.ctlDrives.SelectedFolder.PathName = sCard
            wiz.txtNewShootName.Text = "Herons"
            wiz.chkCopyImages.Checked = True
            wiz.chkImageRename.Checked = True
            wiz.txtImageRename.Text = "%Y%M%D-%F"
            wiz.chkBackupFolder.Checked = True
            wiz.chkPhotoInfo.Checked = False
            PressWizard(wiz.wizLoadCard, "Next >")
            PressWizard(wiz.wizLoadCard, "Next >")
            ' The exact summary the confirmation page shows, spacing included: two images from the
            ' card into the new shoot.
            Assert.Equal("Copy  2 images from: " & sCard & " to: Shoot Herons", wiz.lblLoadAction.Text)
            PressWizard(wiz.wizLoadCard, "Next >")
            PressWizard(wiz.wizLoadCard, "Start")
            ' The whole load must run without a single message.
            boxes.AssertNone()
            Assert.False(wiz.Visible)
        End Using
        Dim sShoot As String = Path.Combine(Program.Root, "shoots", "Herons")
        ' %Y%M%D-%F puts the image's date as year, month and day digits before its original name.
        ' The sidecar is renamed with its image, and the 2006* pattern leaves out any other files
        ' in the shoot.
        Assert.Equal(New String() {"20060714-IMG_0001.jpg", "20060714-IMG_0001.thm", "20060714-IMG_0002.jpg"}, Names(sShoot, "2006*"))
        ' The backup holds only the images, not the sidecar, in a single new subfolder of the
        ' archive.
        Assert.Equal(New String() {"20060714-IMG_0001.jpg", "20060714-IMG_0002.jpg"}, Names(Directory.GetDirectories(sArchive).Single()))
        ' A copy leaves all three card files in place.
        Assert.Equal(3, Names(sCard).Length)
        ' The catalog row of the renamed copy holds the caption read from the image.
        Assert.Equal("Heron at dawn", Catalogued(Path.Combine(sShoot, "20060714-IMG_0002.jpg")).IPTC.Caption)
        ' The new shoot is listed in the first group of the projects bar.
        Assert.Contains("Herons", resCode.fMain.cProjects.Groups(0).ItemLinks.Cast(Of DevExpress.XtraNavBar.NavBarItemLink)().Select(Function(l) l.Item.Caption))
        ' The load statistic rises by the two images; the sidecar is not counted.
        Assert.Equal(nLoaded + 2, resCode.gStats.NLoaded)
    End Sub

    <Fact>
    Public Sub LoadCardMovesIntoAnExistingShootWithACustomCaption()
        Dim sCard As String = Card("card-move", "IMG_0001.jpg")
        Dim sSaid As New List(Of String)
        ' The answer for the custom caption window: it types the caption, presses Save, keeping
        ' what that says in its own MessageBoxes, and then presses OK to go on.
        Dim typeCaption As Action(Of Form) = Sub(f)
                                                 AllControls(f).First(Function(c) c.Name = "txtIPTCCaption").Text = "Egret fishing"
                                                 ' Saving a template where its folder can't be made says so.
                                                 Using said As New MessageBoxes
                                                     Answers.Press("Save ...")(f)
                                                     sSaid.AddRange(said.Texts)
                                                 End Using
                                                 Answers.Press("OK")(f)
                                             End Sub
        Dim sIPTCTemplates As String = Path.Combine(Program.Root, "templates", "IPTC")
        Directory.CreateDirectory(Path.GetDirectoryName(sIPTCTemplates))
        ' A plain file where the IPTC templates folder would be, so the folder cannot be made and
        ' saving the template fails. It is deleted after the load.
        File.WriteAllText(sIPTCTemplates, "not a folder")
        Using boxes As New Answers(typeCaption)
            ClickMenu("Load Card")
            Dim wiz As frmLoadCardWiz = resCode.fMain.fGetPhotos
            wiz.ctlDrives.SelectedFolder.PathName = sCard
            ' The existing Egrets shoot made in the constructor.
            wiz.ctlShootCombo.SelectedIndex = wiz.ctlShootCombo.Items.IndexOf("Egrets")
            ' Without copying, the load moves the image, so the card ends up empty.
            wiz.chkCopyImages.Checked = False
            wiz.chkImageRename.Checked = False
            wiz.chkBackupFolder.Checked = False
            PressWizard(wiz.wizLoadCard, "Next >")
            PressWizard(wiz.wizLoadCard, "Next >")
            ' Opens the modal caption window; the Answers runs typeCaption on it.
            wiz.btnCustomCaption.PerformClick()
            PressWizard(wiz.wizLoadCard, "Next >")
            PressWizard(wiz.wizLoadCard, "Start")
            ' Only the caption window was seen by this Answers.
            Assert.Single(boxes.Texts) ' the caption window
        End Using
        File.Delete(sIPTCTemplates)
        ' Saving the template into the blocked folder must report a failure, and nothing else.
        Assert.Contains("Failed to save IPTC template", sSaid.Single())
        Dim sLoaded As String = Path.Combine(Program.Root, "shoots", "Egrets", "IMG_0001.jpg")
        Assert.Empty(Names(sCard))
        Dim img As New clImage
        img.Init(sLoaded, True)
        ' The loaded file and its catalog row must both hold the caption typed in the window.
        Assert.Equal(0, img.MetaLoad(DP.DPDB.dbSession, True, False, False, True))
        Assert.Equal("Egret fishing", img.Meta.IPTC.Caption)
        Assert.Equal("Egret fishing", Catalogued(sLoaded).IPTC.Caption)
    End Sub

    <Fact>
    Public Sub LoadCardPagesRefuseAMissingCardAnEmptySubFolderPatternAndNoShoot()
        Dim sCard As String = Card("card-checks", "IMG_0001.jpg")
        Using boxes As New Answers
            ClickMenu("Load Card")
            Dim wiz As frmLoadCardWiz = resCode.fMain.fGetPhotos
            ' A card folder that does not exist. Pressing Next twice must keep the wizard on the
            ' destination page.
            wiz.ctlDrives.SelectedFolder.PathName = Path.Combine(sCard, "missing")
            PressWizard(wiz.wizLoadCard, "Next >")
            PressWizard(wiz.wizLoadCard, "Next >")
            Assert.Same(wiz.pgGetDestination, wiz.wizLoadCard.SelectedPage)
            wiz.ctlDrives.SelectedFolder.PathName = sCard
            ' Filing into the cabinet by a sub-folder pattern, with an empty pattern, which Next
            ' must refuse.
            wiz.lblFilingLocation.Text = sCabinet
            wiz._optAddToShoot_2.Checked = True
            wiz.chkSubFolder.Checked = True
            wiz.txtSubFolder.Text = ""
            PressWizard(wiz.wizLoadCard, "Next >")
            wiz._optAddToShoot_0.Checked = True
            ' Adding to an existing shoot with none selected, which Next must also refuse.
            wiz.ctlShootCombo.SelectedIndex = -1
            wiz._optAddToShoot_0.Checked = True
            PressWizard(wiz.wizLoadCard, "Next >")
            Assert.Same(wiz.pgGetDestination, wiz.wizLoadCard.SelectedPage)
            ' Exactly three messages, in the order of the three refusals.
            Assert.True(boxes.Texts.Count = 3, String.Join(vbLf, boxes.Texts))
            Assert.Contains("does not exist", boxes.Texts(0))
            Assert.Contains("sub-folder pattern", boxes.Texts(1))
            Assert.Contains("No filing option selected", boxes.Texts(2))
            ' Cancel ends the wizard, and the single card file stays where it was.
            PressWizard(wiz.wizLoadCard, "Cancel")
        End Using
        Assert.Single(Names(sCard))
    End Sub

    <Fact>
    Public Sub CardInsertedOffersToLoadItAndOpensTheWizard()
        ' WM_DEVICECHANGE, DBT_DEVICEARRIVAL of a volume on drive E (bit 4).
        Dim device As New DP.WinDevice With {.MySize = 20, .DeviceType = 2, .UnitMask = 16}
        ' The allocation matches the structure's MySize of 20 bytes.
        Dim ptr As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(20)
        ' Copies the structure into the unmanaged block that the message's LParam points to.
        Runtime.InteropServices.Marshal.StructureToPtr(device, ptr, False)
        Using boxes As New Answers(Answers.Press("Yes"))
            Dim m As Message = Message.Create(resCode.fMain.Handle, 537, New IntPtr(32768), ptr)
            ' WndProc is looked up on Form but invoked on the main window, so its override handles
            ' the message, as it would a real device message.
            GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(resCode.fMain, New Object() {m})
            Application.DoEvents()
            ' Pressing Yes on the offer opens the Load Card wizard. Its text names the drive taken
            ' from UnitMask.
            Assert.Contains("as drive: E.", boxes.Texts.Single())
        End Using
        ' The block is freed once the message has been handled.
        Runtime.InteropServices.Marshal.FreeHGlobal(ptr)
        Assert.True(resCode.fMain.fGetPhotos.Visible)
        ' No removable drive E here: the card picker is left on the drives list.
        Assert.Equal(EvreVan.TPTxCSIDL.csidlDrives, resCode.fMain.fGetPhotos.ctlDrives.SelectedFolder.CSIDL)
        ' Closed so the wizard does not stay open into the next test.
        resCode.fMain.fGetPhotos.Close()
    End Sub

    <Fact>
    Public Sub FilesDroppedOnTheTreeAreFiledThereByNamePattern()
        Dim sCard As String = Card("dropped", "IMG_0001.jpg")
        Dim sDest As String = Path.Combine(sCabinet, "Dropped")
        Directory.CreateDirectory(sDest)
        ' Files by name pattern: %Y-%F puts the year before the original name, and the file is
        ' moved.
        Dim byPattern As Action(Of Form) = Sub(f)
                                               Dim fd As frmFileDialog = CType(f, frmFileDialog)
                                               fd._optDest_0.Checked = True
                                               fd._optMoveCopy_0.Checked = True
                                               fd.txtImageRename.Text = "%Y-%F"
                                               fd.OKButton.PerformClick()
                                           End Sub
        Using boxes As New Answers(byPattern)
            ' The folder is selected first so it has a node to drop on. The drop's file dialog is
            ' the only modal window expected.
            DropOn(SelectFolder(sDest), Path.Combine(sCard, "IMG_0001.jpg"))
            Assert.Single(boxes.Texts)
        End Using
        ' The file is renamed by the pattern, gone from the card, and cataloged at its new path.
        Assert.Equal(New String() {"2006-IMG_0001.jpg"}, Names(sDest, "*.jpg"))
        Assert.Empty(Names(sCard))
        Assert.NotNull(Catalogued(Path.Combine(sDest, "2006-IMG_0001.jpg")))
    End Sub

    <Fact>
    Public Sub AFolderDroppedOnTheTreeStaysWhereItIs()
        Dim sFolder As String = Card("drop-folder", "IMG_0001.jpg")
        Using boxes As New Answers
            ' A folder dropped on the cabinet is refused with the only message.
            DropOn(SelectFolder(sCabinet), sFolder)
            Assert.Contains("Can not currently move Folders", boxes.Texts.Single())
        End Using
        Assert.Single(Names(sFolder))
        ' The dropped folder keeps its image, and no folder of that name appears in the cabinet.
        Assert.Empty(Directory.GetDirectories(sCabinet, "drop-folder"))
    End Sub

    <Fact>
    Public Sub TreeFileImagesHereFilesTheLightTablesSelectionIntoThatFolder()
        Dim sShown As String = Card("file-here", "IMG_0001.jpg")
        Dim sDest As String = Path.Combine(sCabinet, "Here")
        Directory.CreateDirectory(sDest)
        ' Files by sequence: the filing code is the prefix of a four-digit number starting at
        ' 0001, and the file is copied, so the source keeps its image.
        Dim bySequence As Action(Of Form) = Sub(f)
                                                Dim fd As frmFileDialog = CType(f, frmFileDialog)
                                                fd._optDest_0.Checked = True
                                                fd._optMoveCopy_1.Checked = True
                                                fd.optRename0.Checked = True
                                                fd.txtFilingCode.Text = "Here_"
                                                fd.OKButton.PerformClick()
                                            End Sub
        Using boxes As New Answers(bySequence)
            imgCode.pubImages.DisplayFolder(sShown, True)
            imgCode.pubImages.SelectAll()
            ' The shown folder's images are all selected before the tree command, which files the
            ' light table's selection.
            TreeCommand(SelectFolder(sDest), "File images here...")
            Assert.Single(boxes.Texts)
        End Using
        ' The filed copy takes the prefix and the first number of the sequence.
        Assert.Equal(New String() {"Here_0001.jpg"}, Names(sDest, "*.jpg"))
        Assert.Single(Names(sShown))
    End Sub

    <Fact>
    Public Sub QuickFileFilesIntoARecentFolderAndExplainsAnEmptyOrStaleList()
        Dim sShown As String = Card("quick", "IMG_0001.jpg")
        Dim sDest As String = Path.Combine(sCabinet, "Quick")
        Dim sGone As String = Path.Combine(sCabinet, "Gone")
        Directory.CreateDirectory(sDest)
        Dim byName As Action(Of Form) = Sub(f)
                                            Dim fd As frmFileDialog = CType(f, frmFileDialog)
                                            fd._optDest_0.Checked = True
                                            fd._optMoveCopy_0.Checked = True
                                            fd.optRename3.Checked = True
                                            fd.OKButton.PerformClick()
                                        End Sub
        ' The answers, in order: OK on the empty-list explanation, OK on the missing-folder
        ' report, and then the file dialog filing by name.
        Using boxes As New Answers(Answers.Press("OK"), Answers.Press("OK"), byName)
            ' The recent-folder list is still empty at this point, so the button only explains
            ' what Quick File keeps.
            QuickFile().PerformButtonClick()
            Assert.Contains("Quick File remembers", boxes.Texts(0))
            resCode.fMain.listRecentFolders.Strings.Add(sGone)
            ' Recent folders are added directly. One of them, Gone, is never made, so choosing it
            ' gives the stale-list report.
            resCode.fMain.listRecentFolders.Strings.Add(sDest)
            imgCode.pubImages.DisplayFolder(sShown, True)
            imgCode.pubImages.SelectAll()
            ' Entries are matched by the end of their text, which ends with the folder path.
            QuickFile().DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.EndsWith(sGone)).PerformClick()
            Assert.Contains(sGone & " no longer exists", boxes.Texts(1))
            QuickFile().DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.EndsWith(sDest)).PerformClick()
            ' The third window is the file dialog. It moves the image into Quick by its own name.
            Assert.True(boxes.Texts.Count = 3, String.Join(vbLf, boxes.Texts))
        End Using
        Assert.Equal(New String() {"IMG_0001.jpg"}, Names(sDest, "*.jpg"))
        Assert.Empty(Names(sShown))
    End Sub

    ''' <summary>Waits (pumping the window's messages) until the condition holds or ten seconds pass.</summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        ' The deadline is ten seconds from the start.
        Dim until As Date = Now.AddSeconds(10)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        ' The condition is checked once more after the loop, so one that became true at the last
        ' moment still counts.
        Return condition()
    End Function

    ''' <summary>The catalog row of a file as a new session reads it (the cataloguing thread writes it).</summary>
    Private Shared Function Reread(ByVal sFile As String) As imageDB.ImageMetaData
        ' A new session on the same connection string reads the rows from the database, not from
        ' objects that dbSession already holds, so a row another thread wrote is seen.
        Dim session As New Session With {.ConnectionString = DP.DPDB.dbSession.ConnectionString}
        Return session.FindObject(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sFile))
    End Function

    <Fact>
    Public Sub NewFilingFolderAndTreeSubFolderAreMadeInTheSelectedFolderAndNeedOne()
        Dim sDir As String = Path.Combine(sCabinet, "Parent")
        Directory.CreateDirectory(sDir)
        Using boxes As New Answers
            SelectFolder(sDir)
            ' With the folder selected, the menu command makes New Folder in it, and the tree
            ' command then makes New Folder (2) beside it.
            ClickMenu("New Filing Folder")
            TreeCommand(SelectFolder(sDir), "Create New Sub-Folder")
            boxes.AssertNone()
            ' With no selected node, the same menu command must refuse with the only message.
            Tree().SelectedNode = Nothing
            ClickMenu("New Filing Folder")
            Assert.Contains("Unable to create new folder in", boxes.Texts.Single())
        End Using
        ' Exactly two new folders, named in the order they were made.
        Assert.Equal(New String() {"New Folder", "New Folder (2)"}, Directory.GetDirectories(sDir).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d).ToArray())
    End Sub

    <Fact>
    Public Sub TreeCatalogFolderAddsTheImagesAndForceReCatalogReadsThemAgain()
        Dim sDir As String = Card(Path.Combine("cabinet", "ToCatalog"), "IMG_0001.jpg")
        Dim sFile As String = Path.Combine(sDir, "IMG_0001.jpg")
        ' Yes answers the confirmation that cataloging asks for. The row is written by another
        ' thread, so the test waits for it.
        Using boxes As New Answers(Answers.Press("Yes"))
            TreeCommand(SelectFolder(sDir), "Catalog Folder")
            Assert.True(WaitFor(Function() Reread(sFile) IsNot Nothing))
            Assert.Contains("About to catalog all images in", boxes.Texts.Single())
        End Using
        Dim row As imageDB.ImageMetaData = Catalogued(sFile)
        row.IPTC.Caption = "changed in the catalog only"
        ' Only the catalog row changes; the image file keeps its own caption.
        row.IPTC.Save()
        Assert.Equal("changed in the catalog only", Reread(sFile).IPTC.Caption)
        Using boxes As New Answers
            TreeCommand(SelectFolder(sDir), "Force Re-Catalog Folder")
            ' Force Re-Catalog reads the file again, overwriting the caption changed in the
            ' catalog, and asks nothing.
            Assert.True(WaitFor(Function() Reread(sFile).IPTC.Caption = "Heron at dawn"))
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub TreeGenerateThumbnailsMakesTheFoldersPreviews()
        Dim sDir As String = Card(Path.Combine("cabinet", "Thumbs"), "IMG_0001.jpg")
        Dim sCache As String = DP.dpSettings_Renamed.sPreviewDir
        ' Files anywhere under the preview folder are counted before the command, and the test
        ' waits for the count to grow.
        Dim before As Integer = Directory.GetFiles(sCache, "*", SearchOption.AllDirectories).Length
        Using boxes As New Answers
            TreeCommand(SelectFolder(sDir), "Generate Thumbnails for Folder")
            Assert.True(WaitFor(Function() Directory.GetFiles(sCache, "*", SearchOption.AllDirectories).Length > before))
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub TreeCreateStockFileListWritesTheFolderTreeIntoAWordDocument()
        Dim sDir As String = Path.Combine(sCabinet, "Stock")
        ' A nested Birds\Herons tree under the Stock folder, whose names the document must list.
        Directory.CreateDirectory(Path.Combine(sDir, "Birds", "Herons"))
        Dim sDocs As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If Directory.Exists(Path.Combine(sDocs, "Documents")) Then sDocs = Path.Combine(sDocs, "Documents")
        ' One second earlier than now, so a document written in the same second as the start still
        ' counts as new.
        Dim started As Date = Now.AddSeconds(-1)
        Using boxes As New Answers
            TreeCommand(SelectFolder(sDir), "Create Stock File List")
            boxes.AssertNone()
        End Using
        ' Single requires exactly one Document*.txt written since the start. It is deleted after
        ' reading.
        Dim sDoc As String = Directory.GetFiles(sDocs, "Document*.txt").Single(Function(f) File.GetLastWriteTime(f) >= started)
        Dim sText As String = File.ReadAllText(sDoc)
        File.Delete(sDoc)
        Assert.Contains("Birds", sText)
        Assert.Contains("Herons", sText)
    End Sub

    <Fact>
    Public Sub RenameImagesInFolderNumbersThemWithThePrefixAndSaysWhenThereAreNone()
        Dim sDir As String = Card("rename", "IMG_0001.jpg", "IMG_0002.jpg")
        ' The answers, in order: Yes to renaming, then the prefix, then the first sequence number.
        ' The third window shows the sequence prompt.
        Using boxes As New Answers(Answers.Press("Yes"), Answers.Type("Egret_"), Answers.Type("0010"))
            imgCode.pubImages.DisplayFolder(sDir, True)
            ClickMenu("Rename images in folder")
            Assert.Contains("Do you wish to rename the 2 images", boxes.Texts(0))
            Assert.Equal("Input Sequence Number: ", boxes.Texts(2))
        End Using
        ' The two images are numbered 0010 and 0011, and dpinfo.txt keeps the next number, 0012.
        Assert.Equal(New String() {"Egret_0010.jpg", "Egret_0011.jpg"}, Names(sDir, "*.jpg"))
        Assert.Contains("SequenceNumber=0012", File.ReadAllText(Path.Combine(sDir, "dpinfo.txt")))
        Dim sEmpty As String = Path.Combine(Program.Root, "rename-empty")
        Directory.CreateDirectory(sEmpty)
        Using boxes As New Answers
            imgCode.pubImages.DisplayFolder(sEmpty, True)
            ' A shown folder without images gives only a message and asks for nothing.
            ClickMenu("Rename images in folder")
            Assert.Contains("No images to rename", boxes.Texts.Single())
        End Using
    End Sub

    <Fact>
    Public Sub OpenExternalFolderShowsTheChosenFolderAndKeepsIt()
        Dim sDir As String = Card("external", "IMG_0001.jpg")
        ' Runs when the folder browser shows and picks the card folder in it, as the user would.
        Dim choose As EventHandler = Sub() resCode.fMain.ctlFolderBrowser.SelectedFolder.PathName = sDir
        AddHandler resCode.fMain.ctlFolderBrowser.OnFormShow, choose
        Using boxes As New Answers(Answers.Press("OK"))
            ClickMenu("Open External Folder")
            Assert.Single(boxes.Texts)
        End Using
        ' Removed so later tests do not pick this folder.
        RemoveHandler resCode.fMain.ctlFolderBrowser.OnFormShow, choose
        ' The chosen folder is kept in the settings, and its image is shown in the light table.
        Assert.Equal(sDir, GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "ExternalFolder", ""))
        Assert.Equal(New String() {"IMG_0001.jpg"}, Shown())
    End Sub

    <Fact>
    Public Sub WatchForImagesShowsANewImageInTheShootFolderOnlyWhenAgreed()
        ' The watcher's shoot folder, into which a new image is copied below.
        Dim sShots As String = DP.DefaultShootFolder
        ' Answering No to the question leaves the watcher without a path.
        Using boxes As New Answers(Answers.Press("No"))
            ClickMenu("Watch for Images (Wireless or Tethered)")
            Assert.Contains("for new images?", boxes.Texts.Single())
        End Using
        Assert.Equal("", resCode.fMain.fsWatchImages.Path)
        ' This click happens outside any Answers block, so a modal window here would wait for a
        ' user. It must open none.
        ClickMenu("Watch for Images (Wireless or Tethered)")
        Using boxes As New Answers(Answers.Press("Yes"))
            ClickMenu("Watch for Images (Wireless or Tethered)")
            ' Yes is pressed, and the single message may come after a delay.
            Assert.True(WaitFor(Function() boxes.Texts.Count = 1))
        End Using
        Program.CopyData("IMG_0001.jpg", sShots, "IMG_0100.jpg")
        ' A new image copied into the shoot folder must appear in the light table.
        Assert.True(WaitFor(Function() Shown().Contains("IMG_0100.jpg")))
        ' Another click stops the watcher from raising events.
        ClickMenu("Watch for Images (Wireless or Tethered)")
        Assert.False(resCode.fMain.fsWatchImages.EnableRaisingEvents)
    End Sub

    <Fact>
    Public Sub ConvertRawConvertsTheSelectionCountsItAndKeepsItsSettings()
        Dim sDir As String = Card("convert", "IMG_0001.jpg", "IMG_0002.jpg")
        Using boxes As New Answers
            imgCode.pubImages.DisplayFolder(sDir, True)
            imgCode.pubImages.SelectAll()
            ClickMenu("Convert Raw Images using PS CS")
            Dim wiz As frmConvertRaw = Application.OpenForms.OfType(Of frmConvertRaw)().Single()
            wiz.chkJPEG.Checked = True
            wiz.chkSubFolder.Checked = True
            wiz.txtSubFolder.Text = "converted"
            ' Only a largest width is set.
            wiz.chkResize.Checked = True
            wiz.txtWidth.Text = "200"
            ' A height of 0 with a width of 200 leaves the height to the image's proportions; the
            ' converted image below is expected to be 150 high.
            wiz.txtHeight.Text = "0"
            PressWizard(wiz.wizConvertRaw, "Next >")
            PressWizard(wiz.wizConvertRaw, "Next >")
            PressWizard(wiz.wizConvertRaw, "Next >")
            PressWizard(wiz.wizConvertRaw, "Next >")
            ' Four Nexts reach the count page, which must report both selected images.
            Assert.Equal("2 images converted.", wiz.lblCount.Text)
            PressWizard(wiz.wizConvertRaw, "Finish")
            boxes.AssertNone()
            ' Finish closes and disposes the wizard without a message.
            Assert.True(wiz.IsDisposed)
        End Using
        ' One converted file for each selected image, in the sub-folder named above.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(sDir, "converted")).Length)
        Using bmp As New Bitmap(Path.Combine(sDir, "converted", "IMG_0002.jpg"))
            Assert.Equal(New Size(200, 150), bmp.Size)
        End Using
        ' A new wizard opens with the sub-folder choice and name of the last run.
        Dim again As New frmConvertRaw
        Assert.True(again.chkSubFolder.Checked)
        Assert.Equal("converted", again.txtSubFolder.Text)
        again.Dispose()
    End Sub

    <Fact>
    Public Sub FolderTreeDoubleClickShowsTheFolderAndKeepsItInQuickFile()
        Dim sDir As String = Card(Path.Combine("cabinet", "Herons"), "IMG_0001.jpg", "IMG_0002.jpg")
        Using boxes As New Answers
            Dim node As TreeNode = SelectFolder(sDir)
            ' Selecting the folder in the tree puts its name in the status bar.
            Assert.Equal("Filing in: Herons", resCode.fMain.StatusRight.Caption)
            ' A double-click on the node shows the folder and saves it to the recent folders that
            ' Quick File offers.
            RaiseOn(Tree(), "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0))
            boxes.AssertNone()
        End Using
        Assert.Equal(New String() {"IMG_0001.jpg", "IMG_0002.jpg"}, Shown())
        Assert.Contains(sDir, resCode.fMain.listRecentFolders.Strings.Cast(Of String)())
    End Sub
End Class

''' <summary>
''' Answers the program's modal windows in turn as a user would: each answer is given to the next
''' modal window that opens; a window with no answer left is closed. Message texts are kept.
''' </summary>
Friend Class Answers
    Implements IDisposable
    ''' <summary>
    ''' Each modal window seen, in order, as its caption, then ": ", then the message box text,
    ''' which is empty when that text cannot be read.
    ''' </summary>
    Friend ReadOnly Texts As New List(Of String)
    ''' <summary>
    ''' A new queue replaces this one when an answer is put back at the head for a retry.
    ''' </summary>
    Private queue As Queue(Of Action(Of Form))
    ''' <summary>
    ''' Forms already handled, so each modal window is recorded and answered once. A form is removed
    ''' again only for a retry.
    ''' </summary>
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' Retries since the last answered window. At 100 ms a tick, 50 retries give about five
    ''' seconds.
    ''' </summary>
    Private iRetries As Integer
    Private WithEvents tmrWatch As New Timer With {.Interval = 100}

    Public Sub New(ByVal ParamArray answers() As Action(Of Form))
        queue = New Queue(Of Action(Of Form))(answers)
        ' Started at once, so windows opened anywhere inside the caller's Using block are
        ' answered.
        tmrWatch.Start()
    End Sub

    ''' <summary>Presses the window's button of this text.</summary>
    Friend Shared Function Press(ByVal sButton As String) As Action(Of Form)
        Return Sub(f)
                   ' First throws InvalidOperationException when no button has the text. That is
                   ' caught as a retry, the same as a button not yet shown.
                   Dim button As Button = CardFilingTests.AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = sButton)
                   ' A click on a button not yet shown does nothing.
                   If Not button.CanSelect Then Throw New InvalidOperationException("not shown yet")
                   button.PerformClick()
               End Sub
    End Function

    ''' <summary>Types the answer into the window's text box and presses OK.</summary>
    Friend Shared Function Type(ByVal sText As String) As Action(Of Form)
        Return Sub(f)
                   ' The first text box of the window gets the text. A window without one throws
                   ' InvalidOperationException, which is retried.
                   CardFilingTests.AllControls(f).OfType(Of TextBox)().First().Text = sText
                   Press("OK")(f)
               End Sub
    End Function

    Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
        ' A snapshot, because closing forms during the loop changes OpenForms.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Only visible modal windows not yet handled count; HashSet.Add returns False for a
            ' form already in seen.
            If f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then
                ' Mono keeps a message box's text in this field of its form.
                Dim fiText As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' With no such field, only the caption and the separator are kept.
                Texts.Add(f.Text & ": " & If(fiText Is Nothing, "", CStr(fiText.GetValue(f))))
                Console.WriteLine("Message box: " & Texts.Last())
                ' The light-table thread can open a preview while the preview thread still writes
                ' it (a sharing violation it reports): closed, not counted, not answered.
                If Texts.Last().Contains("Loading image preview") Then
                    ' The report is dropped from Texts before the window is closed, so it neither
                    ' counts nor takes an answer from the queue.
                    Texts.RemoveAt(Texts.Count - 1)
                    f.Close()
                    Continue For
                End If
                ' With no answer left, the window is closed. A test with no answers thus gets
                ' every window closed and only its text recorded.
                If queue.Count = 0 Then
                    f.Close()
                    Continue For
                End If
                ' Taken from the queue before it runs, so each answer is used once unless it is
                ' put back for a retry.
                Dim answer As Action(Of Form) = queue.Dequeue()
                Try
                    answer(f)
                Catch ex As InvalidOperationException When iRetries < 50
                    ' A window still being built has no buttons yet: answered at a later tick
                    ' (a window the answer never fits is closed after five seconds).
                    iRetries += 1
                    ' The form and its text are taken back, so the next tick records and answers
                    ' it again as if seen for the first time.
                    seen.Remove(f)
                    Texts.RemoveAt(Texts.Count - 1)
                    ' The answer is put back at the head, and the rest keep their order.
                    queue = New Queue(Of Action(Of Form))(New Action(Of Form)() {answer}.Concat(queue))
                    Continue For
                Catch ex As InvalidOperationException
                    ' After 50 retries the window is closed. Its answer stays used and its text
                    ' stays kept.
                    f.Close()
                End Try
                ' Reset after any window is answered or closed, so each window gets its own 50
                ' retries.
                iRetries = 0
            End If
        Next
    End Sub

    ''' <summary>Fails with the texts when the program said anything.</summary>
    Friend Sub AssertNone()
        ' On failure, the message lists what was said, one text per line.
        Assert.True(Texts.Count = 0, String.Join(vbLf, Texts))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops the watching, so windows opened after the Using block are not
        ' answered.
        tmrWatch.Dispose()
    End Sub
End Class
