''' <summary>
''' The light table's Delete, View and tool-bar jobs in the shown main window, each raised by the bar
''' item or box the user uses, on a folder of copies of the test image.
''' </summary>
Public Class DeleteAndViewTests
    Implements IDisposable
    ''' <summary>
    ''' Trashed files end up here once the constructor points XDG_DATA_HOME at data-home. The delete
    ''' tests look here to tell a move to the trash from a permanent delete.
    ''' </summary>
    Private ReadOnly sTrash As String = Path.Combine(Program.Root, "data-home", "Trash", "files")
    ''' <summary>
    ''' Created before the constructor body runs, so it catches boxes from the window's first
    ''' showing onward. Tests set Answer or OnForm before a click and read Texts after it.
    ''' </summary>
    Private ReadOnly dialogs As New Dialogs

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a newly started and shown main
    ''' window and a Dialogs with empty Texts.
    ''' </summary>
    Public Sub New()
        ' The shell32 stand-in trashes into the freedesktop trash under XDG_DATA_HOME.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Program.Root, "data-home"))
        Program.StartMain()
        ' What Main does after creating the window, then the window is shown.
        imgCode.imgInit()
        dpImaging.Init()
        resCode.fMain.Show()
        ' DoEvents lets the messages that Show queued run before Texts is cleared, so anything
        ' said during them is dropped too.
        Application.DoEvents()
        ' What the window said while it loaded is not the jobs'.
        dialogs.Texts.Clear()
    End Sub

    ''' <summary>
    ''' Dialogs is disposed before the window is ended. The settings that the tool-bar tests change
    ''' are then written back, so a later test's window starts from the same sort, style and
    ''' JPEG/RAW flag.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        dialogs.Dispose()
        Program.EndMain()
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "LightTableSort", "0")
        SaveSetting(DP.dpLicense_Renamed.AppName, "Options", "light_table_style", "0")
        DP.dpSettings_Renamed.bJPEGRaw = False
    End Sub

    ''' <summary>A new folder of the data files named, else copies of the test image, shown in the light table.</summary>
    Private Shared Function Shown(ByVal ParamArray sNames() As String) As String
        ' The "N" format gives 32 hex digits and no hyphens. Each call gets a fresh folder, so
        ' tests share no files, previews or catalog records.
        Dim sFolder As String = "lt-" & Guid.NewGuid().ToString("N")
        For Each sName As String In sNames
            ' A name found in the test assembly's data folder, such as EXIF_0001.jpg, is copied as
            ' it is. Any other name, such as "a.NEF", becomes a copy of IMG_0001.jpg under that
            ' name.
            If File.Exists(Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), "data", sName)) Then
                Program.CopyData(sName, sFolder)
            Else
                Program.CopyData("IMG_0001.jpg", sFolder, sName)
            End If
        Next
        Dim sDir As String = Path.Combine(Program.Root, sFolder)
        ' DisplayFolder is handed its own copy of the path string, and it must report True before
        ' the test goes on.
        Assert.True(imgCode.pubImages.DisplayFolder(String.Copy(sDir), True))
        Return sDir
    End Function

    ''' <summary>Waits for the light-table thread, which catalogs the images as it makes their thumbnails.</summary>
    Private Shared Sub WaitCataloged(ByVal sDir As String)
        ' After 10 seconds the loop gives up without failing. Callers assert Cataloged themselves,
        ' so a slow thread shows up there.
        Dim tEnd As Date = Now.AddSeconds(10)
        While Directory.GetFiles(sDir).Any(Function(f) Not Cataloged(f)) AndAlso Now < tEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>The file names the cells show, in cell order.</summary>
    Private Shared Function Cells() As String()
        Dim lt As AxIMGLISTLib.AxImgList = resCode.fMain.ImgList
        ' Cells are indexed from 0 to CellTotal-1, and each user string holds a full path. Only
        ' the file name is kept, so ".../lt-x/b.jpg" reads as "b.jpg".
        Return Enumerable.Range(0, lt.CellTotal).Select(Function(i) Path.GetFileName(lt.GetCellUserString(CShort(i)))).ToArray()
    End Function

    Private Shared Sub SelectCell(ByVal sName As String)
        ' A name that no cell shows gives index -1, the same index that MainWindow.ShowFolder
        ' passes to select every cell.
        imgCode.pubImages.SelectCells(CShort(Array.IndexOf(Cells(), sName)), 1)
    End Sub

    ''' <summary>Raises the bar item as a click on its menu entry or button does.</summary>
    Private Shared Sub Click(ByVal item As DevExpress.XtraBars.BarItem)
        Ui.Click(item)
        ' DoEvents lets the work queued by the click run before the test asserts on its outcome.
        Application.DoEvents()
    End Sub

    ''' <summary>Presses or releases Ctrl in Mono's keyboard state, which Control.ModifierKeys reads.</summary>
    Private Shared Sub HoldCtrl(ByVal bDown As Boolean)
        Dim swf As Reflection.Assembly = GetType(Form).Assembly
        ' The keyboard object is reached through non-public static fields of System.Windows.Forms.
        ' If the assembly's internals differ, GetField returns Nothing and the call fails.
        Dim driver As Object = swf.GetType("System.Windows.Forms.XplatUI").GetField("driver", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        Dim keyboard As Object = driver.GetType().GetField("Keyboard", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        ' Flag 0 sends a key-down and flag 2 a key-up, the usual keybd_event meaning.
        keyboard.GetType().GetMethod("SendKeyboardInput", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(keyboard, New Object() { _
            [Enum].Parse(swf.GetType("System.Windows.Forms.VirtualKeys"), "VK_CONTROL"), 0, 0, [Enum].ToObject(swf.GetType("System.Windows.Forms.KeybdEventFlags"), If(bDown, 0, 2)), 0})
    End Sub

    ''' <summary>Whether the screen shows dark text pixels where the label is.</summary>
    Private Shared Function HasText(ByVal lbl As Label) As Boolean
        Using shot As New Bitmap(lbl.Width, lbl.Height)
            Using g As Graphics = Graphics.FromImage(shot)
                ' This copies what is on screen, so the label must be visible and not covered by
                ' another window.
                g.CopyFromScreen(lbl.PointToScreen(Point.Empty), Point.Empty, lbl.Size)
            End Using
            ' Pixels are walked row by row: x = i Mod Width and y = i \ Width. For a label 100
            ' wide, i = 250 is (50, 2). One pixel below 0.4 brightness is enough.
            Return Enumerable.Range(0, lbl.Width * lbl.Height).Any(Function(i) shot.GetPixel(i Mod lbl.Width, i \ lbl.Width).GetBrightness() < 0.4)
        End Using
    End Function

    Private Shared Function Cataloged(ByVal sPath As String) As Boolean
        ' Under the lock the program's own catalog reads take, as the light-table thread catalogs meanwhile.
        SyncLock DP.MetaSaveLock
            ' A file counts as catalogued when at least one record has exactly its FullPath.
            Return New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sPath)).Count > 0
        End SyncLock
    End Function

    <Fact>
    Public Sub DeleteMovesTheSelectedImageToTheTrashAndDropsItsRecordAndCell()
        Dim sDir As String = Shown("a.jpg", "b.jpg")
        Dim sA As String = Path.Combine(sDir, "a.jpg")
        WaitCataloged(sDir)
        Assert.True(Cataloged(sA))
        SelectCell("a.jpg")
        ' Yes answers the confirmation box that the delete raises.
        dialogs.Answer = DialogResult.Yes
        Click(resCode.fMain.btnDelete)
        ' The doubled spaces are part of the message text as the program builds it.
        Assert.Contains(dialogs.Texts, Function(t) t.Contains("Do you want to move  1 images to the Recycle Bin?  They are: a.jpg"))
        Assert.False(File.Exists(sA))
        Assert.True(File.Exists(Path.Combine(sTrash, "a.jpg")))
        Assert.False(Cataloged(sA))
        Assert.Equal(New String() {"b.jpg"}, Cells())
    End Sub

    <Fact>
    Public Sub DeleteWithCtrlHeldDeletesTheFileWithoutTheTrash()
        Dim sDir As String = Shown("perm.jpg", "kept.jpg")
        Dim sFile As String = Path.Combine(sDir, "perm.jpg")
        WaitCataloged(sDir)
        Assert.True(Cataloged(sFile))
        SelectCell("perm.jpg")
        dialogs.Answer = DialogResult.Yes
        HoldCtrl(True)
        ' Finally releases Ctrl even when the click throws, so later tests do not run with Ctrl
        ' held.
        Try
            Click(resCode.fMain.btnDelete)
        Finally
            HoldCtrl(False)
        End Try
        Assert.Contains(dialogs.Texts, Function(t) t.Contains("Do you wish to delete  1 images? They are: perm.jpg"))
        Assert.False(File.Exists(sFile))
        Assert.False(File.Exists(Path.Combine(sTrash, "perm.jpg")))
        Assert.False(Cataloged(sFile))
        Assert.Equal(New String() {"kept.jpg"}, Cells())
    End Sub

    <Fact>
    Public Sub DeleteWithNothingSelectedSaysSoAndDeletesNothing()
        Dim sDir As String = Shown("a.jpg")
        dialogs.Answer = DialogResult.Yes
        Click(resCode.fMain.btnDelete)
        ' EndsWith allows for text that the box puts before the message itself.
        Assert.Contains(dialogs.Texts, Function(t) t.EndsWith("No images selected, so none to delete"))
        Assert.True(File.Exists(Path.Combine(sDir, "a.jpg")))
        Assert.Equal(New String() {"a.jpg"}, Cells())
    End Sub

    <Fact>
    Public Sub DeleteInACatalogViewRemovesOnlyTheCellWhenTheUserSaysSo()
        Dim sDir As String = Shown("a.jpg", "b.jpg")
        Dim sA As String = Path.Combine(sDir, "a.jpg")
        WaitCataloged(sDir)
        ' Like with sDir & "%" selects every record whose path starts with the folder, so the view
        ' becomes a catalog view of both images.
        imgCode.pubImages.DisplayImages(New XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sDir & "%", BinaryOperatorType.Like)))
        SelectCell("a.jpg")
        Dim sChoice As String = ""
        dialogs.OnForm = Sub(f As Form)
                             Dim confirm As dpConfirmDelete = CType(f, dpConfirmDelete)
                             ' This records which choice the box starts with, then accepts it
                             ' unchanged. The test asserts that the default keeps the file.
                             sChoice = If(confirm.radioViewOnly.Checked, confirm.radioViewOnly.Text, confirm.radioViewAndFile.Text)
                             confirm.btnOkay.PerformClick()
                         End Sub
        Click(resCode.fMain.btnDelete)
        Assert.Equal("From the light table only", sChoice)
        Assert.True(File.Exists(sA))
        Assert.True(Cataloged(sA))
        Assert.Equal(New String() {"b.jpg"}, Cells())
    End Sub

    <Fact>
    Public Sub DeleteRawFilesRemovesTheRawPartnersWithTheirCellsAndRecordsAndKeepsTheJpegs()
        Dim sDir As String = Shown("a.jpg", "a.NEF", "b.jpg", "b.NEF", "c.jpg")
        WaitCataloged(sDir)
        Click(resCode.fMain.btnEditSelectAll)
        ' With the recycle-bin option off the raw files are deleted, not trashed.
        DP.dpSettings_Renamed.bUseRecycleBin = False
        Try
            ' The option is restored in Finally so an assertion failure cannot leave it off for
            ' later tests.
            Click(resCode.fMain.btnImageDeleteRaw)
        Finally
            DP.dpSettings_Renamed.bUseRecycleBin = True
        End Try
        ' No box at all is expected: no confirmation and no error.
        Assert.Empty(dialogs.Texts)
        Assert.Equal(New String() {"a.jpg", "b.jpg", "c.jpg"}, Directory.GetFiles(sDir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        ' The trash folder may not exist at all. That case passes as well as an existing folder
        ' with no .NEF in it.
        Assert.False(Directory.Exists(sTrash) AndAlso Directory.GetFiles(sTrash, "*.NEF").Any())
        Assert.False(Cataloged(Path.Combine(sDir, "a.NEF")))
        Assert.True(Cataloged(Path.Combine(sDir, "a.jpg")))
        Assert.Equal(New String() {"a.jpg", "b.jpg", "c.jpg"}, Cells())
        ' Each JPEG's cell still leads to its image.
        Dim selected As New SortedList
        imgCode.pubImages.GetSelected(selected)
        ' Sorting the selected images by lDisplayIndex and comparing them with Cells checks that
        ' each remaining cell still maps to its own image after the raw cells were removed.
        Assert.Equal(Cells(), selected.Values.Cast(Of clImage)().OrderBy(Function(i) i.lDisplayIndex).Select(Function(i) Path.GetFileName(i.sFullPath)).ToArray())
    End Sub

    <Fact>
    Public Sub NameZToAAndGroupJpegRawOrderAndHideTheCells()
        Shown("a.jpg", "b.jpg", "b.NEF", "c.jpg")
        Click(resCode.fMain.btnNameZA)
        ' b.NEF comes before b.jpg in Z-A order, so the sort ignores case: 'n' is greater than
        ' 'j', while ordinal 'N' (78) is less than 'j' (106).
        Assert.Equal(New String() {"c.jpg", "b.NEF", "b.jpg", "a.jpg"}, Cells())
        Click(resCode.fMain.btnViewJPEGRAW)
        ' Grouping hides a raw file that shares its base name with a JPEG. A second click brings
        ' it back.
        Assert.Equal(New String() {"c.jpg", "b.jpg", "a.jpg"}, Cells())
        Click(resCode.fMain.btnViewJPEGRAW)
        Assert.Equal(New String() {"c.jpg", "b.NEF", "b.jpg", "a.jpg"}, Cells())
    End Sub

    <Fact>
    Public Sub FixedStyleLaysOutAsManyTwoHundredPixelColumnsAsFitAndKeepsTheFolderInTheTitle()
        Dim sDir As String = Shown("a.jpg")
        Dim lt As AxIMGLISTLib.AxImgList = resCode.fMain.ImgList
        Click(resCode.fMain.btnLightTableStyleFixed200)
        ' The column count must equal Width \ 200, and never less than 1. For a width of 650 that
        ' gives 3 columns of CellWidth + CellSpacing each.
        Assert.Equal(Math.Max(1, lt.Width \ 200), lt.Width \ (lt.CellWidth + lt.CellSpacing))
        Assert.Equal(lt.CellWidth, lt.CellHeight)
        Assert.Equal("8", GetSetting(DP.dpLicense_Renamed.AppName, "Options", "light_table_style", ""))
        Assert.EndsWith(" in folder: " & sDir, resCode.fMain.Text)
    End Sub

    <Fact>
    Public Sub ClearPreviewCacheDeletesThePreviewsThatShowingTheFolderMakesAgain()
        Dim sDir As String = Shown("a.jpg", "b.jpg")
        ' ShowFolder waits until every preview file exists, so the cache is full before it is
        ' cleared.
        MainWindow.ShowFolder(sDir)
        Dim sPreviews() As String = Directory.GetFiles(sDir).Select(Function(f) imgCode.imgPreviewPath(f)).ToArray()
        Assert.True(sPreviews.All(Function(f) File.Exists(f)))
        Click(resCode.fMain.btnToolsClearPreviewCache)
        ' Previews are counted by their .CMP extension anywhere under the preview folder.
        Assert.Empty(Directory.GetFiles(DP.dpSettings_Renamed.sPreviewDir, "*.CMP", SearchOption.AllDirectories))
        MainWindow.ShowFolder(sDir)
        Assert.True(sPreviews.All(Function(f) File.Exists(f)))
    End Sub

    <Fact>
    Public Sub RefreshListsAFileAddedToTheShownFolder()
        Dim sDir As String = Shown("a.jpg")
        ' CopyData takes a folder relative to Root, hence the bare folder name of sDir.
        Program.CopyData("IMG_0001.jpg", Path.GetFileName(sDir), "b.jpg")
        Click(resCode.fMain.btnViewRefresh)
        Assert.Equal(New String() {"a.jpg", "b.jpg"}, Cells())
        Assert.EndsWith(" in folder: " & sDir, resCode.fMain.Text)
    End Sub

    <Fact>
    Public Sub RefreshWithNoFolderShownShowsNothing()
        ' A fresh instance has shown no folder, so Refresh has nothing to list.
        Click(resCode.fMain.btnViewRefresh)
        Assert.Equal(0, resCode.fMain.ImgList.CellTotal)
        Assert.Empty(dialogs.Texts)
    End Sub

    <Fact>
    Public Sub ExifTabDrawsTheDateShutterAndFocalLength()
        Shown("EXIF_0001.jpg")
        SelectCell("EXIF_0001.jpg")
        Dim drawn As New List(Of String)
        dialogs.OnForm = Sub(f As Form)
                             Dim props As frmImageProperties = CType(f, frmImageProperties)
                             ' Repainting several times gives the tab's labels time to draw before
                             ' the screen is read.
                             For i As Integer = 1 To 5
                                 props.Refresh()
                                 Application.DoEvents()
                                 Threading.Thread.Sleep(20)
                             Next
                             For Each lbl As Label In New Label() {props.lblOrigDate, props.lblShutterSpeed, props.lblFocalLength}
                                 ' A label counts only if it sits on the first tab and dark pixels
                                 ' show where it is, not merely if its Text is set.
                                 If lbl.Parent Is props._tabProps_TabPage0 AndAlso HasText(lbl) Then drawn.Add(lbl.Text)
                             Next
                             props.CancelButton_Renamed.PerformClick()
                         End Sub
        Click(resCode.fMain.btnImagePropertiesEXIF)
        Assert.Equal(New String() {"2006:07:14 09:30:15", "1/ 250s", "300mm"}, drawn)
    End Sub

    <Fact>
    Public Sub NextAndPreviousPageAndTheGotoBoxScrollTheLightTable()
        ' The "00" format gives img01 to img12, so the names sort in number order.
        Shown(Enumerable.Range(1, 12).Select(Function(i) "img" & i.ToString("00") & ".jpg").ToArray())
        ' With the 2x2 style only four cells fit at once, so twelve images need scrolling.
        Click(resCode.fMain.btnLightTableStyle2x2)
        Dim scroll As VScrollBar = resCode.fMain.ImgList.Controls.OfType(Of VScrollBar)().Single()
        Click(resCode.fMain.btnBarNext)
        Dim iPage As Integer = scroll.Value
        Assert.True(iPage > 0)
        Click(resCode.fMain.btnBarPrevious)
        Assert.Equal(0, scroll.Value)
        ' Setting EditValue alone scrolls the table, with no click. img12 lies past the first
        ' page.
        resCode.fMain.btnGoto.EditValue = "img12"
        Assert.True(scroll.Value > iPage)
    End Sub

    <Fact>
    Public Sub GotoANameNotShownLeavesTheLightTableWhereItIs()
        Shown(Enumerable.Range(1, 12).Select(Function(i) "img" & i.ToString("00") & ".jpg").ToArray())
        Click(resCode.fMain.btnLightTableStyle2x2)
        Dim scroll As VScrollBar = resCode.fMain.ImgList.Controls.OfType(Of VScrollBar)().Single()
        ' "heron" matches no shown name, so the scroll bar must stay at the top.
        resCode.fMain.btnGoto.EditValue = "heron"
        Assert.Equal(0, scroll.Value)
    End Sub
End Class
