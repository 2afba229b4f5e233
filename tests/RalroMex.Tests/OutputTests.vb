''' <summary>Output: Submit/Publish (frmSubmission), the Web Sites items and Check for updates.</summary>
Public Class OutputTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the main window shown,
    ''' and Dispose closes that window again afterwards.
    ''' </summary>
    Public Sub New()
        MainWindow.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test and clears resCode.fMain, so the next test's constructor does not
        ' meet this test's window.
        Program.EndMain()
    End Sub

    ''' <summary>File > Submit Images on the images of a folder, the form as it opens.</summary>
    Private Shared Function OpenSubmission(ByVal sFolder As String) As frmSubmission
        ' Two copies of the one data file under two names give the folder two images. The first
        ' path only serves to find the folder to show.
        Dim sFirst As String = Program.CopyData("IMG_0001.jpg", sFolder)
        Program.CopyData("IMG_0001.jpg", sFolder, "IMG_0002.jpg")
        MainWindow.ShowFolder(Path.GetDirectoryName(sFirst))
        Ui.Click(resCode.fMain.btnSubmitImages)
        ' Single fails the test when no visible submission form is open after the click, or when
        ' more than one is.
        Return Application.OpenForms.OfType(Of frmSubmission)().Single(Function(f) f.Visible)
    End Function

    <Fact>
    Public Sub PublishesAWebGalleryOfTheImages()
        Dim sDest As String = Path.Combine(Program.Root, "gallery")
        Directory.CreateDirectory(sDest)
        Using boxes As New MessageBoxes
            Dim fSub As frmSubmission = OpenSubmission("publish")
            ' Conversion is off and the Plain template is chosen, so the job writes web pages into
            ' the gallery folder.
            fSub._txtDestFolder_1.Text = sDest
            fSub.chkConvert.Checked = False
            fSub.chkWebPages.Checked = True
            fSub.lstWebTemplates.SelectedItem = "Plain"
            fSub.OKButton.PerformClick()
            fSub.Dispose()
            Assert.Empty(MainWindow.Said(boxes))
        End Using
        ' The texts of all .htm pages are joined, so each image name may appear on any page of the
        ' gallery.
        Dim sPages As String = String.Join(vbLf, Directory.GetFiles(sDest, "*.htm").Select(Function(f) File.ReadAllText(f)))
        Assert.Contains("IMG_0001.jpg", sPages)
        Assert.Contains("IMG_0002.jpg", sPages)
    End Sub

    <Fact>
    Public Sub ANewSubmissionWithoutANameWritesNothing()
        Using boxes As New MessageBoxes
            Dim fSub As frmSubmission = OpenSubmission("unnamed")
            fSub._optDest_2.Checked = True
            fSub.ctlSubmissions.Text = ""
            fSub._optDest_2.Checked = True
            fSub.OKButton.PerformClick()
            ' The split stops at the first colon, so the part after the caption is the whole
            ' message even if the message holds a colon of its own. The form staying visible shows
            ' that the click was refused.
            Assert.Equal("Please type in a name for your new submission", MainWindow.Said(boxes).Single().Split(New Char() {":"c}, 2)(1).Trim())
            Assert.True(fSub.Visible)
            fSub.Dispose()
        End Using
        ' Passes when the submissions folder is missing or holds no file in any sub-folder.
        Assert.False(Directory.Exists(DP.dpSettings_Renamed.sSubmissionDir) AndAlso Directory.GetFiles(DP.dpSettings_Renamed.sSubmissionDir, "*", SearchOption.AllDirectories).Any())
    End Sub

    <Fact>
    Public Sub ImageListOpensTheTitlesAsText()
        Using boxes As New MessageBoxes
            Dim fSub As frmSubmission = OpenSubmission("list")
            fSub.btnImageList.PerformClick()
            fSub.Dispose()
            Assert.Empty(MainWindow.Said(boxes))
        End Using
        Dim sLog As String = MainWindow.Log()
        ' Nothing here can open files, so the launch fails and is logged. The list's path is cut
        ' from the last such line, between its prefix and " with explanation". For example, "Error
        ' launching file: /t/list.txt with explanation ..." gives "/t/list.txt".
        Dim iAt As Integer = sLog.LastIndexOf("Error launching file: ") + "Error launching file: ".Length
        Dim sList As String = sLog.Substring(iAt, sLog.IndexOf(" with explanation", iAt) - iAt)
        ' The list holds one file title per line, and the two images must come in this order.
        Assert.Equal(New String() {"IMG_0001.jpg", "IMG_0002.jpg"}, File.ReadAllLines(sList))
    End Sub

    <Fact>
    Public Sub ProductPageItemOpensItsAddress()
        Using boxes As New MessageBoxes
            Ui.Click(resCode.fMain.btnRalroMexProductPage)
            Assert.Empty(MainWindow.Said(boxes))
        End Using
        ' The address is checked through the launch failure that the log records, since nothing
        ' here can open it.
        Assert.Contains("Error launching file: http://www.softwarevendor.example/dp with explanation", MainWindow.Log())
    End Sub

    <Fact>
    Public Sub CheckForUpdatesWithoutANetworkSaysSo()
        Using boxes As New MessageBoxes
            Ui.Click(resCode.fMain.btnHelpCheckUpdates)
            ' With no network the check fails, and exactly one message box is shown, containing
            ' this sentence.
            Assert.Contains("An error occurred when checking for a new version.", MainWindow.Said(boxes).Single())
        End Using
    End Sub
    <Fact>
    Public Sub ProofSheetOfTheSelectedImagesIsPreviewed()
        Dim sFirst As String = Program.CopyData("IMG_0001.jpg", "proof")
        Program.CopyData("IMG_0001.jpg", "proof", "IMG_0002.jpg")
        MainWindow.ShowFolder(Path.GetDirectoryName(sFirst))
        ' A template of one image a page, whose title numbers the pages.
        Dim sTemplate As String = Path.Combine(Program.Root, "templates", "print", "One a page.prt")
        ' The template is written as a section headed by the run's own app name. One image across
        ' and one image down puts each image on a page of its own.
        File.WriteAllText(sTemplate, "[" & DP.dpLicense_Renamed.AppName & "]" & vbLf & "Name=One a page" & vbLf & "ImagesAcross=1" & vbLf & "ImagesDown=1" & vbLf & "PageTitle=Page #PAGE# of #PAGETOTAL#" & vbLf)
        Dim sPreview As String = "", sText As String = ""
        Using boxes As New MessageBoxes, closer As New Timer With {.Interval = 200}
            Ui.Click(resCode.fMain.btnPrintProofSheets)
            ' The dialog has listed the templates by now, because the next lines pick "One a page"
            ' from its list. So the file can go before other tests would see it.
            File.Delete(sTemplate)
            Dim fPrint As frmPrintDialog = Application.OpenForms.OfType(Of frmPrintDialog)().Single(Function(f) f.Visible)
            Assert.Equal(New String() {"IMG_0001.jpg", "IMG_0002.jpg"}, fPrint.lstPrintImages.Items.Cast(Of String)().ToArray())
            fPrint.lstTemplates.SelectedItem = "One a page"
            ' The preview is a dialog (the page form: no printer here); closed as a user would.
            AddHandler closer.Tick, Sub()
                                        ' A copy of the open forms is walked, because closing a
                                        ' form changes Application.OpenForms.
                                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                            If f.Modal AndAlso f.Text = "Print preview" Then sPreview = f.Text : sText = CatalogWindowTests.PreviewText(f) : f.Close()
                                        Next
                                    End Sub
            closer.Start()
            ' The click does not return while the modal preview is up. The timer ticks inside the
            ' preview's message loop, reads the page texts and closes it.
            fPrint.OKButton.PerformClick()
            fPrint.Dispose()
            Assert.Empty(MainWindow.Said(boxes))
        End Using
        Assert.Equal("Print preview", sPreview)
        ' Two images at one per page make two pages, so both titles carry a total of 2.
        Assert.Contains("Page 1 of 2", sText)
        Assert.Contains("Page 2 of 2", sText)
    End Sub
End Class
