''' <summary>
''' The light table's cells and glyphs, the slideshow (raw files too), colour management, the preview's tools and
''' the trees' check marks, from a folder shown in the main window as a double-click on the folder tree shows it.
''' </summary>
Public Class GlyphsAndRawTests
    Implements IDisposable

    ''' <summary>
    ''' The counter is Shared because xUnit builds a fresh instance for each test. An instance field
    ''' would start at 0 every time and folder names would repeat within a run.
    ''' </summary>
    Private Shared iFolder As Integer

    Public Sub New()
        Program.StartMain()
        ' What Main sets up and the working folder holds (the profiles shipped beside the program).
        imgCode.imgInit()
        Program.CopyShipped("profiles")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The slideshow form exists only once a test has opened it, so it is disposed only when
        ' present, and the main form is hidden before EndMain.
        If resCode.fMain.fImagePreview IsNot Nothing Then resCode.fMain.fImagePreview.Dispose()
        resCode.fMain.Hide()
        Program.EndMain()
    End Sub

    ''' <summary>Shows a new folder of copies of the test image (a .WAV beside the first) in the light table.</summary>
    Private Shared Function ShowFolder(ByVal ParamArray sNames As String()) As String
        ' The counter is incremented before use, so the first folder is table1 and each call in a
        ' run gets a folder name of its own.
        iFolder += 1
        Dim sDir As String = Path.Combine(Program.Root, "table" & iFolder)
        For Each sName As String In sNames
            ' .NEF names get the synthetic raw file, and every other name gets a copy of the test
            ' JPEG. Only the raw branch creates the folder itself.
            If sName.EndsWith(".NEF") Then
                Directory.CreateDirectory(sDir)
                WriteNef(Path.Combine(sDir, sName))
            Else
                Program.CopyData("IMG_0001.jpg", Path.GetFileName(sDir), sName)
            End If
        Next
        ' The sound sidecar is named from the first image by extension swap, for example
        ' IMG_0001.jpg gives IMG_0001.WAV, which gives cell 0 its audio glyph.
        File.WriteAllText(Path.Combine(sDir, Path.ChangeExtension(sNames(0), ".WAV")), "RIFF")
        resCode.fMain.Show()
        Assert.True(imgCode.pubImages.DisplayFolder(sDir, True))
        ' This waits until cells 0 to n-1 all have a thumbnail. The index is passed as Short
        ' because that is what HasImage takes.
        WaitFor(Function() Enumerable.Range(0, sNames.Length).All(Function(i) resCode.fMain.ImgList.HasImage(CShort(i))))
        Return sDir
    End Function

    ''' <summary>A small NEF as the program's raw path reads it: TIFF tags naming the camera and its JPEG preview.</summary>
    Private Shared Sub WriteNef(ByVal sFile As String)
        Dim jpeg As Byte() = File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), "data", "IMG_0001.jpg"))
        ' These are three NUL-terminated strings of 18, 10 and 20 bytes (48 in all). That puts the
        ' make at 98, the model at 98+18=116 and the date at 116+10=126, matching the entry
        ' offsets below.
        Dim texts As Byte() = Text.Encoding.ASCII.GetBytes("NIKON CORPORATION" & vbNullChar & "NIKON D2X" & vbNullChar & "2006:07:14 09:30:15" & vbNullChar)
        Using w As New BinaryWriter(File.Create(sFile))
            ' The Int32 &H2A4949 is written little-endian as 49 49 2A 00, which is the TIFF "II"
            ' byte order and magic 42. The next Int32 gives the first IFD's offset, 8.
            w.Write(&H2A4949) : w.Write(8)
            ' IFD0 (make, model, EXIF IFD) at 8, the EXIF IFD (capture date) at 50, IFD1 (the JPEG) at 68, texts at 98.
            For Each entries As Integer()() In {({New Integer() {&H10F, 2, 18, 98}, New Integer() {&H110, 2, 10, 116}, New Integer() {&H8769, 4, 1, 50}}),
                                                ({New Integer() {&H9003, 2, 20, 126}}),
                                                ({New Integer() {&H201, 4, 1, 98 + texts.Length}, New Integer() {&H202, 4, 1, jpeg.Length}})}
                ' Each IFD is a 16-bit entry count followed by 12-byte entries and a 4-byte
                ' next-IFD link. So IFD0 takes 2+36+4=42 bytes (8 to 50), the EXIF IFD takes 18
                ' (50 to 68) and IFD1 takes 30 (68 to 98).
                w.Write(CUShort(entries.Length))
                For Each e As Integer() In entries
                    ' Each entry is tag and type as UShort, then count and value as Int32. Type 2
                    ' is ASCII with an offset to the text, and type 4 is LONG with the value
                    ' inline. Tags &H201 and &H202 give the JPEG's offset (98+48=146) and length.
                    w.Write(CUShort(e(0))) : w.Write(CUShort(e(1))) : w.Write(e(2)) : w.Write(e(3))
                Next
                ' Only IFD0 has three entries, so it alone links on to IFD1 at 68. The EXIF IFD
                ' and IFD1 end their chains with 0.
                w.Write(If(entries.Length = 3, 68, 0))
            Next
            ' VB's New Byte(n) {} holds n+1 bytes, so the padding brings the file to
            ' 98+48+jpeg.Length+(100000-98-48-jpeg.Length+1) = 100001 bytes.
            w.Write(texts) : w.Write(jpeg)
            ' The raw path refuses files under 100000 bytes as corrupt.
            w.Write(New Byte(100000 - 98 - texts.Length - jpeg.Length) {})
        End Using
    End Sub

    ''' <summary>
    ''' This polls for up to 20 seconds, pumping messages so background preview work and UI
    ''' callbacks can advance. The final pump and Assert make a timeout fail the test instead of
    ''' hanging it.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(20)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Application.DoEvents()
        Assert.True(done())
    End Sub

    ''' <summary>A left click (or a right one) on a cell at a point of it, as the mouse gives it.</summary>
    Private Shared Sub ClickCell(ByVal iCell As Integer, ByVal dx As Integer, ByVal dy As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left, Optional ByVal iClicks As Integer = 1)
        Dim list As AxIMGLISTLib.AxImgList = resCode.fMain.ImgList
        ' CellBounds is private, so it is called by reflection to get the cell's rectangle. dx and
        ' dy are offsets inside that rectangle.
        Dim r As Rectangle = CType(GetType(AxIMGLISTLib.AxImgList).GetMethod("CellBounds", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {iCell}), Rectangle)
        Dim e As New MouseEventArgs(button, iClicks, r.X + dx, r.Y + dy, 0)
        ' The protected mouse handlers are invoked directly, so no real pointer is needed. A
        ' double click sends down, up and then double-click, and every event carries the same
        ' click count.
        For Each sName As String In If(iClicks = 2, {"OnMouseDown", "OnMouseUp", "OnMouseDoubleClick"}, {"OnMouseDown", "OnMouseUp"})
            GetType(Control).GetMethod(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {e})
        Next
    End Sub

    ''' <summary>The x of a cell's glyph: glyphs are drawn from the left in the order of their numbers, 17 px apart.</summary>
    Private Shared Function GlyphX(ByVal iPlace As Integer) As Integer
        ' The x is a 2 px margin plus 17 px per slot plus 8 px into the slot: place 0 gives 10,
        ' place 1 gives 27 and place 4 gives 78.
        Return 2 + 17 * iPlace + 8
    End Function

    ''' <summary>How many glyphs a cell shows.</summary>
    Private Shared Function Glyphs(ByVal iCell As Integer) As Integer
        ' This reads the private "cells" list and then the cell's "Glyphs" field, both by
        ' reflection, and counts that list's entries.
        Dim cell As Object = CType(GetType(AxIMGLISTLib.AxImgList).GetField("cells", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(resCode.fMain.ImgList), IList)(iCell)
        Return CType(cell.GetType().GetField("Glyphs").GetValue(cell), IList).Count
    End Function

    ''' <summary>Runs act; the first form of type T it opens is looked at and closed.</summary>
    Private Shared Sub WhileOpen(Of T As Form)(ByVal act As Action, ByVal look As Action(Of T))
        Dim seen As Boolean
        Using tmr As New Timer With {.Interval = 100}
            ' If act opens T modally, it does not return until T closes. The check therefore runs
            ' in a Timer tick, which the modal message loop still dispatches. The seen flag keeps
            ' look and Close to a single form.
            AddHandler tmr.Tick, Sub()
                                     Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                     If f Is Nothing OrElse seen Then Return
                                     seen = True
                                     look(f)
                                     f.Close()
                                 End Sub
            tmr.Start()
            act()
            ' WaitFor pumps messages, so the timer keeps ticking until the form has been seen.
            WaitFor(Function() seen)
        End Using
    End Sub

    Private Shared Function Slideshow() As frmImagePreview
        Return resCode.fMain.fImagePreview
    End Function

    <Fact>
    Public Sub GlyphClickPlaysTheSoundSidecarAndOpensThePropertiesOnItsTab()
        ' aplay, which the PlaySound stand-in runs, is one that notes the file it was given.
        Dim sBin As String = Path.Combine(Program.Root, "bin")
        Directory.CreateDirectory(sBin)
        Dim sPlayed As String = Path.Combine(Program.Root, "played.txt")
        ' The script writes its arguments to played.txt, so the test can check which file was
        ' played.
        File.WriteAllText(Path.Combine(sBin, "aplay"), "#!/bin/sh" & vbLf & "echo ""$@"" > " & sPlayed & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(sBin, "aplay")).WaitForExit()
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting the bin folder first on the colon-separated Unix PATH makes this aplay the one
        ' that is found.
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & sPath)
        Using boxes As New MessageBoxes
            Dim sDir As String = ShowFolder("IMG_0001.jpg", "IMG_0002.jpg")
            ' The first image's glyphs: audio (9), IPTC (17), EXIF (18, or 26 while it is not in the catalog); the second's: IPTC, EXIF.
            ' A cell can show its thumbnail before the preview thread has drawn its glyphs.
            WaitFor(Function() Glyphs(0) >= 3 AndAlso Glyphs(1) >= 2)
            ' Place 0 on the first cell is its audio glyph, so the click should play the sidecar
            ' WAV.
            ClickCell(0, GlyphX(0), 10)
            WaitFor(Function() File.Exists(sPlayed))
            Assert.Contains(Path.Combine(sDir, "IMG_0001.WAV"), File.ReadAllText(sPlayed))
            Dim iTab As Integer = -1
            ' On the second cell, place 0 is IPTC and opens the properties on tab 1, and place 1
            ' (EXIF) opens them on tab 0. The glyph clicks also select the cell.
            WhileOpen(Of frmImageProperties)(Sub() ClickCell(1, GlyphX(0), 10), Sub(f) iTab = f.tabProps.SelectedIndex)
            Assert.Equal(1, iTab)
            WhileOpen(Of frmImageProperties)(Sub() ClickCell(1, GlyphX(1), 10), Sub(f) iTab = f.tabProps.SelectedIndex)
            Assert.Equal(0, iTab)
            Assert.Equal(1, resCode.fMain.ImgList.FirstSelectedCell)
            ' A click beside the glyphs only selects: no job runs.
            ClickCell(0, GlyphX(4), 10)
            Assert.Equal(0, resCode.fMain.ImgList.FirstSelectedCell)
            Assert.Empty(Application.OpenForms.OfType(Of frmImageProperties)())
            boxes.AssertNone()
        End Using
        Environment.SetEnvironmentVariable("PATH", sPath)
    End Sub

    <Fact>
    Public Sub CellDoubleClickShowsTheSlideshowAndRightClickThePopup()
        Using boxes As New MessageBoxes
            ShowFolder("IMG_0001.jpg", "IMG_0002.jpg")
            Dim bPopup As Boolean
            AddHandler resCode.fMain.popupImageMenu.Popup, Sub() bPopup = True
            ' The point (60, 50) lies inside a cell but away from its glyph row at y=10. A right
            ' click there selects the cell and raises the popup.
            ClickCell(1, 60, 50, MouseButtons.Right)
            Assert.True(bPopup)
            Assert.Equal(1, resCode.fMain.ImgList.FirstSelectedCell)
            ClickCell(1, 60, 50, MouseButtons.Left, 2)
            Assert.True(Slideshow().Visible)
            Assert.Equal("Viewing: IMG_0002.jpg, # 2 of 2", Slideshow().Text)
            ' 400 is the test image's width, which shows the slideshow loaded the file itself.
            Assert.Equal(400, Slideshow().ctlImageViewer.Image.Width)
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub SlideshowGoesOnByButtonsAndKeysAndSaysWhenItIsAtTheEnd()
        Using boxes As New MessageBoxes
            ShowFolder("IMG_0001.jpg", "IMG_0002.jpg", "IMG_0003.jpg")
            ClickCell(0, 60, 50, MouseButtons.Left, 2)
            ' Starting at image 1, the trace goes Next to 2, the Right key to 3, Previous to 2 and
            ' the Left key back to 1.
            Ui.Click(Slideshow().btnBarNext)
            Assert.Equal("Viewing: IMG_0002.jpg, # 2 of 3", Slideshow().Text)
            ' Form.OnKeyDown is protected, so the key is delivered by reflection.
            GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Slideshow(), {New KeyEventArgs(Keys.Right)})
            Assert.Equal("Viewing: IMG_0003.jpg, # 3 of 3", Slideshow().Text)
            Ui.Click(Slideshow().btnBarPrevious)
            GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Slideshow(), {New KeyEventArgs(Keys.Left)})
            Assert.Equal("Viewing: IMG_0001.jpg, # 1 of 3", Slideshow().Text)
            boxes.AssertNone()
            ' Back at the first, Previous stays; past the last, Next says so.
            Ui.Click(Slideshow().btnBarPrevious)
            Ui.Click(Slideshow().btnBarNext)
            Ui.Click(Slideshow().btnBarNext)
            Ui.Click(Slideshow().btnBarNext)
            Assert.Equal("Viewing: IMG_0003.jpg, # 3 of 3", Slideshow().Text)
            Assert.Contains("Last image in slideshow", boxes.Texts.Single())
        End Using
    End Sub

    <Fact>
    Public Sub SlideshowShowsARawFile()
        Using boxes As New MessageBoxes
            ShowFolder("DSC_0001.NEF")
            ClickCell(0, 60, 50, MouseButtons.Left, 2)
            Assert.Equal("Viewing: DSC_0001.NEF, # 1 of 1", Slideshow().Text)
            ' The NEF's embedded preview is the 400×300 test JPEG, so these dimensions show the
            ' raw file was decoded through that preview.
            Assert.Equal({400, 300}, {Slideshow().ctlImageViewer.Image.Width, Slideshow().ctlImageViewer.Image.Height})
            ' The bitmap handle the raw decoder gave was freed (gdi32 DeleteObject), or the program logs its failure.
            Assert.DoesNotContain("Failed to create image workspace", File.ReadAllText(Path.Combine(Program.Root, "dpevent.log")))
            boxes.AssertNone()
        End Using
    End Sub

    Private Shared Sub Raise(ByVal target As Control, ByVal sOn As String, ByVal e As EventArgs)
        ' The On* method is looked up by the argument's exact type so the right overload is
        ' picked, for example OnMouseDown(MouseEventArgs) or OnDragEnter(DragEventArgs).
        GetType(Control).GetMethod(sOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' A fresh clImage reads the metadata back through the catalog session. The assertions
    ''' therefore check what was stored, not the slideshow's own copy.
    ''' </summary>
    Private Shared Function Cataloged(ByVal sFile As String) As imageDB.ImageMetaData
        Dim img As New clImage
        img.Init(sFile, True)
        img.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
        Return img.Meta
    End Function

    <Fact>
    Public Sub SlideshowDeletesTheShownImageAndClosesAfterTheLast()
        ' Delete confirmation is turned off and the recycle bin disabled. Finally restores the
        ' recycle-bin flag and sets the confirmation setting back to "0", even if an assertion
        ' fails.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "no_delete_confirm", "1")
        Dim bRecycle As Boolean = DP.dpSettings_Renamed.bUseRecycleBin
        DP.dpSettings_Renamed.bUseRecycleBin = False
        Try
            Using boxes As New MessageBoxes
                Dim sDir As String = ShowFolder("IMG_0001.jpg", "IMG_0002.jpg")
                ClickCell(0, 60, 50, MouseButtons.Left, 2)
                Ui.Click(Slideshow().btnBarDelete)
                Assert.False(File.Exists(Path.Combine(sDir, "IMG_0001.jpg")))
                ' After the first image is deleted, the list shrinks to one, so the remaining
                ' image becomes "# 1 of 1".
                Assert.Equal("Viewing: IMG_0002.jpg, # 1 of 1", Slideshow().Text)
                boxes.AssertNone()
                ' Deleting the only remaining image gives the one "Last image" box and hides the
                ' slideshow.
                Ui.Click(Slideshow().btnBarDelete)
                Assert.Empty(Directory.GetFiles(sDir, "*.jpg"))
                Assert.Contains("Last image in slideshow", boxes.Texts.Single())
                Assert.False(Slideshow().Visible)
            End Using
        Finally
            DP.dpSettings_Renamed.bUseRecycleBin = bRecycle
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "no_delete_confirm", "0")
        End Try
    End Sub

    <Fact>
    Public Sub SlideshowRotatesTheShownImageAndKeepsItsTurn()
        Using boxes As New MessageBoxes
            Dim sDir As String = ShowFolder("IMG_0001.jpg")
            ClickCell(0, 60, 50, MouseButtons.Left, 2)
            Ui.Click(Slideshow().btnBarRotate)
            ' A quarter turn swaps 400×300 to 300×400, and the catalog records 90. The
            ' right-rotate button then brings the stored turn back to 0.
            Assert.Equal({300, 400}, {Slideshow().ctlImageViewer.Image.Width, Slideshow().ctlImageViewer.Image.Height})
            Assert.Equal(90, Cataloged(Path.Combine(sDir, "IMG_0001.jpg")).Rotation)
            Ui.Click(Slideshow().btnBarRotateRight)
            Assert.Equal(0, Cataloged(Path.Combine(sDir, "IMG_0001.jpg")).Rotation)
            ' The turned preview is written at the quality the slideshow asks, 70: its first
            ' quantizer is 10 (8 at 75).
            Dim b As Byte() = File.ReadAllBytes(imgCode.imgPreviewPath(Path.Combine(sDir, "IMG_0001.jpg")))
            ' This finds the first FF DB marker, which starts a JPEG quantization table. The
            ' marker (2 bytes), length (2) and precision/table byte (1) put the first quantizer at
            ' +5.
            Dim iDqt As Integer = Enumerable.Range(0, b.Length - 1).First(Function(i) b(i) = &HFF AndAlso b(i + 1) = &HDB)
            Assert.Equal(10, CInt(b(iDqt + 5)))
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub SlideshowSetsThePriorityAndSelectsWithPriorityFive()
        Using boxes As New MessageBoxes
            Dim sFile As String = Path.Combine(ShowFolder("IMG_0001.jpg"), "IMG_0001.jpg")
            ClickCell(0, 60, 50, MouseButtons.Left, 2)
            ' A priority of 3 tints the button bar away from the plain window colour. Select then
            ' stores 5.
            Ui.Click(Slideshow().btnPriority3)
            Assert.Equal(3, Cataloged(sFile).Priority)
            Assert.NotEqual(SystemColors.Window, Slideshow().barButtons.Appearance.BackColor)
            Ui.Click(Slideshow().btnBarSelect)
            Assert.Equal(5, Cataloged(sFile).Priority)
            ' Select again takes the selection back: no priority.
            Ui.Click(Slideshow().btnBarSelect)
            Assert.Equal(0, Cataloged(sFile).Priority)
            Assert.Equal(SystemColors.Window, Slideshow().barButtons.Appearance.BackColor)
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub StartSlideshowGoesFullScreenAndTheTimerWrapsToTheFirst()
        Using boxes As New MessageBoxes
            ShowFolder("IMG_0001.jpg", "IMG_0002.jpg")
            ClickCell(1, 60, 50, MouseButtons.Left, 2)
            ' Starting the slideshow is expected to show one message box that mentions the timer.
            Ui.Click(Slideshow().btnStartSlideshow)
            Assert.Contains("auto-display timer on", boxes.Texts.Single())
            Assert.Equal(FormBorderStyle.None, Slideshow().FormBorderStyle)
            Assert.False(Slideshow().barButtons.Visible)
            Assert.True(Slideshow().ctlImageTimer.Enabled)
            ' Timer.OnTick is protected and is invoked directly. Coming from image 2 of 2, a tick
            ' wraps round to image 1.
            GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Slideshow().ctlImageTimer, {EventArgs.Empty})
            Assert.Equal("Viewing: IMG_0001.jpg, # 1 of 2", Slideshow().Text)
        End Using
    End Sub

    <Fact>
    Public Sub SlideshowRightClickShowsThePopupForTheShownImage()
        Using boxes As New MessageBoxes
            Dim sFile As String = Path.Combine(ShowFolder("IMG_0001.jpg", "IMG_0002.jpg"), "IMG_0002.jpg")
            ClickCell(1, 60, 50, MouseButtons.Left, 2)
            Dim oShown As clImage = Nothing
            ' The popup handler records which image the program has taken as the immediate one
            ' when the menu opens.
            AddHandler Slideshow().popupImageMenu.Popup, Sub() oShown = DP.oImmediateImage
            Raise(Slideshow().ctlImageViewer, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 50, 50, 0))
            Assert.Equal(sFile, oShown.sFullPath)
            ' A left click opens nothing.
            oShown = Nothing
            Raise(Slideshow().ctlImageViewer, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
            Raise(Slideshow().ctlImageViewer, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
            Assert.Null(oShown)
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub ColourManagementOffMonitorAndSoftProof()
        Dim f As frmMain = resCode.fMain
        ' A name starting with "_" is read as Adobe RGB (the working space that ships).
        ShowFolder("_DSC0001.jpg")
        ClickCell(0, 60, 50)
        WaitFor(Function() f.comImagePreview.Image IsNot Nothing AndAlso f.comImagePreview.Image.Width > 1)
        Using boxes As New MessageBoxes
            ' Soft-proof with no printer profile chosen says so and keeps the mode.
            DP.dpSettings_Renamed.sICC_PRINTER = ""
            DP.dpSettings_Renamed.sColorCorrect = "Off"
            Ui.Click(f.btnColorMgmtProof)
            Assert.Contains("Please set your printer profile", boxes.Texts.Single())
            Assert.Equal("Off", DP.dpSettings_Renamed.sColorCorrect)
            ' This sRGB profile comes from the profiles folder copied in the constructor. Once a
            ' printer profile is set, soft-proof switches the mode to "Proof".
            DP.dpSettings_Renamed.sICC_PRINTER = Path.Combine(Program.Root, "profiles", "sRGB Color Space Profile.icm")
            Ui.Click(f.btnColorMgmtProof)
            Assert.Contains("soft-proofed through your printer profile", boxes.Texts.Last())
            Assert.Equal("Proof", DP.dpSettings_Renamed.sColorCorrect)
            Assert.True(f.comImagePreview.ColorManage)
            Assert.NotNull(f.comImagePreview.DisplayProfile)
            Assert.Equal(Atalasoft.Imaging.ColorManagement.RenderingIntent.RelativeColorimetric, f.comImagePreview.RenderingIntent)
            Ui.Click(f.btnColorMgmtMonitor)
            ' The monitor choice is saved in the settings as "ICC" and changes the rendering
            ' intent from the proof's relative colorimetric to perceptual.
            Assert.Equal("ICC", GetSetting(DP.dpLicense_Renamed.AppName, "ICC", "ColorCorrectMode", ""))
            Assert.Equal(Atalasoft.Imaging.ColorManagement.RenderingIntent.Perceptual, f.comImagePreview.RenderingIntent)
            ' The corrected colour is captured here, while monitor correction is still on, for
            ' comparison after Off.
            Dim corrected As Color = PaintedCentre(f.comImagePreview)
            Ui.Click(f.btnColorMgmtOff)
            Assert.Equal("Off", GetSetting(DP.dpLicense_Renamed.AppName, "ICC", "ColorCorrectMode", ""))
            Assert.False(f.comImagePreview.ColorManage)
            ' Off paints the image's own pixel; the monitor's correction from Adobe RGB to sRGB paints another.
            Dim pixel As Point
            ' MouseMovePixel reports the image pixel under the mouse, so the centre of the viewer
            ' maps to an image coordinate to read.
            AddHandler f.comImagePreview.MouseMovePixel, Sub(s, e) pixel = e.Location
            Raise(f.comImagePreview, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, f.comImagePreview.ClientSize.Width \ 2, f.comImagePreview.ClientSize.Height \ 2, 0))
            Dim own As Color = f.comImagePreview.Image.GetPixelColor(pixel.X, pixel.Y)
            Dim plain As Color = PaintedCentre(f.comImagePreview)
            ' The sum of absolute channel differences runs from 0 to 765 (3×255). The plain paint
            ' must be within 6 of the source pixel, and the corrected paint at least 12 away from
            ' it.
            Assert.InRange(Math.Abs(CInt(plain.R) - own.R) + Math.Abs(CInt(plain.G) - own.G) + Math.Abs(CInt(plain.B) - own.B), 0, 6)
            Assert.InRange(Math.Abs(CInt(corrected.R) - own.R) + Math.Abs(CInt(corrected.G) - own.G) + Math.Abs(CInt(corrected.B) - own.B), 12, 765)
            ' The three boxes are the missing-profile notice, the soft-proof notice and one more
            ' from the later clicks.
            Assert.Equal(3, boxes.Texts.Count)
        End Using
    End Sub

    ''' <summary>The colour the viewer paints at its centre.</summary>
    Private Shared Function PaintedCentre(ByVal viewer As Control) As Color
        ' DrawToBitmap captures what the control paints, including any colour correction, whereas
        ' Image.GetPixelColor reads the source pixel.
        Using b As New Bitmap(viewer.ClientSize.Width, viewer.ClientSize.Height)
            viewer.DrawToBitmap(b, New Rectangle(0, 0, b.Width, b.Height))
            Return b.GetPixel(b.Width \ 2, b.Height \ 2)
        End Using
    End Function

    <Fact>
    Public Sub PreviewEyedropperShowsThePixelAndRightClickAutoLevels()
        Dim f As frmMain = resCode.fMain
        Using boxes As New MessageBoxes
            ShowFolder("IMG_0001.jpg")
            ClickCell(0, 60, 50)
            WaitFor(Function() f.comImagePreview.Image IsNot Nothing AndAlso f.comImagePreview.Image.Width > 1)
            Dim pixel As Point
            AddHandler f.comImagePreview.MouseMovePixel, Sub(s, e) pixel = e.Location
            Dim inside As New Point(f.comImagePreview.ClientSize.Width \ 2, f.comImagePreview.ClientSize.Height \ 2)
            Raise(f.comImagePreview, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, inside.X, inside.Y, 0))
            Dim c As Color = f.comImagePreview.Image.GetPixelColor(pixel.X, pixel.Y)
            ' The status bar shows each channel zero-padded to three digits.
            Assert.Equal(String.Format("R: {0:000} G: {1:000} B: {2:000}", c.R, c.G, c.B), f.StatusRight.Caption)
            ' With a button down the eyedropper keeps what it showed.
            f.StatusRight.Caption = ""
            Raise(f.comImagePreview, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, inside.X + 5, inside.Y, 0))
            Assert.Equal("", f.StatusRight.Caption)
            ' Ten sample pixels from (0,0) to (90,72) are taken, so an auto-levels change on right
            ' mouse-down shows as a difference.
            Dim before As Color() = Enumerable.Range(0, 10).Select(Function(i) f.comImagePreview.Image.GetPixelColor(i * 10, i * 8)).ToArray()
            Raise(f.comImagePreview, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, inside.X, inside.Y, 0))
            Assert.NotEqual(before, Enumerable.Range(0, 10).Select(Function(i) f.comImagePreview.Image.GetPixelColor(i * 10, i * 8)).ToArray())
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub CompareViewerShowsADroppedFile()
        Dim f As frmMain = resCode.fMain
        Dim sFile As String = Program.CopyData("IMG_0001.jpg", "compare")
        Using boxes As New MessageBoxes
            Dim text As New DragEventArgs(New DataObject(DataFormats.Text, "IMG_0001.jpg"), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
            Raise(f.cFloatViewerPicture, "OnDragEnter", text)
            ' A text drop is refused with None, and only a file drop is accepted with Copy.
            Assert.Equal(DragDropEffects.None, text.Effect)
            Dim files As New DragEventArgs(New DataObject(DataFormats.FileDrop, {sFile}), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
            Raise(f.cFloatViewerPicture, "OnDragEnter", files)
            Assert.Equal(DragDropEffects.Copy, files.Effect)
            Raise(f.cFloatViewerPicture, "OnDragDrop", files)
            Assert.Equal(400, f.cFloatViewerPicture.Image.Width)
            ' After the drop, the viewer holds the 400 px wide image, and its Text is the dropped
            ' file's full path.
            Assert.Equal(sFile, f.cFloatViewerPicture.Text)
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub KeywordTreeDrawsUncheckedCheckedAndPartlyCheckedMarks()
        Dim marks As ImageList = resCode.fMain.treeKeywords.StateImageList
        Assert.Equal(3, marks.Images.Count)
        ' For each mark, this sums the RGB of all 256 pixels of a 16×16 grid (p Mod 16 is x, p \
        ' 16 is y), masking out alpha. Three distinct sums mean the three marks are drawn
        ' differently.
        Dim sums As Long() = Enumerable.Range(0, 3).Select(Function(i)
                                                                  Using b As New Bitmap(marks.Images(i))
                                                                      Return Enumerable.Range(0, 256).Sum(Function(p) CLng(b.GetPixel(p Mod 16, p \ 16).ToArgb() And &HFFFFFF))
                                                                  End Using
                                                              End Function).ToArray()
        Assert.Equal(3, sums.Distinct().Count())
    End Sub
End Class
