Imports DevExpress.XtraTreeList.Nodes

''' <summary>The keyword and category trees' menus, the IPTC editor's keyword picker and the submission templates.</summary>
Public Class TreesAndTemplatesTests
    Implements IDisposable

    Public Sub New()
        ' IniInit names the thread that runs the program "UI"; the trees refresh only on that thread.
        If Threading.Thread.CurrentThread.Name Is Nothing Then Threading.Thread.CurrentThread.Name = "UI"
        MainWindow.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ends the main window that the constructor showed.
        Program.EndMain()
    End Sub

    ''' <summary>Raises a protected event method of a control, as the user's mouse does.</summary>
    Private Shared Sub Raise(ByVal c As Control, ByVal sMethod As String, ByVal e As EventArgs)
        ' The overload is chosen by the exact runtime type of e. For example, MouseEventArgs
        ' selects OnMouseDown(MouseEventArgs).
        c.GetType().GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>A right click on the node (or on empty space), then a pick of the item on the menu it brings up.</summary>
    Private Shared Sub PickFromMenu(ByVal tree As cTree, ByVal node As TreeListNode, ByVal iItem As Integer)
        ' With no node, a point near the bottom-left corner is used, below the nodes. With a node,
        ' the point is 2 pixels inside its left edge at half its height.
        Dim pt As Point = If(node Is Nothing, New Point(5, tree.ClientSize.Height - 3), New Point(node.Bounds.Left + 2, node.Bounds.Top + node.Bounds.Height \ 2))
        ' The right mouse down on the point comes before the menu is shown.
        Raise(tree, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, pt.X, pt.Y, 0))
        Dim menu As ContextMenu = tree.ContextMenu
        ' The Popup handler posts the pick so it runs inside the menu's tracking loop once the
        ' menu is up. It first deactivates the private tracker to end that loop, then clicks the
        ' item at index iItem.
        Dim pick As EventHandler = Sub(sender, e) tree.BeginInvoke(New MethodInvoker(Sub()
                                                                                        Dim tracker As Object = GetType(Menu).GetField("tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(menu)
                                                                                        tracker.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, Nothing, Type.EmptyTypes, Nothing).Invoke(tracker, Nothing)
                                                                                        menu.MenuItems(iItem).PerformClick()
                                                                                    End Sub))
        AddHandler menu.Popup, pick
        Try
            ' Show blocks while the menu is tracked. DoEvents then runs whatever the clicked item
            ' posted.
            menu.Show(tree, pt)
            Application.DoEvents()
        Finally
            ' Removed so that a later Show of the same menu is not picked automatically.
            RemoveHandler menu.Popup, pick
        End Try
    End Sub

    Private Shared Function Row(ByVal t As Type, ByVal sField As String, ByVal sValue As String) As Object
        ' The row is read through a session of its own, so Nothing means the catalog file has no
        ' such row.
        Return StartTests.Stored(t, New BinaryOperator(sField, sValue))
    End Function

    <Fact>
    Public Sub KeywordTreeMenuAddsAGroupAndAKeywordDeletesAndRefreshes()
        Dim tree As cTree = resCode.fMain.treeKeywords
        Using boxes As New Dialogs
            ' Taken by the input box that Add Keyword Group opens.
            boxes.Files.Enqueue("Shorebirds")
            PickFromMenu(tree, Nothing, 2) ' Add Keyword Group
            Dim group As TreeListNode = tree.FindNodeByKeyID("Shorebirds")
            Assert.NotNull(group)
            ' A top-level group is stored with KeywordGroup "0".
            Assert.Equal("0", CType(Row(GetType(imageDB.Keyword), "KeywordName", "Shorebirds"), imageDB.Keyword).KeywordGroup)
            ' A category of the same name does not stand in the way.
            DP.DPDB.CreateCategory("Sandpiper", "Sandpiper", "0")
            boxes.Files.Enqueue("Sandpiper")
            PickFromMenu(tree, group, 0) ' Add Keyword
            Assert.Equal("Shorebirds", CType(Row(GetType(imageDB.Keyword), "KeywordName", "Sandpiper"), imageDB.Keyword).KeywordGroup)
            Dim key As TreeListNode = tree.FindNodeByKeyID("Sandpiper")
            Assert.Same(tree.FindNodeByKeyID("Shorebirds"), key.Parent)
            ' Brings the node into view so that its Bounds give a point that can be clicked.
            key.EnsureVisible()
            PickFromMenu(tree, key, 1) ' Delete Keyword
            Assert.Null(Row(GetType(imageDB.Keyword), "KeywordName", "Sandpiper"))
            Assert.Null(tree.FindNodeByKeyID("Sandpiper"))
            ' Both add commands ask in boxes with the same title, and the delete raised no box.
            Assert.Equal(New String() {"New Keyword Name", "New Keyword Name"}, boxes.Texts.ToArray())
        End Using
        ' A keyword saved elsewhere shows after Refresh.
        Dim other As New imageDB.Keyword(DP.DPDB.dbSession, "Plover", "Shorebirds")
        other.Save()
        Using boxes As New Dialogs
            PickFromMenu(tree, Nothing, 3) ' Refresh
            Assert.Empty(boxes.Texts)
        End Using
        ' After Refresh the new keyword sits under its group.
        Assert.Same(tree.FindNodeByKeyID("Shorebirds"), tree.FindNodeByKeyID("Plover").Parent)
    End Sub

    <Fact>
    Public Sub CategoryTreeMenuAddsATopAndASubCategoryAndDeletes()
        Dim tree As cTree = resCode.fMain.treeCategories
        Using boxes As New Dialogs
            boxes.Files.Enqueue("Wetlands")
            PickFromMenu(tree, Nothing, 2) ' Add Top Level Category
            ' A top-level category is stored with ParentCategory "0". A sub-category's FullPath
            ' joins its parent and name with a backslash, while the node shows only the name.
            Assert.Equal("0", CType(Row(GetType(imageDB.Category), "FullPath", "Wetlands"), imageDB.Category).ParentCategory)
            boxes.Files.Enqueue("Marsh")
            PickFromMenu(tree, tree.FindNodeByKeyID("Wetlands"), 0) ' Add Sub-Category
            Assert.Equal("Wetlands", CType(Row(GetType(imageDB.Category), "FullPath", "Wetlands\Marsh"), imageDB.Category).ParentCategory)
            Dim node As TreeListNode = tree.FindNodeByKeyID("Wetlands\Marsh")
            Assert.Same(tree.FindNodeByKeyID("Wetlands"), node.Parent)
            Assert.Equal("Marsh", node.Text)
            node.EnsureVisible()
            PickFromMenu(tree, node, 1) ' Delete Category
            Assert.Null(Row(GetType(imageDB.Category), "FullPath", "Wetlands\Marsh"))
            Assert.Null(tree.FindNodeByKeyID("Wetlands\Marsh"))
            Assert.Equal(New String() {"New Category Name", "New Category Name"}, boxes.Texts.ToArray())
        End Using
    End Sub

    ''' <summary>The IPTC editor a form holds.</summary>
    Private Shared Function Editor(ByVal c As Control) As ctlIPTCEditor
        If TypeOf c Is ctlIPTCEditor Then Return CType(c, ctlIPTCEditor)
        ' A depth-first search that returns the first editor found, or Nothing.
        Return c.Controls.Cast(Of Control)().Select(Function(child) Editor(child)).FirstOrDefault(Function(e) e IsNot Nothing)
    End Function

    <Fact>
    Public Sub KeywordPickedInTheIPTCEditorsTreeGoesIntoItsKeywordList()
        ' A top-level keyword for the picker to show.
        DP.DPDB.CreateKeyword("Egret", "0")
        MainWindow.ShowFolder(Path.GetDirectoryName(Program.CopyData("IMG_0001.jpg", "picker")))
        Dim picked As String() = Nothing
        Using boxes As New Dialogs
            boxes.OnForm = Sub(f)
                               ' OnForm runs first for the properties form and then for the tree
                               ' it opens, so Seen(0) is the properties form and Seen(1) the tree.
                               If TypeOf f Is frmTree Then
                                   Dim tree As cTree = CType(f, frmTree).cTree
                                   Dim node As TreeListNode = tree.FindNodeByKeyID("Egret")
                                   node.EnsureVisible()
                                   ' A click on the node's mark.
                                   Raise(tree, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, node.Bounds.Left - 4, node.Bounds.Top + node.Bounds.Height \ 2, 0))
                                   f.Close()
                               Else
                                   Dim fProps As frmImageProperties = CType(f, frmImageProperties)
                                   Dim ed As ctlIPTCEditor = Editor(fProps)
                                   Ui.ShowTab(ed.btnKeywords)
                                   ' The click opens the tree modally and blocks. A later tick
                                   ' hands the tree to OnForm, and the list is read after it
                                   ' closes.
                                   ed.btnKeywords.PerformClick()
                                   picked = ed.lstIPTCKeywords.Items.Cast(Of Object)().Select(Function(o) CStr(o)).ToArray()
                                   fProps.CancelButton_Renamed.PerformClick()
                               End If
                           End Sub
            Ui.Click(resCode.fMain.btnImagePropertiesIPTC)
            Assert.Empty(boxes.Texts)
            Assert.IsType(Of frmTree)(boxes.Seen(1))
        End Using
        Assert.Equal(New String() {"Egret"}, picked)
    End Sub
    ''' <summary>File > Submit Images on a folder of the test image, the form as it opens.</summary>
    Private Shared Function OpenSubmission(ByVal sFolder As String) As frmSubmission
        MainWindow.ShowFolder(Path.GetDirectoryName(Program.CopyData("IMG_0001.jpg", sFolder)))
        Ui.Click(resCode.fMain.btnSubmitImages)
        ' Only the visible one is taken, so instances left hidden from earlier tests do not count.
        Return Application.OpenForms.OfType(Of frmSubmission)().Single(Function(f) f.Visible)
    End Function

    <Fact>
    Public Sub SubmissionTemplateSavedIsListedAndLoadsItsSettingsBack()
        Dim sTemplate As String = Path.Combine(Program.Root, "templates", "submissions", "Agency.sub")
        Dim sAppName As String = DP.dpLicense_Renamed.AppName
        Using boxes As New Dialogs
            ' The program reads its templates in the section of its own name (the one they are saved in), fixed at the first read.
            DP.dpLicense_Renamed.AppName = "RalroMex"
            Dim fSub As frmSubmission
            Try
                fSub = OpenSubmission("template")
            Finally
                ' Restored in Finally so that even a failed open does not leave the name changed.
                DP.dpLicense_Renamed.AppName = sAppName
            End Try
            fSub.chkResize.Checked = True
            fSub.txtMaxSize.Text = "1600"
            fSub.txtWatermark.Text = "Heron Press"
            fSub.chkWebPages.Checked = False
            boxes.Files.Enqueue(sTemplate)
            ' The save dialog takes the template path from Files.
            fSub.btnSaveSubmission.PerformClick()
            Assert.Equal("Save Submission Template as...", boxes.Texts.Single())
            fSub.CancelButton_Renamed.PerformClick()
            ' The template is saved as lines of name=value.
            Dim sIni As String() = File.ReadAllLines(sTemplate)
            Assert.Contains("ImageSize=1600", sIni)
            Assert.Contains("Watermark=Heron Press", sIni)
            ' Opened again, the form lists it; the shipped template and then it are picked.
            fSub = OpenSubmission("template2")
            Dim items As String() = fSub.cmbSubmissions.Items.Cast(Of Object)().Select(Function(o) CStr(o)).ToArray()
            ' Sorted, so the order of the combo's items does not matter.
            Assert.Equal(New String() {"Agency", "Web"}, items.OrderBy(Function(x) x).ToArray())
            ' Selecting a template loads its settings into the form.
            fSub.cmbSubmissions.SelectedIndex = Array.IndexOf(items, "Web")
            Assert.Equal("800", fSub.txtMaxSize.Text)
            Assert.True(fSub.chkWebPages.Checked)
            fSub.cmbSubmissions.SelectedIndex = Array.IndexOf(items, "Agency")
            Assert.Equal("1600", fSub.txtMaxSize.Text)
            Assert.Equal("Heron Press", fSub.txtWatermark.Text)
            Assert.False(fSub.chkWebPages.Checked)
            fSub.Dispose()
            ' Across both openings only the save dialog was recorded.
            Assert.Single(boxes.Texts)
        End Using
    End Sub
End Class
