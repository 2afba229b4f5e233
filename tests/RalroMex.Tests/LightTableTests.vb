''' <summary>
''' The light table and the Image menu: a folder shown in the light table, then the Edit and Image
''' menu items clicked on the images selected there.
''' </summary>
Public Class LightTableTests
    Implements IDisposable

    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    Private Shared bInit As Boolean
    Private ReadOnly fMain As frmMain

    Public Sub New()
        Program.StartMain()
        ' What Main does next, before it shows the window.
        If Not bInit Then
            bInit = True
            imgCode.imgInit()
            dpImaging.Init()
            ' The layouts the window loads lie in the program's working folder.
            Dim sLayouts As String = Path.Combine(Program.Root, "layouts")
            Directory.CreateDirectory(sLayouts)
            For Each sFile As String In Directory.GetFiles(Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), "layouts"))
                File.Copy(sFile, Path.Combine(sLayouts, Path.GetFileName(sFile)), True)
            Next
        End If
        fMain = resCode.fMain
        Using boxes As New MessageBoxes
            fMain.Show()
            boxes.AssertNone()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    ''' <summary>Runs the window's messages until bDone says so, for at most ten seconds.</summary>
    Private Shared Sub WaitFor(ByVal bDone As Func(Of Boolean), ByVal sWhat As String)
        Dim tEnd As Date = Now.AddSeconds(10)
        Do Until bDone()
            Assert.True(Now < tEnd, "waiting for " & sWhat)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Copies of the test image into a new folder, double-clicked in the folder tree; waits for the thumbnails.</summary>
    Private Function ShowFolder(ByVal sFolder As String, ByVal ParamArray sNames() As String) As String
        Dim sDir As String = ""
        For Each sName As String In sNames
            sDir = Path.GetDirectoryName(Program.CopyData("IMG_0001.jpg", sFolder, sName))
        Next
        fMain.ctlDirTree.SelectedFolder.PathName = sDir
        Dim tree As TreeView = fMain.ctlDirTree.Controls.OfType(Of TreeView)().First()
        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", Flags).Invoke(tree, New Object() {New TreeNodeMouseClickEventArgs(tree.SelectedNode, MouseButtons.Left, 2, 0, 0)})
        WaitFor(Function() fMain.ImgList.CellTotal = sNames.Length AndAlso Enumerable.Range(0, sNames.Length).All(Function(i) fMain.ImgList.HasImage(CShort(i))), "the thumbnails")
        Return sDir
    End Function

    ''' <summary>Clicks the bar item's menu entry, as the user does.</summary>
    Private Shared Sub Click(ByVal item As DevExpress.XtraBars.BarItem)
        Dim fiViews As Reflection.FieldInfo = GetType(DevExpress.XtraBars.BarItem).GetField("Views", Flags)
        CType(fiViews.GetValue(item), List(Of ToolStripItem)).First().PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>A left click in the middle of a light-table cell.</summary>
    Private Sub ClickCell(ByVal iCell As Integer)
        Dim rCell As Rectangle = CType(GetType(AxIMGLISTLib.AxImgList).GetMethod("CellBounds", Flags).Invoke(fMain.ImgList, New Object() {iCell}), Rectangle)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rCell.X + rCell.Width \ 2, rCell.Y + rCell.Height \ 2, 0)
        GetType(Control).GetMethod("OnMouseDown", Flags).Invoke(fMain.ImgList, New Object() {e})
        GetType(Control).GetMethod("OnMouseUp", Flags).Invoke(fMain.ImgList, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>A cell's caption as the light table draws it.</summary>
    Private Function Caption(ByVal iCell As Integer) As String
        Dim cell As Object = CType(GetType(AxIMGLISTLib.AxImgList).GetField("cells", Flags).GetValue(fMain.ImgList), IList)(iCell)
        Return CStr(cell.GetType().GetField("Caption").GetValue(cell))
    End Function

    ''' <summary>The image's catalog record, read afresh.</summary>
    Private Shared Function Cataloged(ByVal sFile As String) As clImage
        Dim img As New clImage
        img.Init(sFile, True)
        Assert.True(img.IsCataloged, sFile)
        Return img
    End Function

    ''' <summary>Answers the program's modal questions: the message box button named sReply, or sReply typed into an input box.</summary>
    Private Class Answers
        Implements IDisposable
        Friend ReadOnly Texts As New List(Of String)
        Private ReadOnly sReply As String
        Private WithEvents tmrWatch As New Timer With {.Interval = 100}

        Friend Sub New(ByVal sReply As String)
            Me.sReply = sReply
            tmrWatch.Start()
        End Sub

        Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                If Not f.Modal Then Continue For
                Dim fiText As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Flags)
                Dim sText As String = If(fiText Is Nothing, "", CStr(fiText.GetValue(f)))
                Texts.Add(f.Text & ": " & sText)
                Dim controls As IEnumerable(Of Control) = f.Controls.Cast(Of Control)()
                For Each t As TextBox In controls.OfType(Of TextBox)()
                    t.Text = sReply
                Next
                Dim sButton As String = If(fiText Is Nothing, "OK", sReply)
                Dim b As Button = controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = sButton)
                If b Is Nothing Then f.Close() Else b.PerformClick()
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            tmrWatch.Dispose()
        End Sub
    End Class

    <Fact>
    Public Sub ShowsAFolderWithThumbnailsCaptionsThePreviewOfTheSelectionAndScrollsByTheWheel()
        Dim sNames() As String = Enumerable.Range(1, 12).Select(Function(i) "IMG_" & i.ToString("0000") & ".jpg").ToArray()
        Directory.CreateDirectory(Path.Combine(Program.Root, "table"))
        File.WriteAllText(Path.Combine(Program.Root, "table", "notes.txt"), "not an image")
        Using boxes As New MessageBoxes
            ShowFolder("table", sNames)
            Assert.Contains("IMG_0001", Caption(0))
            Assert.Contains("IMG_0012", Caption(11))
            ClickCell(1)
            Assert.Equal("Previewing: IMG_0002.jpg", fMain.cDockPreview.DockCaption)
            Assert.Equal(New Size(400, 300), New Size(fMain.comImagePreview.Image.Width, fMain.comImagePreview.Image.Height))
            Dim sbLight As VScrollBar = fMain.ImgList.Controls.OfType(Of VScrollBar)().First()
            Assert.Equal(0, sbLight.Value)
            GetType(Form).GetMethod("OnMouseWheel", Flags).Invoke(fMain, New Object() {New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120)})
            Assert.True(sbLight.Value > 0)
            boxes.AssertNone()
        End Using
    End Sub
End Class
