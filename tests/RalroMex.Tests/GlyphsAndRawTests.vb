''' <summary>
''' The light table's cells and glyphs, the slideshow (raw files too), colour management, the preview's tools and
''' the trees' check marks, from a folder shown in the main window as a double-click on the folder tree shows it.
''' </summary>
Public Class GlyphsAndRawTests
    Implements IDisposable

    Private Shared iFolder As Integer

    Public Sub New()
        Program.StartMain()
        ' What Main sets up and the working folder holds (the layouts and profiles shipped beside the program).
        imgCode.imgInit()
        For Each sData As String In {"layouts", "profiles"}
            Dim sTo As String = Path.Combine(Program.Root, sData)
            If Directory.Exists(sTo) Then Continue For
            Directory.CreateDirectory(sTo)
            For Each sFile As String In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), sData))
                File.Copy(sFile, Path.Combine(sTo, Path.GetFileName(sFile)))
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If resCode.fMain.fImagePreview IsNot Nothing Then resCode.fMain.fImagePreview.Dispose()
        resCode.fMain.Hide()
        Program.EndMain()
    End Sub

    ''' <summary>Shows a new folder of copies of the test image (a .WAV beside the first) in the light table.</summary>
    Private Shared Function ShowFolder(ByVal ParamArray sNames As String()) As String
        iFolder += 1
        Dim sDir As String = Path.Combine(Program.Root, "table" & iFolder)
        For Each sName As String In sNames
            If sName.EndsWith(".NEF") Then
                Directory.CreateDirectory(sDir)
                WriteNef(Path.Combine(sDir, sName))
            Else
                Program.CopyData("IMG_0001.jpg", Path.GetFileName(sDir), sName)
            End If
        Next
        File.WriteAllText(Path.Combine(sDir, Path.ChangeExtension(sNames(0), ".WAV")), "RIFF")
        resCode.fMain.Show()
        Assert.True(imgCode.pubImages.DisplayFolder(sDir, True))
        WaitFor(Function() Enumerable.Range(0, sNames.Length).All(Function(i) resCode.fMain.ImgList.HasImage(CShort(i))))
        Return sDir
    End Function

    ''' <summary>A small NEF as the program's raw path reads it: TIFF tags naming the camera and its JPEG preview.</summary>
    Private Shared Sub WriteNef(ByVal sFile As String)
        Dim jpeg As Byte() = File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), "data", "IMG_0001.jpg"))
        Dim texts As Byte() = Text.Encoding.ASCII.GetBytes("NIKON CORPORATION" & vbNullChar & "NIKON D2X" & vbNullChar & "2006:07:14 09:30:15" & vbNullChar)
        Using w As New BinaryWriter(File.Create(sFile))
            w.Write(&H2A4949) : w.Write(8)
            ' IFD0 (make, model, EXIF IFD) at 8, the EXIF IFD (capture date) at 50, IFD1 (the JPEG) at 68, texts at 98.
            For Each entries As Integer()() In {({New Integer() {&H10F, 2, 18, 98}, New Integer() {&H110, 2, 10, 116}, New Integer() {&H8769, 4, 1, 50}}),
                                                ({New Integer() {&H9003, 2, 20, 126}}),
                                                ({New Integer() {&H201, 4, 1, 98 + texts.Length}, New Integer() {&H202, 4, 1, jpeg.Length}})}
                w.Write(CUShort(entries.Length))
                For Each e As Integer() In entries
                    w.Write(CUShort(e(0))) : w.Write(CUShort(e(1))) : w.Write(e(2)) : w.Write(e(3))
                Next
                w.Write(If(entries.Length = 3, 68, 0))
            Next
            w.Write(texts) : w.Write(jpeg)
            ' The raw path refuses files under 100000 bytes as corrupt.
            w.Write(New Byte(100000 - 98 - texts.Length - jpeg.Length) {})
        End Using
    End Sub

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
        Dim r As Rectangle = CType(GetType(AxIMGLISTLib.AxImgList).GetMethod("CellBounds", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {iCell}), Rectangle)
        Dim e As New MouseEventArgs(button, iClicks, r.X + dx, r.Y + dy, 0)
        For Each sName As String In If(iClicks = 2, {"OnMouseDown", "OnMouseUp", "OnMouseDoubleClick"}, {"OnMouseDown", "OnMouseUp"})
            GetType(Control).GetMethod(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {e})
        Next
    End Sub

    ''' <summary>The x of a cell's glyph: glyphs are drawn from the left in the order of their numbers, 17 px apart.</summary>
    Private Shared Function GlyphX(ByVal iPlace As Integer) As Integer
        Return 2 + 17 * iPlace + 8
    End Function

    ''' <summary>A bar item's click, as its menu entry or button gives it.</summary>
    Private Shared Sub ClickItem(ByVal item As DevExpress.XtraBars.BarItem)
        item.GetType().GetMethod("OnViewClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(item, Nothing)
    End Sub

    ''' <summary>Runs act; the first form of type T it opens is looked at and closed.</summary>
    Private Shared Sub WhileOpen(Of T As Form)(ByVal act As Action, ByVal look As Action(Of T))
        Dim seen As Boolean
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                     If f Is Nothing OrElse seen Then Return
                                     seen = True
                                     look(f)
                                     f.Close()
                                 End Sub
            tmr.Start()
            act()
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
        File.WriteAllText(Path.Combine(sBin, "aplay"), "#!/bin/sh" & vbLf & "echo ""$@"" > " & sPlayed & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(sBin, "aplay")).WaitForExit()
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & sPath)
        Using boxes As New MessageBoxes
            Dim sDir As String = ShowFolder("IMG_0001.jpg", "IMG_0002.jpg")
            ' The first image's glyphs: audio (9), IPTC (17), EXIF (18); the second's: IPTC, EXIF.
            ClickCell(0, GlyphX(0), 10)
            WaitFor(Function() File.Exists(sPlayed))
            Assert.Contains(Path.Combine(sDir, "IMG_0001.WAV"), File.ReadAllText(sPlayed))
            Dim iTab As Integer = -1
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
            ClickCell(1, 60, 50, MouseButtons.Right)
            Assert.True(bPopup)
            Assert.Equal(1, resCode.fMain.ImgList.FirstSelectedCell)
            ClickCell(1, 60, 50, MouseButtons.Left, 2)
            Assert.True(Slideshow().Visible)
            Assert.Equal("Viewing: IMG_0002.jpg, # 2 of 2", Slideshow().Text)
            Assert.Equal(400, Slideshow().ctlImageViewer.Image.Width)
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub SlideshowGoesOnByButtonsAndKeysAndSaysWhenItIsAtTheEnd()
        Using boxes As New MessageBoxes
            ShowFolder("IMG_0001.jpg", "IMG_0002.jpg", "IMG_0003.jpg")
            ClickCell(0, 60, 50, MouseButtons.Left, 2)
            ClickItem(Slideshow().btnBarNext)
            Assert.Equal("Viewing: IMG_0002.jpg, # 2 of 3", Slideshow().Text)
            GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Slideshow(), {New KeyEventArgs(Keys.Right)})
            Assert.Equal("Viewing: IMG_0003.jpg, # 3 of 3", Slideshow().Text)
            ClickItem(Slideshow().btnBarPrevious)
            GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Slideshow(), {New KeyEventArgs(Keys.Left)})
            Assert.Equal("Viewing: IMG_0001.jpg, # 1 of 3", Slideshow().Text)
            boxes.AssertNone()
            ' Back at the first, Previous stays; past the last, Next says so.
            ClickItem(Slideshow().btnBarPrevious)
            ClickItem(Slideshow().btnBarNext)
            ClickItem(Slideshow().btnBarNext)
            ClickItem(Slideshow().btnBarNext)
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
            Assert.Equal({400, 300}, {Slideshow().ctlImageViewer.Image.Width, Slideshow().ctlImageViewer.Image.Height})
            boxes.AssertNone()
        End Using
    End Sub
End Class
