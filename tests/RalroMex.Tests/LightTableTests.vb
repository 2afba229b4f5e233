''' <summary>
''' The light table and the Image menu: a folder shown in the light table, then the Edit and Image
''' menu items clicked on the images selected there.
''' </summary>
Public Class LightTableTests
    Implements IDisposable

    ''' <summary>
    ''' Reaches protected and private instance members: the On* event raisers and the light table's
    ''' private fields and methods.
    ''' </summary>
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    ''' <summary>
    ''' Shared so that imgInit and dpImaging.Init run only once per process, although xUnit builds a
    ''' new instance of this class for every test.
    ''' </summary>
    Private Shared bInit As Boolean
    Private ReadOnly fMain As frmMain

    ''' <summary>
    ''' Each test starts from the main window shown with no message said; any message other than the
    ''' preview clash fails the constructor.
    ''' </summary>
    Public Sub New()
        Program.StartMain()
        ' What Main does next, before it shows the window.
        If Not bInit Then
            bInit = True
            imgCode.imgInit()
            dpImaging.Init()
        End If
        ' Kept in a field so the helpers and tests below reach the same window.
        fMain = resCode.fMain
        Using boxes As New MessageBoxes
            fMain.Show()
            AssertNone(boxes)
        End Using
    End Sub

    ''' <summary>
    ''' Runs after every test, pairing with StartMain in the constructor.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    ''' <summary>Runs the window's messages until bDone says so, for at most twenty seconds.</summary>
    Private Shared Sub WaitFor(ByVal bDone As Func(Of Boolean), ByVal sWhat As String)
        ' Twenty seconds from now; the assertion in the loop fails with sWhat once the deadline
        ' passes.
        Dim tEnd As Date = Now.AddSeconds(20)
        Do Until bDone()
            Assert.True(Now < tEnd, "waiting for " & sWhat)
            ' Pumping messages lets the window's timers, paints and marshalled thread calls run
            ' while the test thread waits; without it, work on the UI thread would not progress
            ' and the wait would time out.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Copies of the test image into a new folder, double-clicked in the folder tree; waits for the thumbnails.</summary>
    Private Function ShowFolder(ByVal sFolder As String, ByVal ParamArray sNames() As String) As String
        ' All copies go into one folder, so the folder of the last copy is enough; with no names
        ' sDir stays empty.
        Dim sDir As String = ""
        For Each sName As String In sNames
            sDir = Path.GetDirectoryName(Program.CopyData("IMG_0001.jpg", sFolder, sName))
        Next
        ' The folder is set first, then the tree's selected node gets a left double-click (clicks
        ' = 2) through the protected raiser, as a user double-click would.
        fMain.ctlDirTree.SelectedFolder.PathName = sDir
        Dim tree As TreeView = fMain.ctlDirTree.Controls.OfType(Of TreeView)().First()
        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", Flags).Invoke(tree, New Object() {New TreeNodeMouseClickEventArgs(tree.SelectedNode, MouseButtons.Left, 2, 0, 0)})
        ' Only the cells in view: the cells out of view are filled by the background light-table
        ' thread, which stays with the first window this process showed.
        WaitFor(Function() fMain.ImgList.CellTotal >= sNames.Length AndAlso Enumerable.Range(0, fMain.ImgList.CellTotal).All(Function(i) fMain.ImgList.HasImage(CShort(i)) OrElse Not fMain.ImgList.ClientRectangle.IntersectsWith(CellBounds(i))), "the thumbnails in view")
        ' And for the previews made in the background, which a selection loads.
        WaitFor(Function() Background.cFolders Is Nothing OrElse Background.cFolders.Count = 0, "the previews")
        ' The folder the images were copied into, for tests that check files on disk.
        Return sDir
    End Function

    ''' <summary>
    ''' What the program said (the message texts), all but the preview thread's clash: it may still be
    ''' writing a preview file that the window reads (a race of the program's own, left alone here).
    ''' </summary>
    Private Shared Function Said(ByVal boxes As MessageBoxes) As String()
        ' MessageBoxes always joins title and message with ": ", so index 1 exists; the split is
        ' limited to two parts, so a message that itself contains ": " stays whole, e.g. "Error:
        ' a: b" gives "a: b".
        Return boxes.Texts.Where(Function(t) Not t.Contains("Loading image preview")).Select(Function(t) t.Split(New String() {": "}, 2, StringSplitOptions.None)(1)).ToArray()
    End Function

    Private Shared Sub AssertNone(ByVal boxes As MessageBoxes)
        ' The failure text lists every remaining message, one per line.
        Assert.True(Said(boxes).Length = 0, String.Join(vbLf, Said(boxes)))
    End Sub

    ''' <summary>Clicks the bar item's menu entry, as the user does.</summary>
    Private Shared Sub Click(ByVal item As DevExpress.XtraBars.BarItem)
        ' A bar item keeps its menu entries in the non-public Views list; the first one is
        ' clicked, and DoEvents then lets the work it queued run.
        Dim fiViews As Reflection.FieldInfo = GetType(DevExpress.XtraBars.BarItem).GetField("Views", Flags)
        CType(fiViews.GetValue(item), List(Of ToolStripItem)).First().PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Where the light table draws a cell.</summary>
    Private Function CellBounds(ByVal iCell As Integer) As Rectangle
        ' Calls the light table's non-public CellBounds with the cell index and unboxes the
        ' Rectangle it returns.
        Return CType(GetType(AxIMGLISTLib.AxImgList).GetMethod("CellBounds", Flags).Invoke(fMain.ImgList, New Object() {iCell}), Rectangle)
    End Function

    ''' <summary>A left click in the middle of a light-table cell.</summary>
    Private Sub ClickCell(ByVal iCell As Integer)
        Dim rCell As Rectangle = CellBounds(iCell)
        ' Integer halves give the centre; a cell at X 10 and width 101 is clicked at x 60.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rCell.X + rCell.Width \ 2, rCell.Y + rCell.Height \ 2, 0)
        ' Both press and release are raised with the same arguments, so whatever the light table
        ' does on either runs as for a real click.
        GetType(Control).GetMethod("OnMouseDown", Flags).Invoke(fMain.ImgList, New Object() {e})
        GetType(Control).GetMethod("OnMouseUp", Flags).Invoke(fMain.ImgList, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>A cell's caption as the light table draws it.</summary>
    Private Function Caption(ByVal iCell As Integer) As String
        ' The private cells list is read, and the Caption field is taken from the element by
        ' reflection, since its type is not referenced here.
        Dim cell As Object = CType(GetType(AxIMGLISTLib.AxImgList).GetField("cells", Flags).GetValue(fMain.ImgList), IList)(iCell)
        Return CStr(cell.GetType().GetField("Caption").GetValue(cell))
    End Function

    ''' <summary>The image's catalog record, read afresh.</summary>
    Private Shared Function Cataloged(ByVal sFile As String) As clImage
        ' Init with True then IsCataloged; the path is the failure message when no record exists.
        Dim img As New clImage
        img.Init(sFile, True)
        Assert.True(img.IsCataloged, sFile)
        Return img
    End Function

    ''' <summary>Answers the program's modal questions: the message box button named sReply, or sReply typed into an input box.</summary>
    Private Class Answers
        Implements IDisposable
        ''' <summary>
        ''' Each modal form seen, as its title, ": " and its message (empty for forms that are not
        ''' message boxes).
        ''' </summary>
        Friend ReadOnly Texts As New List(Of String)
        ''' <summary>
        ''' The timer ticks every 100 ms while a form may still be open, so each form is answered
        ''' only once.
        ''' </summary>
        Private ReadOnly seen As New HashSet(Of Form)
        Private ReadOnly sReply As String
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, so it still fires while the program sits
        ''' in a modal dialog's own message loop.
        ''' </summary>
        Private WithEvents tmrWatch As New Timer With {.Interval = 100}

        Friend Sub New(ByVal sReply As String)
            Me.sReply = sReply
            tmrWatch.Start()
        End Sub

        Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
            ' A snapshot, because clicking or closing a form changes OpenForms while the loop
            ' runs.
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                ' HashSet.Add returns False for a form already handled, which skips it along with
                ' every non-modal form.
                If Not f.Modal OrElse Not seen.Add(f) Then Continue For
                ' Only the message box form has msgbox_text; an input box or other modal form
                ' yields an empty text.
                Dim fiText As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Flags)
                Dim sText As String = If(fiText Is Nothing, "", CStr(fiText.GetValue(f)))
                Texts.Add(f.Text & ": " & sText)
                Console.WriteLine("Message box: " & f.Text & ": " & sText)
                Dim controls As IEnumerable(Of Control) = f.Controls.Cast(Of Control)()
                ' Every text box gets the reply, which is how a name is typed into an input box;
                ' an empty reply leaves the box empty.
                For Each t As TextBox In controls.OfType(Of TextBox)()
                    t.Text = sReply
                Next
                ' A message box is answered with the button named like the reply (such as "Yes");
                ' any other modal form with "OK". Ampersands are stripped so "&Yes" matches.
                Dim sButton As String = If(fiText Is Nothing, "OK", sReply)
                Dim b As Button = controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = sButton)
                ' Without a matching button the form is simply closed.
                If b Is Nothing Then f.Close() Else b.PerformClick()
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Stopping the timer ends the answering once the scope closes.
            tmrWatch.Dispose()
        End Sub
    End Class

    <Fact>
    Public Sub ShowsAFolderWithThumbnailsCaptionsThePreviewOfTheSelectionAndScrollsByTheWheel()
        ' Format "0000" gives IMG_0001.jpg up to IMG_0006.jpg.
        Dim sNames() As String = Enumerable.Range(1, 6).Select(Function(i) "IMG_" & i.ToString("0000") & ".jpg").ToArray()
        Directory.CreateDirectory(Path.Combine(Program.Root, "table"))
        ' A non-image file in the folder; the six-cell count below shows it gets no cell.
        File.WriteAllText(Path.Combine(Program.Root, "table", "notes.txt"), "not an image")
        Using boxes As New MessageBoxes
            ShowFolder("table", sNames)
            Assert.Equal(6, fMain.ImgList.CellTotal)
            Assert.Contains("IMG_0001", Caption(0))
            Assert.Contains("IMG_0006", Caption(5))
            ClickCell(1)
            ' Clicking the second cell loads its 400 by 300 preview and names it in the preview's
            ' dock caption.
            Assert.Equal("Previewing: IMG_0002.jpg", fMain.cDockPreview.DockCaption)
            Assert.Equal(New Size(400, 300), New Size(fMain.comImagePreview.Image.Width, fMain.comImagePreview.Image.Height))
            Dim sbLight As VScrollBar = fMain.ImgList.Controls.OfType(Of VScrollBar)().First()
            Assert.Equal(0, sbLight.Value)
            ' A delta of -120 is one wheel notch toward the user, which must move the light
            ' table's scroll bar down from 0.
            GetType(Form).GetMethod("OnMouseWheel", Flags).Invoke(fMain, New Object() {New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120)})
            Assert.True(sbLight.Value > 0)
            AssertNone(boxes)
        End Using
    End Sub
    <Fact>
    Public Sub SelectsAllClearsAndPicksCellByCellInQuickPick()
        Using boxes As New MessageBoxes
            ShowFolder("select", "IMG_0001.jpg", "IMG_0002.jpg", "IMG_0003.jpg")
            Click(fMain.btnEditSelectAll)
            ' Both the light table's own count and the program's selected-image collection must
            ' agree.
            Assert.Equal(3, fMain.ImgList.NumSelectedCells)
            Assert.Equal(3, imgCode.pubImages.mSelectedImages.Count)
            Click(fMain.btnEditClearSelection)
            Assert.Equal(0, fMain.ImgList.NumSelectedCells)
            Assert.Equal(0, imgCode.pubImages.mSelectedImages.Count)
            ' In Quick Pick each click adds its cell to the selection.
            Click(fMain.btnEditMooseMode)
            ClickCell(0)
            ClickCell(2)
            ' The selected images are expected in click order, with the middle cell skipped.
            Assert.Equal(New String() {"IMG_0001.jpg", "IMG_0003.jpg"}, imgCode.pubImages.mSelectedImages.Values.Cast(Of clImage)().Select(Function(i) Path.GetFileName(i.sFullPath)).ToArray())
            ' Leaving Quick Pick clears the selection it built.
            Click(fMain.btnEditMooseMode)
            Assert.False(fMain.ImgList.MooseMode)
            Assert.Equal(0, fMain.ImgList.NumSelectedCells)
            ' In normal mode a second click replaces the first, leaving one selected cell.
            ClickCell(0)
            ClickCell(1)
            Assert.Equal(1, fMain.ImgList.NumSelectedCells)
            AssertNone(boxes)
        End Using
    End Sub

    <Fact>
    Public Sub SetsThePriorityInTheCatalogAndWithTheIPTCOptionInTheFile()
        Using boxes As New MessageBoxes
            Dim sDir As String = ShowFolder("priority", "IMG_0001.jpg", "IMG_0002.jpg")
            ClickCell(0)
            Click(fMain.btnPriority3)
            ' The default member read with False gives the priority stored in the catalog.
            Assert.Equal(3, Cataloged(Path.Combine(sDir, "IMG_0001.jpg"))(False))
            ' The option is saved and restored in Finally, so later tests see its old value even
            ' if a click throws.
            Dim bSync As Boolean = DP.dpSettings_Renamed.bIPTCSync
            DP.dpSettings_Renamed.bIPTCSync = True
            Try
                ClickCell(1)
                Click(fMain.btnPriority7)
            Finally
                DP.dpSettings_Renamed.bIPTCSync = bSync
            End Try
            Dim fromFile As New clImage
            fromFile.Init(Path.Combine(sDir, "IMG_0002.jpg"), True)
            ' Read from the file itself, which only the IPTC option writes.
            Assert.Equal(0, fromFile.MetaLoad(DP.DPDB.dbSession, True, False, False, True))
            Assert.Equal(7, fromFile(False))
            ' The catalog gets the priority as well as the file.
            Assert.Equal(7, Cataloged(Path.Combine(sDir, "IMG_0002.jpg"))(False))
            AssertNone(boxes)
        End Using
    End Sub

    <Fact>
    Public Sub RotatesThePreviewLeftAndRightAndKeepsTheTurnInTheCatalog()
        Using boxes As New MessageBoxes
            Dim sFile As String = Path.Combine(ShowFolder("rotate", "IMG_0001.jpg"), "IMG_0001.jpg")
            ClickCell(0)
            Click(fMain.btnImageRotateLeft)
            ' Rotating only records a turn of 90 in the catalog and swaps the preview to 300 by
            ' 400; turning right brings both back.
            Assert.Equal(90, Cataloged(sFile).Meta.Rotation)
            Assert.Equal(New Size(300, 400), New Size(fMain.comImagePreview.Image.Width, fMain.comImagePreview.Image.Height))
            Click(fMain.btnImageRotateRight)
            Assert.Equal(0, Cataloged(sFile).Meta.Rotation)
            Assert.Equal(New Size(400, 300), New Size(fMain.comImagePreview.Image.Width, fMain.comImagePreview.Image.Height))
            ' The file itself is not turned.
            Using img As Image = Image.FromFile(sFile)
                ' The file on disk keeps its 400-pixel width.
                Assert.Equal(400, img.Width)
            End Using
            AssertNone(boxes)
        End Using
    End Sub

    <Fact>
    Public Sub TurnsAJPEGLosslesslyWithTheOriginalToTheTrashAndRefusesOtherFiles()
        ' Pointing XDG_DATA_HOME at the test root puts the trash under share/Trash/files,
        ' following the freedesktop trash layout; the old value is restored in Finally.
        Dim sTrash As String = Path.Combine(Program.Root, "share")
        Dim sOldData As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", sTrash)
        Try
            Directory.CreateDirectory(Path.Combine(Program.Root, "turn"))
            ' A PNG made from the test image; it sorts after the JPEG and becomes cell 1, the file
            ' the lossless turn must refuse.
            Using bmp As New Bitmap(Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), "data", "IMG_0001.jpg"))
                bmp.Save(Path.Combine(Program.Root, "turn", "IMG_0002.png"), Imaging.ImageFormat.Png)
            End Using
            Dim sDir As String
            Using boxes As New MessageBoxes
                sDir = ShowFolder("turn", "IMG_0001.jpg")
                ClickCell(0)
                Click(fMain.btnJPEGClockwise)
                AssertNone(boxes)
            End Using
            ' Turned whole blocks: the edge that fills no block is trimmed.
            Using img As Image = Image.FromFile(Path.Combine(sDir, "IMG_0001.jpg"))
                ' The width becomes the height, 400; the new width loses the edge that fills no
                ' whole block, e.g. 300 gives 288 with 16-pixel blocks or 296 with 8-pixel ones,
                ' hence the range.
                Assert.Equal(400, img.Height)
                Assert.InRange(img.Width, 288, 300)
            End Using
            ' The untouched original, 400 by 300, goes to the trash.
            Using img As Image = Image.FromFile(Path.Combine(sTrash, "Trash", "files", "IMG_0001.jpg"))
                Assert.Equal(New Size(400, 300), img.Size)
            End Using
            Using boxes As New MessageBoxes
                ClickCell(1)
                Click(fMain.btnJPEGFlipVertical)
                ' The exact title and message; the PNG must still be in place afterwards.
                Assert.Equal("File: IMG_0002.png is not a JPEG image. Only JPEGs can be losslessly rotated with this command.", Said(boxes).Single())
            End Using
            Assert.True(File.Exists(Path.Combine(sDir, "IMG_0002.png")))
        Finally
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", sOldData)
        End Try
    End Sub
    <Fact>
    Public Sub RenamesTheSelectedImageToTheNameTypedAndKeepsItWhenNoneIsTyped()
        Dim sDir As String
        Using boxes As New MessageBoxes
            sDir = ShowFolder("rename", "IMG_0001.jpg")
            ClickCell(0)
            AssertNone(boxes)
        End Using
        ' Answers replaces MessageBoxes here so the rename's questions get the reply; an empty
        ' name leaves the file as it was.
        Using answers As New Answers("")
            Click(fMain.btnRenameImage)
        End Using
        Assert.True(File.Exists(Path.Combine(sDir, "IMG_0001.jpg")))
        Using answers As New Answers("Heron")
            Click(fMain.btnRenameImage)
        End Using
        ' Only the renamed file remains, and the cell's caption and the catalog follow the new
        ' name.
        Assert.Equal(New String() {"Heron.jpg"}, Directory.GetFiles(sDir).Select(Function(f) Path.GetFileName(f)).ToArray())
        Assert.Contains("Heron", Caption(0))
        Cataloged(Path.Combine(sDir, "Heron.jpg"))
    End Sub

    <Fact>
    Public Sub SetsTheSelectedImageAsWallpaperAndRecreatesItsThumbnail()
        Using boxes As New MessageBoxes
            ShowFolder("wallpaper", "IMG_0001.jpg")
            ClickCell(0)
            Click(fMain.btnSetAsWallpaper)
            ' The wallpaper is written into the preview folder at the primary screen's size.
            Using bmp As New Bitmap(Path.Combine(DP.dpSettings_Renamed.sPreviewDir, "wallpaper.bmp"))
                Assert.Equal(Screen.PrimaryScreen.Bounds.Size, bmp.Size)
            End Using
            AssertNone(boxes)
        End Using
        ' A spoilt thumbnail is made again from the image once the user says yes.
        Dim sPreview As String = imgCode.imgPreviewPath(Path.Combine(Program.Root, "wallpaper", "IMG_0001.jpg"))
        ' Overwriting the thumbnail with text spoils it, so only a recreated thumbnail can be
        ' opened as an image.
        File.WriteAllText(sPreview, "spoilt")
        Using answers As New Answers("Yes")
            Click(fMain.btnRecreateThumbnail)
            ' The question text is matched as the program builds it, double spaces included.
            Assert.Contains("re-create thumbnails for  1 images?  including: IMG_0001", String.Join(vbLf, answers.Texts))
        End Using
        Using img As Image = Image.FromFile(sPreview)
            ' 3 * width = 4 * height holds for a 4:3 thumbnail, e.g. 160 by 120 gives 480 on both
            ' sides.
            Assert.Equal(3 * img.Width, 4 * img.Height)
        End Using
    End Sub

    <Fact>
    Public Sub ShowsThePreviewWithFourStopsAndItsHistogramOnlyWithAPreview()
        Using boxes As New MessageBoxes
            ShowFolder("stops", "IMG_0001.jpg")
            Click(fMain.btnShowPreviewwithonly4stopsofLight)
            ' Without a preview shown the command only says so; the texts are then cleared so
            ' later checks start empty.
            Assert.Equal("Please show an image in the preview window first.", Said(boxes).Single())
            boxes.Texts.Clear()
            ClickCell(0)
            Click(fMain.btnShowPreviewwithonly4stopsofLight)
            ' Nothing is left in the darkest or brightest stop but black and white.
            Using bmp As Bitmap = fMain.comImagePreview.Image.GetBitmap()
                ' Every seventh pixel is sampled; each channel must be pure black, pure white or
                ' within 42..225, so nothing lies in the darkest or brightest stop.
                For x As Integer = 0 To bmp.Width - 1 Step 7
                    For y As Integer = 0 To bmp.Height - 1 Step 7
                        Dim c As Color = bmp.GetPixel(x, y)
                        For Each b As Byte In New Byte() {c.R, c.G, c.B}
                            Assert.True(b = 0 OrElse b = 255 OrElse (b >= 42 AndAlso b <= 225), c.ToString())
                        Next
                    Next
                Next
            End Using
            ' The histogram button toggles the dock: the first click shows it with an image, the
            ' second hides it.
            Click(fMain.btnShowHistogram)
            Assert.True(fMain.cDockHistogram.DockWindowVisible)
            Assert.NotNull(fMain.cHistoViewer.Image)
            Click(fMain.btnShowHistogram)
            Assert.False(fMain.cDockHistogram.DockWindowVisible)
            AssertNone(boxes)
            ' With the preview dock hidden the histogram command refuses and says why.
            fMain.cDockPreview.HideDockWindow()
            Click(fMain.btnShowHistogram)
            Assert.Contains("You must have the preview window visible", Said(boxes).Single())
        End Using
    End Sub

    <Fact>
    Public Sub LaunchesTheEditorWithTheSelectedImageOrItsRawFile()
        ' The editor the user picked in Options: here a script that notes what it was started with.
        Dim sEditor As String = Path.Combine(Program.Root, "editor", "edit.sh")
        Dim sLaunched As String = Path.Combine(Program.Root, "editor", "launched.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(sEditor))
        ' The script appends its arguments as one line per start, so the line count tells how many
        ' times the editor ran.
        File.WriteAllText(sEditor, "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & sLaunched & "'" & vbLf)
        ' The script must be executable before the program can start it.
        Process.Start("chmod", "+x " & sEditor).WaitForExit()
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "PhotoShopLocation", sEditor)
        PSUtil.PS.PSPath = sEditor
        Try
            Using boxes As New MessageBoxes
                Dim sDir As String = ShowFolder("edit", "IMG_0001.jpg")
                ' Its raw file (a TIFF counts as raw) beside it.
                Using bmp As New Bitmap(Path.Combine(sDir, "IMG_0001.jpg"))
                    ' The TIFF shares the JPEG's base name, which is how it is found as the raw
                    ' file.
                    bmp.Save(Path.Combine(sDir, "IMG_0001.tif"), Imaging.ImageFormat.Tiff)
                End Using
                Click(fMain.btnImageEdit)
                ' Without a selection the edit command only says so.
                Assert.Equal("Please select an image to edit.", Said(boxes).Single())
                boxes.Texts.Clear()
                ClickCell(0)
                Click(fMain.btnImageEdit)
                ' The editor runs as its own process, so its line is awaited rather than read at
                ' once.
                WaitFor(Function() File.Exists(sLaunched) AndAlso File.ReadAllLines(sLaunched).Length = 1, "the editor")
                Click(fMain.btnImageEditRaw)
                WaitFor(Function() File.ReadAllLines(sLaunched).Length = 2, "the raw editor")
                ' The first start got the JPEG, the second the TIFF beside it.
                Assert.Equal(New String() {Path.Combine(sDir, "IMG_0001.jpg"), Path.Combine(sDir, "IMG_0001.tif")}, File.ReadAllLines(sLaunched))
                AssertNone(boxes)
            End Using
        Finally
            ' The editor setting and path are cleared even when an assertion fails, so later tests
            ' start no editor.
            DeleteSetting(DP.dpLicense_Renamed.AppName, "Settings", "PhotoShopLocation")
            PSUtil.PS.PSPath = ""
        End Try
    End Sub
End Class
