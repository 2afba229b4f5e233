''' <summary>
''' What the main window's jobs need before a user's click: the window shown (its Load binds the
''' light table), a folder on the light table, items clicked, and the log the program writes.
''' </summary>
Friend Module MainWindow
    Friend Sub Show()
        Program.StartMain()
        If resCode.fMain.Visible Then Return
        imgCode.imgInit()
        dpImaging.Init()
        ' The working folder holds the templates the program ships beside it.
        Program.CopyShipped("templates")
        Using boxes As New MessageBoxes
            resCode.fMain.Show()
            Application.DoEvents()
        End Using
    End Sub

    ''' <summary>
    ''' Shows sDir on the light table (as a double-click in the folder tree does) with every image
    ''' selected, once the background threads have written the previews. While they write, a cell
    ''' that reads a preview at the same moment may say so (a sharing violation): that belongs to
    ''' the light table, not to the job a test tries.
    ''' </summary>
    Friend Sub ShowFolder(ByVal sDir As String)
        Using boxes As New MessageBoxes
            Assert.True(imgCode.pubImages.DisplayFolder(sDir, False))
            Dim dEnd As Date = Now.AddSeconds(5)
            Do While Now < dEnd AndAlso Not Directory.GetFiles(sDir, "*.jpg").All(Function(f) File.Exists(imgCode.imgPreviewPath(f)))
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            For i As Integer = 1 To 6
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
        End Using
        imgCode.pubImages.SelectCells(-1, 1)
    End Sub

    ''' <summary>The program's log (dpevent.log in the working folder) so far.</summary>
    Friend Function Log() As String
        Using s As New FileStream(Path.Combine(Program.Root, "dpevent.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s)
            Return r.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' What the program said while a job ran, less the light table's own race: a cell reading a
    ''' preview while the background thread writes it ("Loading image preview ... Sharing violation").
    ''' </summary>
    Friend Function Said(ByVal boxes As MessageBoxes) As String()
        Return boxes.Texts.Where(Function(t) Not (t.Contains("Loading image preview") AndAlso t.Contains("Sharing violation"))).ToArray()
    End Function

    Friend Function Record(ByVal sPath As String) As imageDB.ImageMetaData
        Return DP.DPDB.dbSession.FindObject(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sPath))
    End Function
End Module

''' <summary>Faults of clImage seen by use: the jobs that showed them.</summary>
Public Class ClImageFaultTests
    Implements IDisposable

    Public Sub New()
        MainWindow.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    ''' <summary>
    ''' Submits the selected images to sDest, resized, with the Plain web gallery: the browser is
    ''' handed the gallery only with bPreview. With bPhotoInfo, "Add EXIF info as IPTC" is checked, with bSRGB "Convert to sRGB / Web".
    ''' </summary>
    Private Shared Sub Submit(ByVal sDest As String, ByVal bPreview As Boolean, Optional ByVal bPhotoInfo As Boolean = False, Optional ByVal bSRGB As Boolean = False)
        Directory.CreateDirectory(sDest)
        Using boxes As New MessageBoxes
            Ui.Click(resCode.fMain.btnSubmitImages)
            Dim fSub As frmSubmission = Application.OpenForms.OfType(Of frmSubmission)().Single(Function(f) f.Visible)
            fSub._txtDestFolder_1.Text = sDest
            fSub.chkConvert.Checked = True
            fSub.chkResize.Checked = True
            fSub.txtMaxSize.Text = "200"
            fSub.chkPhotoInfo.Checked = bPhotoInfo
            fSub.chkConvertsRGB.Checked = bSRGB
            fSub.chkWebPages.Checked = True
            fSub.lstWebTemplates.SelectedItem = "Plain"
            fSub.chkPreview.Checked = bPreview
            fSub.OKButton.PerformClick()
            Assert.Empty(MainWindow.Said(boxes))
        End Using
    End Sub

    <Fact>
    Public Sub SubmitsCameraFilesKeepingTheirUpperCaseNamesWithTheirCaptionsAndGallery()
        Dim sSource As String = Program.CopyData("IMG_0001.jpg", "camera", "DSC_0001.JPG")
        Dim sDest As String = Path.Combine(Program.Root, "client")
        MainWindow.ShowFolder(Path.GetDirectoryName(sSource))
        ' As Options starts: the copy carries neither the camera's EXIF nor the caption.
        Submit(Path.Combine(Program.Root, "plain"), False)
        Dim plain As imageDB.ImageMetaData = MainWindow.Record(Path.Combine(Program.Root, "plain", "DSC_0001.JPG"))
        Assert.True(plain.IPTC Is Nothing OrElse plain.IPTC.Caption = "")
        Assert.True(plain.EXIF Is Nothing OrElse plain.EXIF.Model = "")
        Assert.DoesNotContain("Error launching file: " & Path.Combine(Program.Root, "plain", "index.htm"), MainWindow.Log())
        Using boxes As New Dialogs
            boxes.OnForm = Sub(f)
                               Dim fOptions As frmOptions = CType(f, frmOptions)
                               Ui.ShowTab(fOptions.chkPreserveTags)
                               fOptions.chkPreserveTags.Checked = True
                               fOptions.cmdOK.PerformClick()
                           End Sub
            Ui.Click(resCode.fMain.btnToolsOptions)
        End Using
        Try
            Submit(sDest, True)
        Finally
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "preserve_tags", "0")
        End Try
        Dim sOut As String = Path.Combine(sDest, "DSC_0001.JPG")
        Using bmp As New Bitmap(sOut)
            Assert.Equal(New Size(200, 150), bmp.Size)
        End Using
        Assert.Equal(sSource, MainWindow.Record(sOut).OriginalImage.FullPath)
        Assert.Equal("Heron at dawn", MainWindow.Record(sOut).IPTC.Caption)
        Assert.Equal("Canon EOS 20D", MainWindow.Record(sOut).EXIF.Model)
        Assert.Contains("<img src=""DSC_0001.JPG""", File.ReadAllText(Path.Combine(sDest, "DSC_0001.htm")))
        Assert.True(File.Exists(Path.Combine(sDest, "DSC_0001-thumb.jpg")))
        ' "Preview in Browser" hands the gallery to the browser (which this machine can't start).
        Assert.Contains("Error launching file: " & Path.Combine(sDest, "index.htm"), MainWindow.Log())
        Assert.Contains(MainWindow.Record(sSource).EventLog.Cast(Of imageDB.DPEvent)(), Function(ev) ev.EventName = "client" AndAlso ev.EventType = "Submission")
    End Sub

    <Fact>
    Public Sub AddExifInfoPutsTheShootingDataIntoTheCopysCaptionOnly()
        Dim sSource As String = Program.CopyData("IMG_0001.jpg", "shooting", "DSC_0001.JPG")
        Dim sDest As String = Path.Combine(Program.Root, "agency")
        MainWindow.ShowFolder(Path.GetDirectoryName(sSource))
        Submit(sDest, False, True)
        Dim sCaption As String = MainWindow.Record(Path.Combine(sDest, "DSC_0001.JPG")).IPTC.Caption
        Assert.StartsWith("Heron at dawn ", sCaption)
        Assert.Contains(" || Camera: Canon EOS 20D", sCaption)
        Assert.Equal("Heron at dawn", MainWindow.Record(sSource).IPTC.Caption)
        Dim original As New clImage
        original.Init(sSource, True)
        Assert.Equal(0, original.MetaLoad(DP.DPDB.dbSession, True, False, False, True))
        Assert.Equal("Heron at dawn", original.Meta.IPTC.Caption)
    End Sub

    <Fact>
    Public Sub ConvertToSRGBConvertsTheCopysColoursFromItsAdobeRGBProfile()
        Program.CopyShipped("profiles")
        Dim sSource As String = Path.Combine(Program.Root, "wide", "DSC_0001.JPG")
        Directory.CreateDirectory(Path.GetDirectoryName(sSource))
        ' A flat patch of Adobe RGB (200, 60, 40), the shipped profile embedded as one APP2 segment.
        Using b As New Bitmap(120, 90), g As Graphics = Graphics.FromImage(b), m As New MemoryStream
            g.Clear(Color.FromArgb(200, 60, 40))
            b.Save(m, Imaging.ImageFormat.Jpeg)
            Dim icc As Byte() = File.ReadAllBytes(Path.Combine(Program.Root, "profiles", "AdobeRGB1998.icc"))
            Dim app2 As Byte() = New Byte() {&HFF, &HE2, CByte((icc.Length + 16) >> 8), CByte((icc.Length + 16) And 255)}.Concat(Text.Encoding.ASCII.GetBytes("ICC_PROFILE" & vbNullChar)).Concat({1, 1}).Concat(icc).ToArray()
            File.WriteAllBytes(sSource, m.ToArray().Take(2).Concat(app2).Concat(m.ToArray().Skip(2)).ToArray())
        End Using
        Dim sDest As String = Path.Combine(Program.Root, "web")
        MainWindow.ShowFolder(Path.GetDirectoryName(sSource))
        Submit(sDest, False, False, True)
        Dim sOut As String = Path.Combine(sDest, "DSC_0001.JPG")
        Assert.Equal(File.ReadAllBytes(Path.Combine(Program.Root, "profiles", "sRGB Color Space Profile.icm")), New Atalasoft.Imaging.ColorManagement.ColorProfile(sOut).GetProfileBytes())
        ' (200, 60, 40) in Adobe RGB is (230.8, 60.0, 38.9) in the shipped sRGB profile, by the two profiles' matrices and gammas.
        Using copy As New Bitmap(sOut), source As New Bitmap(sSource)
            Dim c As Color = copy.GetPixel(copy.Width \ 2, copy.Height \ 2)
            Assert.InRange(c.R, 228, 234)
            Assert.InRange(c.G, 57, 63)
            Assert.InRange(c.B, 36, 42)
            Assert.InRange(source.GetPixel(60, 45).R, 197, 203)
        End Using
    End Sub

    <Fact>
    Public Sub BatchCaptionKeepsEachImagesOwnCaptionInTheCatalog()
        Dim sFirst As String = Program.CopyData("IMG_0001.jpg", "batch")
        Program.CopyData("IMG_0001.jpg", "batch", "IMG_0002.jpg")
        Program.CopyData("IMG_0001.jpg", "batch", "IMG_0003.jpg")
        MainWindow.ShowFolder(Path.GetDirectoryName(sFirst))
        Using boxes As New MessageBoxes
            ' Image > Batch Caption opens this form once the Pro check has passed.
            Dim fBatch As New frmBatchCaption
            fBatch.Show()
            fBatch.ctlIPTCEdit.lblIPTCCity.Text = "Lima"
            fBatch.ctlIPTCEdit.lblIPTCState.Text = "CLEAR"
            fBatch.btnApply.PerformClick()
            Assert.Equal("IPTC information written.", MainWindow.Said(boxes).Single().Split(": ".ToCharArray(), 2)(1).Trim())
            fBatch.Dispose()
        End Using
        For Each sFile As String In Directory.GetFiles(Path.GetDirectoryName(sFirst), "*.jpg")
            Dim rec As imageDB.ImageMetaData = MainWindow.Record(sFile)
            Assert.Equal("Lima", rec.IPTC.City)
            Assert.True(String.IsNullOrEmpty(rec.IPTC.State))
            Assert.Equal("Heron at dawn", rec.IPTC.Caption)
        Next
    End Sub

    <Fact>
    Public Sub OfflineProxyOfAnImageWithoutCaptionsIsWritten()
        ' Catalog offline media stays behind the Pro check (dpHasOffline): these are the steps
        ' offlineCreate takes for each catalogued image.
        Dim sFile As String = Program.CopyData("GPS_0001.jpg", "media")
        Dim img As New clImage
        img.Init(sFile, True)
        Assert.Equal(0, img.MetaLoad(DP.DPDB.dbSession, False, True, False, True))
        Dim proxy As New clImage
        proxy.Init(sFile, True)
        Dim ws As New dpWorkspace
        Dim displayInfo As imgCode.imgDisplayInfo = Nothing
        Assert.Equal(0, proxy.LoadFile(ws, 0, 3, displayInfo, True, False, Nothing, False))
        Dim jpOut As New Atalasoft.Imaging.Codec.JpegEncoder(32)
        Using boxes As New MessageBoxes
            proxy.PreserveMetaData(jpOut, True)
            ws.Save(Path.Combine(Program.Root, "media", "GPS_0001.ofl"), jpOut)
            Assert.Empty(MainWindow.Said(boxes))
        End Using
        Assert.True(File.Exists(Path.Combine(Program.Root, "media", "GPS_0001.ofl")))
    End Sub

    <Fact>
    Public Sub MapItOfACataloguedImageOpensItsPosition()
        Dim sFile As String = Program.CopyData("GPS_0001.jpg", "gps")
        Dim img As New clImage
        img.Init(sFile, True)
        Assert.Equal(0, img.MetaLoad(DP.DPDB.dbSession, False, True, False, True))
        ' The next start: the catalog is opened anew, and the properties form loads the image
        ' from it before Map it (btnGPSMapIt) hands the position to GPSMap.
        Dim nextStart As New Session()
        nextStart.ConnectionString = DP.DPDB.dbSession.ConnectionString
        nextStart.Connect()
        Dim again As New clImage
        again.Init(sFile, True)
        Assert.Equal(0, again.MetaLoad(nextStart, False, True, False, True))
        Using boxes As New MessageBoxes
            exifCode.GPSMap(again)
            Assert.Empty(MainWindow.Said(boxes))
        End Using
        Assert.Contains("Error launching file: http://www.topozone.com/map.asp?lat=38.8833333&lon=-77.0333333 ", MainWindow.Log())
    End Sub
End Class
