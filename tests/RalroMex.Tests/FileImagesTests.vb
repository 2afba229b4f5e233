''' <summary>File Images (frmFileDialog): dropped files filed into a destination, renamed.</summary>
Public Class FileImagesTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of this class for each test, so StartMain runs before every test
    ''' and Dispose runs EndMain after it.
    ''' </summary>
    Public Sub New()
        Program.StartMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    <Fact>
    Public Sub FilesDroppedImagesWithPrefixAndSequenceAndKeepsTheCounters()
        Dim sFirst As String = Program.CopyData("IMG_0001.jpg", "card")
        ' This makes a second copy of the same test image in the same "card" folder, under the
        ' name IMG_0002.jpg, so there are two images to file.
        Dim sSecond As String = Program.CopyData("IMG_0001.jpg", "card", "IMG_0002.jpg")
        ' The .thm sidecar beside the first image is expected to be renamed with that image
        ' (Heron_0007.thm) and not to take a sequence number of its own.
        File.WriteAllText(Path.ChangeExtension(sFirst, ".thm"), "thumb")
        Dim sDest As String = Path.Combine(Program.Root, "cabinet")
        Directory.CreateDirectory(sDest)
        Using boxes As New MessageBoxes
            Dim fd As New frmFileDialog
            Assert.True(fd.Init(sDest, New ArrayList From {sFirst, sSecond}))
            fd.Show()
            fd._optDest_0.Checked = True
            fd._optMoveCopy_0.Checked = True
            fd.optRename0.Checked = True
            fd.txtFilingCode.Text = "Heron_"
            fd.txtSequenceNumber.Text = "0007"
            fd.OKButton.PerformClick()
            boxes.AssertNone()
            Assert.False(fd.Visible)
        End Using
        ' Sequence 0007 goes to the first image and its sidecar, and 0008 goes to the second
        ' image. The source folder is then expected to be empty, because the chosen move option
        ' leaves nothing behind.
        Assert.Equal(New String() {"Heron_0007.jpg", "Heron_0007.thm", "Heron_0008.jpg"}, Directory.GetFiles(sDest, "Heron_*").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(sFirst)))
        ' The next filing into this folder goes on from the counters in its dpinfo.txt.
        Dim fdNext As New frmFileDialog
        ' An empty file list is enough to read the folder's counters: the prefix comes back
        ' unchanged and the number is one past the last one used, 0008 + 1 = 0009.
        fdNext.Init(sDest, New ArrayList)
        Assert.Equal("Heron_", fdNext.txtFilingCode.Text)
        Assert.Equal("0009", fdNext.txtSequenceNumber.Text)
        fdNext.Dispose()
    End Sub
End Class
