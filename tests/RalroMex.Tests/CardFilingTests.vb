''' <summary>
''' Card loading and filing from the shown main window: the Load Card wizard, File Images by the
''' tree and Quick File, the folder tree's commands, renaming, watching and Convert Raw.
''' </summary>
Public Class CardFilingTests
    Implements IDisposable

    Private ReadOnly sCabinet As String = Path.Combine(Program.Root, "cabinet")

    Public Sub New()
        Program.StartMain()
        ' What Main sets up after the main window is made (the light table's layouts).
        imgCode.imgInit()
        Directory.CreateDirectory(sCabinet)
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "disable_update_check", "True")
        Using boxes As New Answers
            resCode.fMain.Show()
            Application.DoEvents()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    ''' <summary>Clicks the main window's menu command of this caption, as the user does.</summary>
    Private Shared Sub ClickMenu(ByVal sCaption As String)
        Dim menu As MenuStrip = AllControls(resCode.fMain).OfType(Of MenuStrip)().First()
        Dim item As ToolStripItem = MenuItems(menu.Items).First(Function(i) i.Text.Replace("&", "") = sCaption)
        item.PerformClick()
    End Sub

    Private Shared Function MenuItems(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return items.Cast(Of ToolStripItem)().SelectMany(Function(i) New ToolStripItem() {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, MenuItems(CType(i, ToolStripDropDownItem).DropDownItems), Enumerable.Empty(Of ToolStripItem)())))
    End Function

    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) New Control() {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Presses a wizard's button (Next &gt;, Finish, Cancel).</summary>
    Private Shared Sub PressWizard(ByVal wiz As Control, ByVal sText As String)
        AllControls(wiz).OfType(Of Button)().First(Function(b) b.Text = sText).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The folder tree's own control and its node for a folder (selected, as a click does).</summary>
    Private Shared Function Tree() As TreeView
        Return CType(resCode.fMain.ctlDirTree.Controls(0), TreeView)
    End Function

    Private Shared Function SelectFolder(ByVal sDir As String) As TreeNode
        resCode.fMain.ctlDirTree.SelectedFolder.PathName = sDir
        Application.DoEvents()
        Return Tree().SelectedNode
    End Function

    Private Shared Sub RaiseOn(ByVal target As Object, ByVal sMethod As String, ByVal args As EventArgs)
        target.GetType().GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {args})
        Application.DoEvents()
    End Sub

    ''' <summary>Right-clicks a folder in the tree and chooses the command of this caption.</summary>
    Private Shared Sub TreeCommand(ByVal node As TreeNode, ByVal sCaption As String)
        RaiseOn(Tree(), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, node.Bounds.X + 2, node.Bounds.Y + 2))
        Dim menu As ContextMenuStrip = CType(Tree().GetType().GetField("menuStrip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Tree()), ContextMenuStrip)
        Dim item As ToolStripItem = menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = sCaption)
        menu.Close()
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Drops files or folders from another window on a folder of the tree.</summary>
    Private Shared Sub DropOn(ByVal node As TreeNode, ByVal ParamArray sPaths() As String)
        Dim at As Point = Tree().PointToScreen(New Point(node.Bounds.X + 2, node.Bounds.Y + 2))
        Dim data As New DataObject(DataFormats.FileDrop, sPaths)
        RaiseOn(Tree(), "OnDragDrop", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    Private Shared Function Names(ByVal sDir As String, Optional ByVal sPattern As String = "*") As String()
        Return Directory.GetFiles(sDir, sPattern).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    Private Function Card(ByVal sName As String, ByVal ParamArray sFiles() As String) As String
        For Each sFile As String In sFiles
            Program.CopyData("IMG_0001.jpg", sName, sFile)
        Next
        Return Path.Combine(Program.Root, sName)
    End Function

    ''' <summary>The images the light table shows.</summary>
    Private Shared Function Shown() As String()
        Dim all As New SortedList
        imgCode.pubImages.GetAll(all, True)
        Return all.Values.Cast(Of clImage)().Select(Function(i) Path.GetFileName(i.sFullPath)).OrderBy(Function(f) f).ToArray()
    End Function

    <Fact>
    Public Sub FolderTreeDoubleClickShowsTheFolderAndKeepsItInQuickFile()
        Dim sDir As String = Card(Path.Combine("cabinet", "Herons"), "IMG_0001.jpg", "IMG_0002.jpg")
        Using boxes As New Answers
            Dim node As TreeNode = SelectFolder(sDir)
            Assert.Equal("Filing in: Herons", resCode.fMain.StatusRight.Caption)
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
    Friend ReadOnly Texts As New List(Of String)
    Private ReadOnly queue As Queue(Of Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    Private WithEvents tmrWatch As New Timer With {.Interval = 100}

    Public Sub New(ByVal ParamArray answers() As Action(Of Form))
        queue = New Queue(Of Action(Of Form))(answers)
        tmrWatch.Start()
    End Sub

    ''' <summary>Presses the window's button of this text.</summary>
    Friend Shared Function Press(ByVal sButton As String) As Action(Of Form)
        Return Sub(f) f.Controls.Cast(Of Control)().OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = sButton).PerformClick()
    End Function

    ''' <summary>Types the answer into the window's text box and presses OK.</summary>
    Friend Shared Function Type(ByVal sText As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.Cast(Of Control)().OfType(Of TextBox)().First().Text = sText
                   Press("OK")(f)
               End Sub
    End Function

    Private Sub tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWatch.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then
                ' Mono keeps a message box's text in this field of its form.
                Dim fiText As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Texts.Add(f.Text & ": " & If(fiText Is Nothing, "", CStr(fiText.GetValue(f))))
                If queue.Count > 0 Then queue.Dequeue()(f) Else f.Close()
            End If
        Next
    End Sub

    ''' <summary>Fails with the texts when the program said anything.</summary>
    Friend Sub AssertNone()
        Assert.True(Texts.Count = 0, String.Join(vbLf, Texts))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrWatch.Dispose()
    End Sub
End Class
