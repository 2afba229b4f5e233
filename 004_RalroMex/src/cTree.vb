' Shows a hierarchy of keywords, collections or IPTC categories from an XPO collection as a tree,
' and marks which entries all, some or none of the currently selected images carry. Each node's
' Tag holds a count of selected images that carry the entry. SetImages fills these counts,
' GetStateImage turns them into checked, grayed or unchecked icons, and clicking a node's state
' area toggles it between all and none while raising edit flags. Callers read the result through
' GetChecked, which walks the tree and returns only entries with a nonzero count. Context menu
' handlers create and delete entries through the database layer and then reload, dropped files
' receive the entry under the drop point in their metadata, and double-clicking lists the images
' carrying the focused entry. The other members rely on init having set the type, the data binding
' and the key field that node lookups use.
Imports System
Imports System.Resources
Imports System.Collections
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.Xpo
Imports DevExpress.Xpo.XtraData
Imports DevExpress.Data
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports RalroMex.dpUtil

''' <summary>
''' A node's Tag holds an integer count of selected images carrying its entry: equal to the
''' selection size when fully checked, between zero and that size when grayed, and zero when
''' unchecked.
''' </summary>
Public Class cTree

    ''' <summary>
    ''' Set by init to the tree type; the Select Case blocks below branch on the literal values
    ''' "Keywords", "Collections" and "IPTC Categories".
    ''' </summary>
    Private mType As String
    Private mTitle As String
    ''' <summary>
    ''' Current image selection, whose values are clImage objects. Its Count is the denominator that
    ''' decides whether a node is fully or partly checked, so it is replaced through SetImages when
    ''' the selection changes.
    ''' </summary>
    Private mImages As SortedList
    Private mCollection As XPCollection
    ''' <summary>
    ''' Adapter that binds mCollection to the tree as its DataSource; mDCollection.Collection is
    ''' reloaded after changes so the nodes are rebuilt from the database.
    ''' </summary>
    Private mDCollection As XpoXtraDataAdapter
    ''' <summary>
    ''' Field whose value identifies a node: KeywordName for keywords and FullPath for categories.
    ''' FindNodeByKeyID looks nodes up by this value, so new entries are located by the same field.
    ''' </summary>
    Private mKeyField As String
    Private mDisplayField As String

    Private mChecked() As Integer
    Private colCatSel As TreeListColumn
    ''' <summary>
    ''' Raised when the user toggles a node and cleared by SetImages, so GetChecked(True) returns
    ''' Nothing until the user changes something after the last selection load.
    ''' </summary>
    Private bEdited As Boolean = False
    ''' <summary>
    ''' Raised alongside bEdited when the toggled entry is a keyword or an IPTC category; cleared
    ''' whenever Edited is assigned.
    ''' </summary>
    Private bIPTCEdited As Boolean = False

    ''' <summary>
    ''' The values match the state image indices used by GetStateImage and SetImages: 0 for
    ''' unchecked, 1 for all images, 2 for some images.
    ''' </summary>
    Private Const TREE_UNCHECKED As Integer = 0
    Private Const TREE_CHECKED As Integer = 1
    Private Const TREE_GRAYED As Integer = 2

    Public Sub New()
        MyBase.New()

        ' Accepts drops so files can be dragged onto a node; OnDragEnter decides which drags are
        ' allowed.
        Me.AllowDrop = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Friend Function IsEdited() As Boolean
        Return bEdited
    End Function
    Friend Function IsIPTCEdited() As Boolean
        Return bIPTCEdited
    End Function

    ''' <summary>
    ''' Loads the cursor for the given operation from icons embedded in the executing assembly. The
    ''' Static variable fetches the assembly reference only once, and any other string leaves the
    ''' current cursor unchanged.
    ''' </summary>
    Private Sub SetCursor(ByVal sType As String)
        Static cCursors As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Select Case sType
            Case "Copy"
                Me.Cursor = New Cursor(cCursors.GetManifestResourceStream("dp.cursor_copy.ico"))
            Case "Move"
                Me.Cursor = New Cursor(cCursors.GetManifestResourceStream("dp.cursor_move.ico"))
            Case "Delete"
                Me.Cursor = New Cursor(cCursors.GetManifestResourceStream("dp.cursor_delete.ico"))
        End Select


    End Sub
    ''' <summary>
    ''' Binds the tree to tCollection and configures it for the type tType. The key and parent
    ''' fields chosen here define the hierarchy: a node's parent is the entry whose key equals the
    ''' child's parent field value. A keyword's KeywordGroup therefore names its group, and a
    ''' category's ParentCategory holds its parent's FullPath. Errors are logged without rethrowing,
    ''' which leaves the tree partly set up.
    ''' </summary>
    Friend Sub init(ByVal tCollection As XPCollection, ByVal tType As String)
        Dim newCol As TreeListColumn

        Try
            Me.SelectImageList = Nothing

            mCollection = tCollection
            mDCollection = New XpoXtraDataAdapter(mCollection)

            mType = tType
            Select Case mType
                Case "Keywords"
                    mTitle = "Keywords"
                Case "Collections"
                    mTitle = "Collections"
                Case "IPTC Categories"
                    mTitle = "IPTC Categories"
            End Select

            With Me
                Select Case mType
                    Case "Keywords"
                        mKeyField = "KeywordName"
                        mDisplayField = "KeywordName"
                        .ParentFieldName = "KeywordGroup"
                    Case "Collections", "IPTC Categories"
                        mKeyField = "FullPath"
                        mDisplayField = "CategoryName"
                        .ParentFieldName = "ParentCategory"
                End Select
                .KeyFieldName = mKeyField

                ' Change the view
                Me.DataSource = mDCollection
                ' The collection is reloaded after binding so the tree shows the current database
                ' contents.
                mDCollection.Collection.Reload()

                ' Adds the visible column showing the display field. It is read-only so names
                ' can't be edited in place, sorted ascending, and placed first.
                newCol = .Columns.Add(mDisplayField)
                newCol.ColumnEdit = New RepositoryItemTextEdit
                newCol.ColumnEdit.ReadOnly = True
                newCol.Caption = mTitle
                newCol.Options = newCol.Options Or CType(8, ColumnOptions)
                newCol.Options = newCol.Options Or CType(4, ColumnOptions)
                newCol.SortOrder = System.Windows.Forms.SortOrder.Ascending
                newCol.VisibleIndex = 0
            End With

            ' Layout errors are caught separately, so a failed refresh or best fit is logged with
            ' the tree type and does not undo the configuration done above.
            Try
                Refresh()
                BestFitColumns()
            Catch ex As Exception
                dpEx(ex, "Failed to layout & navigate tree: " & mType, False)
            End Try

        Catch ex As Exception
            dpEx(ex, "failed to initialize category/keyword tree", False)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the underlying collection from the database without recounting image assignments;
    ''' does nothing until init has set mCollection.
    ''' </summary>
    Friend Sub ReLoad()
        Try
            If mCollection IsNot Nothing Then
                mCollection.Reload()
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to refresh Tree", False)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the tree and recounts the check states against the stored image selection. Calls
    ''' from a thread other than the UI thread return at once, since WinForms controls may only be
    ''' touched on the UI thread. Both branches recount against mImages; if no selection has been
    ''' stored, SetImages exits without changes.
    ''' </summary>
    Friend Sub RefreshTree(Optional ByVal bTreeOnly As Boolean = False)
        Try
            If Not Background.IsUIThread Then
                Exit Sub
            End If
            mDCollection.Collection.Reload()
            If Not bTreeOnly Then
                SetImages(Nothing)
            Else
                SetImages(mImages)
            End If
        Catch ex As Exception
            dpEx(ex, "Failure refreshing tree!", False)
        End Try
    End Sub
    ''' <summary>
    ''' Resets every node's count to zero and its state image to unchecked, walking the roots and
    ''' recursing into their children.
    ''' </summary>
    Friend Sub ClearSelection()
        Dim node As TreeListNode
        For Each node In Me.Nodes
            UnCheck(node, True)
        Next
    End Sub
    ''' <summary>
    ''' Stores tImages as the current selection and recomputes each node's count from the images'
    ''' keywords or categories. Passing Nothing reuses the stored selection; when none is stored,
    ''' the method returns before touching the tree or the edit flags. Counts are incremented per
    ''' occurrence, so an entry listed twice on one image counts twice.
    ''' </summary>
    Friend Sub SetImages(ByVal tImages As SortedList)
        Dim xKey As RalroMex.imageDB.Keyword
        Dim xCategory As RalroMex.imageDB.Category
        Dim nodeCheck As TreeListNode
        Dim cmtv As RalroMex.imageDB.ImageMetaData
        Dim cImage As clImage

        If tImages IsNot Nothing Then
            mImages = tImages
        ElseIf mImages IsNot Nothing Then
            tImages = mImages
        Else
            Exit Sub
        End If
        ' Clear special Edit Condition
        ' Basically reset Edit counts
        bEdited = False
        bIPTCEdited = False

        Try
            ' Counts start from zero for every node before the images are tallied.
            ClearSelection()
            Select Case mType
                Case "Keywords"
                    ' For each image
                    For Each cImage In tImages.Values
                        If cImage.Meta IsNot Nothing AndAlso cImage.Meta.Keywords.Count > 0 Then
                            ' For each keyword
                            For Each xKey In cImage.Meta.Keywords
                                ' Looks the node up by KeywordName, the key field set in init;
                                ' keywords without a node in this tree are skipped.
                                nodeCheck = FindNodeByKeyID(xKey.KeywordName)
                                If nodeCheck IsNot Nothing Then
                                    ' Example: with three images selected and a keyword on two of
                                    ' them, the Tag ends at 2, which is not 3, so the node shows
                                    ' grayed image 2; on all three it reaches 3 and shows image 1.
                                    ' Values set for earlier images are overwritten as later ones
                                    ' are counted.
                                    nodeCheck.Tag += 1
                                    If nodeCheck.Tag = tImages.Count Then
                                        nodeCheck.StateImageIndex = 1
                                    Else
                                        nodeCheck.StateImageIndex = 2
                                    End If
                                End If
                            Next
                        End If
                    Next
                Case "Collections", "IPTC Categories"
                    For Each cImage In tImages.Values
                        ' Diagnostic check, active only when dpIsGALNORIA returns True, that each
                        ' image's metadata belongs to the shared database session.
                        If dpIsGALNORIA() Then
                            If cImage.Meta IsNot Nothing Then
                                If cImage.Meta.Session IsNot DPDB.dbSession Then
                                    MsgBox("Got the wrong session here!")
                                End If
                            End If
                        End If

                        If cImage.Meta IsNot Nothing AndAlso cImage.Meta.Categories.Count > 0 Then
                            ' For each category
                            For Each xCategory In cImage.Meta.Categories
                                ' Categories are matched by FullPath, the key field for both
                                ' category tree types.
                                nodeCheck = FindNodeByKeyID(xCategory.FullPath)
                                If nodeCheck IsNot Nothing Then
                                    nodeCheck.Tag += 1
                                    If nodeCheck.Tag = tImages.Count Then
                                        nodeCheck.StateImageIndex = 1
                                    Else
                                        nodeCheck.StateImageIndex = 2
                                    End If
                                End If
                            Next
                        End If
                    Next
            End Select
        Catch ex As Exception
            dpEx(ex, "Failure in setting images for tree", True)
        Finally
            ' Assigning Edited clears both bEdited and bIPTCEdited, so the loaded counts are not
            ' reported as user edits, even after an exception.
            Edited = False
        End Try
    End Sub
    ''' <summary>
    ''' Setting this property clears bIPTCEdited whatever value is assigned; IPTCEdited has to be
    ''' set afterwards to raise it again.
    ''' </summary>
    Friend Property Edited() As Boolean
        Get
            Return bEdited
        End Get
        Set(ByVal Value As Boolean)
            bEdited = Value
            bIPTCEdited = False
        End Set
    End Property
    Friend Property IPTCEdited() As Boolean
        Get
            Return bIPTCEdited
        End Get
        Set(ByVal Value As Boolean)
            bIPTCEdited = Value
        End Set
    End Property
    ''' <summary>
    ''' Toggles a node between all images and no images. A grayed or unchecked node gets a count
    ''' equal to the selection size; a checked node gets zero. For example, with four images and a
    ''' node counting two, the click sets the Tag to 4 and the state image to 1. Nothing changes
    ''' when no selection is stored.
    ''' </summary>
    Private Sub SetCheckedNode(ByVal node As TreeListNode)
        Dim iCheckState As CheckState

        iCheckState = GetCheckState(CInt(node.Tag))

        If mImages Is Nothing Then
            Exit Sub
        End If

        ' BeginUpdate and EndUpdate wrap the change so the tree repaints once.
        Me.BeginUpdate()
        If iCheckState = CheckState.Indeterminate Or iCheckState = CheckState.Unchecked Then
            node.Tag = mImages.Count
            node.StateImageIndex = 1
        Else
            node.Tag = 0
            node.StateImageIndex = 0
        End If
        Me.EndUpdate()

        ' The edit flags depend on the record behind the node. Each toggle raises bEdited, and
        ' bIPTCEdited is also raised for keywords and for categories whose IsIPTC returns True.
        Dim dbObject As Object
        dbObject = GetDataRecordByNode(node)

        If dbObject.GetType() Is GetType(RalroMex.imageDB.Category) Then
            bEdited = True
            Dim cat As RalroMex.imageDB.Category
            cat = DirectCast(dbObject, RalroMex.imageDB.Category)
            If cat.IsIPTC() Then
                bIPTCEdited = True
            End If
        ElseIf dbObject.GetType() Is GetType(RalroMex.imageDB.Keyword) Then
            bEdited = True
            bIPTCEdited = True
        Else
            bEdited = True
        End If
    End Sub
    ''' <summary>
    ''' Value stored in GetChecked's list: the data record behind a node, and whether every selected
    ''' image (Checked) or only some (Indeterminate) carry it.
    ''' </summary>
    Structure TreeNodeInfo
        Dim NodeObject As Object
        Dim Checked As CheckState
    End Structure
    ''' <summary>
    ''' Maps a node count to a check state relative to the selection size. A count equal to the size
    ''' gives Checked, any other positive count gives Indeterminate, and zero, a negative count or
    ''' no selection gives Unchecked. With five images, 5 gives Checked, 3 gives Indeterminate and 0
    ''' gives Unchecked.
    ''' </summary>
    Private Function GetCheckState(ByVal tData As Integer) As CheckState

        If mImages Is Nothing OrElse mImages.Count = 0 Then
            Return CheckState.Unchecked
        ElseIf tData = mImages.Count Then
            Return CheckState.Checked
        ElseIf tData > 0 Then
            Return CheckState.Indeterminate
        End If

        Return CheckState.Unchecked

    End Function
#Region " Overrides "
    ''' <summary>
    ''' Supplies each node's state image as it is drawn, recomputed from its Tag so the icon follows
    ''' the count.
    ''' </summary>
    Private Sub cTree_GetStateImage(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetStateImageEventArgs) Handles MyBase.GetStateImage
        Dim iState As CheckState

        iState = GetCheckState(CInt(e.Node.Tag))

        If iState = CheckState.Unchecked Then
            e.NodeImageIndex = 0
        ElseIf iState = CheckState.Checked Then
            e.NodeImageIndex = 1
        Else
            e.NodeImageIndex = 2
        End If

    End Sub
#End Region
    ''' <summary>
    ''' Returns a SortedList keyed by node Id, holding a TreeNodeInfo for each node, at any depth,
    ''' whose count is above zero. With bEditedOnly set and no toggle since the last SetImages, it
    ''' returns Nothing instead of a list, so callers can tell "unchanged" apart from "nothing
    ''' checked".
    ''' </summary>
    Friend Function GetChecked(ByVal bEditedOnly As Boolean, Optional bGray As Boolean = False) As SortedList
        Dim tList As New SortedList
        Dim tNode As DevExpress.XtraTreeList.Nodes.TreeListNode

        If bEditedOnly AndAlso Not bEdited Then
            Return Nothing
        End If

        Try
            For Each tNode In Me.Nodes
                AddChecked(tNode, tList, True, bGray)
            Next
            Return tList
        Catch ex As Exception
            dpEx(ex, "Error getting checked nodes.", True)
        End Try

    End Function
    ''' <summary>
    ''' Adds tNode to tReturn when its count is positive, marking it Checked when the count equals
    ''' the selection size and Indeterminate otherwise. It then recurses into the children when
    ''' bRecursive is set. Unchecked nodes are left out, but their children are still visited.
    ''' </summary>
    Private Function AddChecked(ByRef tNode As DevExpress.XtraTreeList.Nodes.TreeListNode, ByRef tReturn As SortedList, ByVal bRecursive As Boolean, ByVal bGray As Boolean)
        Dim tCurNode As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim tnInfo As TreeNodeInfo

        If tNode.Tag > 0 Then

            tnInfo = New TreeNodeInfo
            tnInfo.NodeObject = GetDataRecordByNode(tNode)

            ' Tag = number of selected images carrying this entry
            If tNode.Tag = mImages.Count Then
                tnInfo.Checked = CheckState.Checked
            Else
                tnInfo.Checked = CheckState.Indeterminate
            End If

            ' The node Id is the list key; SortedList.Add throws if the same key is added twice.
            tReturn.Add(tNode.Id, tnInfo)
        End If

        If bRecursive AndAlso tNode.Nodes.Count > 0 Then
            For Each tCurNode In tNode.Nodes
                AddChecked(tCurNode, tReturn, True, bGray)
            Next
        End If

    End Function
    ''' <summary>
    ''' Sets the node's count to zero (CheckState.Unchecked has the value 0) and its state image to
    ''' unchecked, optionally recursing through all descendants; failures are logged per node.
    ''' </summary>
    Private Function UnCheck(ByVal tNode As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal bRecursive As Boolean)
        Dim tCurNode As DevExpress.XtraTreeList.Nodes.TreeListNode
        Try
            tNode.Tag = CheckState.Unchecked
            tNode.StateImageIndex = 0

            If bRecursive AndAlso tNode.Nodes.Count > 0 Then
                For Each tCurNode In tNode.Nodes
                    UnCheck(tCurNode, True)
                Next
            End If
        Catch ex As Exception
            dpEx(ex, "Failed unchecking Tree node!", True)
        End Try

    End Function

#Region " CatContext 'Menu"
    ''' <summary>
    ''' Creates a child entry under the focused node, then reloads and focuses the new node. The
    ''' context menu's SourceControl is cast to cTree, so the handler works on whichever tree opened
    ''' the menu.
    ''' </summary>
    Private Sub menuAddCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuAddCategory.Click
        Dim newName As String
        Dim newObj As Object
        Try
            Dim mnuitem As MenuItem = CType(sender, MenuItem)
            Dim cm As ContextMenu = CType(mnuitem.Parent, ContextMenu)
            Dim cTree As cTree
            If Not (cm.SourceControl Is Nothing) Then cTree = CType(cm.SourceControl, cTree)

            newName = "New Node"
            Try
                Select Case mType
                    Case "Collections", "IPTC Categories"
                        ' Categories need a parent. GetFocusedNode is the node last set through
                        ' SetFocusedNode, which a right-click updates.
                        If cTree.GetFocusedNode Is Nothing Then
                            MsgBox("Please chose a category for which you want to create a sub-category.", MsgBoxStyle.Information)
                            Exit Sub
                        End If

                        Dim catName As String

                        catName = Utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                        ' An empty name is treated as a cancel.
                        If catName = "" Then
                            Exit Sub
                        End If

                        Dim parentCat As imageDB.Category
                        Dim fullPath As String
                        If Not cTree.GetFocusedNode Is Nothing Then
                            ' The node Id serves as the index into the collection. The new
                            ' FullPath joins the parent's path and the name, so parent "Travel"
                            ' and name "Rome" give "Travel\Rome". The parent's FullPath is passed
                            ' as the parent key so the node nests under it.
                            parentCat = CType(mDCollection.Collection.Object(cTree.GetFocusedNode.Id), imageDB.Category)
                            fullPath = parentCat.FullPath & "\" & catName
                            newObj = DPDB.CreateCategory(catName, fullPath, parentCat.FullPath, False)
                        Else
                            MsgBox("Please chose a category for which you want to create a sub-category.", MsgBoxStyle.Information)
                            Exit Sub
                        End If

                        If Not newObj Is Nothing Then
                            ' newName holds the key field value, so FindNodeByKeyID can find the
                            ' node after the reload.
                            newName = DirectCast(newObj, RalroMex.imageDB.Category).FullPath
                        End If
                    Case "Keywords"
                        Dim keyName As String
                        Dim curKey As imageDB.Keyword
                        Dim parentKey As imageDB.Keyword
                        Dim parentName As String

                        keyName = Utility.InputBox("Enter the name for the new keyword: ", "New Keyword Name", "NewKey", True)
                        If keyName = "" Then
                            Exit Sub
                        End If

                        ' KeywordName is the tree's key, so a name already used anywhere ends the
                        ' operation without creating anything or telling the user.
                        curKey = DirectCast(DPDB.dbSession.FindObject(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", keyName, BinaryOperatorType.Equal)), imageDB.Keyword)
                        If curKey IsNot Nothing Then
                            Exit Sub
                        End If
                        ' With a focused node the new keyword goes under it. The popup disables
                        ' this item when the focused keyword is itself inside a group, so the
                        ' parent is normally a group.
                        If Not cTree.GetFocusedNode Is Nothing Then
                            parentKey = DirectCast(mDCollection.Collection.Object(cTree.GetFocusedNode.Id), imageDB.Keyword)
                            parentName = parentKey.KeywordName
                        Else
                            ' Root-Keyword...
                            parentName = "0"
                        End If
                        newObj = DPDB.CreateKeyword(keyName, parentName)


                        If Not newObj Is Nothing Then
                            newName = DirectCast(newObj, RalroMex.imageDB.Keyword).KeywordName
                        End If
                End Select

                ' The reload rebuilds the nodes so the new entry exists before it is looked up.
                ' Focusing goes through the SetFocusedNode override, so GetFocusedNode reports the
                ' new node too.
                mDCollection.Collection.Reload()
                If newObj IsNot Nothing Then
                    Dim newNode As DevExpress.XtraTreeList.Nodes.TreeListNode
                    newNode = cTree.FindNodeByKeyID(newName)
                    If newNode IsNot Nothing Then
                        cTree.SetFocusedNode(newNode)
                    End If
                End If
            Catch ex As Exception
                dpEx(ex, "Problem creating new category", True)
            End Try

        Catch ex As Exception
            dpEx(ex, "Error getting context to create new category", True)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the focused entry when it has no children and, for categories, is not marked
    ''' Permanent. The deletion is saved under the category or keyword save lock, then RefreshTree
    ''' reloads and recounts. The Finally block restores the default cursor on each exit from the
    ''' Try, including the early returns.
    ''' </summary>
    Private Sub menuDeleteCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuDeleteCategory.Click
        Dim mnuitem As MenuItem
        Dim cm As ContextMenu
        mnuitem = CType(sender, MenuItem)
        cm = CType(mnuitem.Parent, ContextMenu)

        Try

            If Not Me.GetFocusedNode Is Nothing Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Dim cat As imageDB.Category
                Dim key As imageDB.Keyword
                Select Case mType
                    Case "Collections", "IPTC Categories"
                        If Me.FocusedNode.HasChildren Then
                            MsgBox("You can't delete a category which contains sub-Categories. Please delete them first")
                            Exit Sub
                        Else
                            cat = DirectCast(mCollection.Object(FocusedNode.Id), imageDB.Category)
                            If cat IsNot Nothing Then
                                If cat.Permanent = True Then
                                    MsgBox("You can't delete the category: " & cat.CategoryName & " as it is required for RalroMex to function properly.")
                                    Exit Sub
                                End If
                            End If
                            If Not cat Is Nothing Then
                                ' Delete and Save run inside CategorySaveLock, so they cannot
                                ' overlap other code that saves under the same lock.
                                cat.Delete()
                                SyncLock CategorySaveLock
                                    cat.Save()
                                End SyncLock
                            End If
                        End If
                    Case "Keywords"
                        If Me.FocusedNode.HasChildren Then
                            MsgBox("You can't delete a keyword group which contains keywords. Please delete them first")
                            Exit Sub
                        Else
                            key = DirectCast(mCollection.Object(FocusedNode.Id), imageDB.Keyword)
                            If Not key Is Nothing Then
                                SyncLock KEYWORDSAVELOCK
                                    key.Delete()
                                    key.Save()
                                End SyncLock
                            End If
                        End If
                End Select

                RefreshTree()
            Else
                MsgBox("Please select a node to delete")
            End If
        Catch ex As Exception
            dpEx(ex, "Failure deleting " & mType, True)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Relabels the four menu items for the tree type each time the menu opens; the indices assume
    ''' the order add, delete, add top level, refresh. Item 0 is re-enabled first because the
    ''' keyword branch may have disabled it on an earlier opening.
    ''' </summary>
    Private Sub menuCatContext_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuCatContext.Popup
        Dim cm As ContextMenu = CType(sender, ContextMenu)
        Dim cTree As cTree
        If Not (cm.SourceControl Is Nothing) Then cTree = CType(cm.SourceControl, cTree)

        cm.MenuItems(0).Enabled = True
        If mType = "Collections" Then
            cm.MenuItems(0).Text = "Add Sub-Category"
            cm.MenuItems(1).Text = "Delete Category"
            cm.MenuItems(2).Text = "Add Top Level Category"
            cm.MenuItems(3).Text = "Refresh"
        ElseIf mType = "IPTC Categories" Then
            cm.MenuItems(0).Text = "Add IPTC Sub-Category"
            cm.MenuItems(1).Text = "Delete IPTC Category"
            cm.MenuItems(2).Text = "Add Top Level IPTC Category"
            cm.MenuItems(3).Text = "Refresh"
        Else
            Dim key As imageDB.Keyword
            If Not cTree.GetFocusedNode Is Nothing Then
                key = DirectCast(mDCollection.Collection.Object(cTree.GetFocusedNode.Id), imageDB.Keyword)
            Else
                key = Nothing
            End If
            ' A KeywordGroup other than "0" marks a keyword inside a group, while "0" marks a
            ' top-level group, as created with parent "0" in this class. Adding is disabled for a
            ' keyword inside a group; with nothing focused, adding creates a group.
            If Not key Is Nothing AndAlso key.KeywordGroup <> "0" Then
                cm.MenuItems(0).Text = "Keywords can only be added to keyword groups."
                cm.MenuItems(0).Enabled = False
                cm.MenuItems(1).Text = "Delete Keyword"
            Else
                cm.MenuItems(0).Text = "Add Keyword"
                cm.MenuItems(1).Text = "Delete Keyword (Group)"
            End If
            cm.MenuItems(2).Text = "Add Keyword Group"
            cm.MenuItems(3).Text = "Refresh"
        End If
    End Sub
    ''' <summary>
    ''' Creates a root-level entry for the tree type and reloads the collection; unlike adding a
    ''' child, it does not focus the new node. A plain collection uses the name as its whole
    ''' FullPath. An IPTC category goes under "IPTC", so name "Sports" gives "IPTC\Sports". A
    ''' keyword becomes a group with parent "0".
    ''' </summary>
    Private Sub menuAddTopCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuAddTopCategory.Click
        Dim mnuitem As MenuItem
        Dim cm As ContextMenu
        mnuitem = CType(sender, MenuItem)
        cm = CType(mnuitem.Parent, ContextMenu)

        Dim newCat As imageDB.Category
        Dim newName As String
        newName = "New Node"

        Try
            If mType = "Collections" Then
                Dim catName As String
                catName = Utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                If catName = "" Then
                    Exit Sub
                End If

                newCat = DPDB.CreateCategory(catName, catName, 0, False)
            ElseIf mType = "IPTC Categories" Then
                Dim catName As String
                catName = Utility.InputBox("Enter the name for the new category: ", "New Category Name", "NewCat", True)
                If catName = "" Then
                    Exit Sub
                End If
                newCat = DPDB.CreateCategory(catName, "IPTC" & "\" & catName, "IPTC", False)
            Else
                Dim keyName As String
                keyName = Utility.InputBox("Enter the name for the new keyword: ", "New Keyword Name", "NewKeyword", True)
                If keyName = "" Then
                    Exit Sub
                End If
                DPDB.CreateKeyword(keyName, "0")
            End If
            mDCollection.Collection.Reload()
        Catch ex As Exception
            dpEx(ex, "Problem creating new keyword group", True)
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the collection only; the check counts are not recomputed here, unlike in
    ''' RefreshTree.
    ''' </summary>
    Private Sub menuCatRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuCatRefresh.Click
        Dim mnuitem As MenuItem
        Dim cm As ContextMenu
        mnuitem = CType(sender, MenuItem)
        cm = CType(mnuitem.Parent, ContextMenu)

        mCollection.Reload()
    End Sub
#End Region

    ''' <summary>
    ''' Accepts any drag as a copy except one carrying tree nodes, which is refused so entries can't
    ''' be moved by dragging. The base handler runs only for refused drags. The Static flag ignores
    ''' nested calls while one is running; it is reset in the Finally block, which also runs after
    ''' the early Exit Sub.
    ''' </summary>
    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        Static bEnter As Boolean = False
        Dim sType As String
        If bEnter Then
            Exit Sub
        End If

        bEnter = True
        Try
            Dim jackoffs() As String
            Dim jackoff As String

            ' Formats are listed with conversion enabled, so formats the data can be converted to
            ' are checked as well.
            jackoffs = drgevent.Data.GetFormats(True)
            For Each jackoff In jackoffs
                ' Cannot drop/move keywords/categories
                If jackoff = "DevExpress.XtraTreeList.Nodes.TreeListNode" Then
                    drgevent.Effect = DragDropEffects.None
                    MyBase.OnDragEnter(drgevent)

                    Exit Sub
                Else
                    sType = sType & " " & jackoff
                End If
            Next jackoff

            drgevent.Effect = DragDropEffects.Copy
        Catch ex As Exception
            dpEx(ex, "Failure in DragEnter", False)
        Finally
            bEnter = False
        End Try

    End Sub
    Protected Overrides Sub OnQueryContinueDrag(ByVal qcdevent As System.Windows.Forms.QueryContinueDragEventArgs)
        MyBase.OnQueryContinueDrag(qcdevent)
    End Sub
    ''' <summary>
    ''' A left click on the hit area whose type is compared here toggles the node through
    ''' SetCheckedNode and skips the base handling of that click; other left clicks go to the base.
    ''' A right click focuses the node under the cursor through the SetFocusedNode override, so the
    ''' context menu handlers act on it. A right click on empty space sets it to Nothing.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Dim dataInfo As DevExpress.XtraTreeList.TreeListHitInfo

            dataInfo = Me.GetHitInfo(New Point(e.X, e.Y))
            If dataInfo.HitInfoType = CType(14, DevExpress.XtraTreeList.HitInfoType) Then
                SetCheckedNode(dataInfo.Node)
            Else
                MyBase.OnMouseDown(e)
            End If

        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim dataInfo As DevExpress.XtraTreeList.TreeListHitInfo
            dataInfo = Me.GetHitInfo(New Point(e.X, e.Y))
            Me.SetFocusedNode(dataInfo.Node)
        End If
    End Sub
    ''' <summary>
    ''' Handles drops only on trees named treeCategories or treeKeywords. A drop without a file list
    ''' is treated as a node drag, which for keywords moves the dragged keyword under the target by
    ''' setting its KeywordGroup to the target's KeywordName. A file list instead adds the target
    ''' entry to each file's metadata, saves it, and then recounts the tree against the current
    ''' selection.
    ''' </summary>
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        Dim qmSelect As DevExpress.XtraTreeList.TreeListHitInfo
        Dim aNode As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim jackoff As String
        Dim tType As String
        Dim sFiles As String

        If Me.Name = "treeCategories" Then
            tType = "Categories"
        ElseIf Me.Name Is "treeKeywords" Then
            tType = "Keywords"
        Else
            Exit Sub
        End If

        ' Drop coordinates are in screen space, so they are converted to client coordinates before
        ' the hit test.
        qmSelect = Me.GetHitInfo(Me.PointToClient(New System.Drawing.Point(drgevent.X, drgevent.Y)))
        aNode = qmSelect.Node
        Try
            Dim obj As Object
            Dim objFiles() As String
            objFiles = CType(drgevent.Data.GetData(DataFormats.FileDrop), String())

            If objFiles Is Nothing Then
                MyBase.OnDragDrop(drgevent)
                If tType = "Keywords" Then
                    If Not aNode Is Nothing Then
                        Dim cSource As imageDB.Keyword
                        Dim cUpdateNode As DevExpress.XtraTreeList.Nodes.TreeListNode
                        ' obj is typed Object, so the KeywordName read below is resolved at run
                        ' time.
                        obj = DirectCast(mCollection.Object(aNode.Id), imageDB.Keyword)
                        Dim dObj As Windows.Forms.DataObject
                        dObj = CType(drgevent.Data, Windows.Forms.DataObject)
                        cUpdateNode = CType(dObj.GetData(GetType(DevExpress.XtraTreeList.Nodes.TreeListNode)), DevExpress.XtraTreeList.Nodes.TreeListNode)
                        cSource = DirectCast(mCollection.Object(cUpdateNode.Id), imageDB.Keyword)
                        cSource.KeywordGroup = CStr(obj.KeywordName)

                        ' The save runs under KEYWORDSAVELOCK, the same lock the delete handler
                        ' uses for keywords.
                        SyncLock KEYWORDSAVELOCK
                            cSource.Save()
                        End SyncLock
                    End If
                End If
                Exit Sub
            End If

            For Each jackoff In objFiles
                sFiles = sFiles & " " & jackoff
            Next jackoff

            ' Files dropped outside any node are ignored.
            If Not aNode Is Nothing Then
                Select Case tType
                    Case "Categories"
                        obj = CType(mCollection.Object(aNode.Id), imageDB.Category)

                    Case "Keywords"
                        obj = CType(mCollection.Object(aNode.Id), imageDB.Keyword)
                End Select
                Try
                    Me.Cursor = Cursors.WaitCursor
                    For Each jackoff In objFiles
                        Dim cImage As clImage
                        cImage = New clImage
                        ' Each file gets its own clImage, whose metadata is loaded through the
                        ' shared session, updated and saved. Files whose Meta is still Nothing
                        ' after loading are skipped.
                        cImage.Init(jackoff, True)
                        cImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                        If Not cImage.Meta Is Nothing Then
                            Select Case tType
                                Case "Categories"
                                    cImage.Meta.AddCategory(DirectCast(obj, imageDB.Category), True, True)
                                Case "Keywords"
                                    cImage.Meta.AddKeyword(obj, True, True)
                            End Select
                            cImage.MetaSave()
                        End If
                    Next
                    ' Recounting against the stored selection updates the tree when dropped files
                    ' are among the selected images.
                    SetImages(mImages)

                Finally
                    Me.Cursor = Cursors.Default
                End Try
            End If
        Catch ex As Exception
            dpEx(ex, "Problem with Drop!", True)
        End Try

    End Sub
    ''' <summary>
    ''' Saves pending changes first, then shows in the main image view the images that carry the
    ''' focused entry. The tree type is found by comparing the sender with the two trees on fMain;
    ''' any other sender leaves tType unset, and Case Else exits.
    ''' </summary>
    Private Sub cTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        fMain.SaveChanges()

        Dim cat As Object
        Dim curID As Integer
        Dim tName As String
        Dim tType As String

        If sender Is fMain.treeCategories Then
            tType = "Categories"
        ElseIf sender Is fMain.treeKeywords Then
            tType = "Keywords"
        End If

        Dim cTree As cTree = CType(sender, cTree)
        If Not cTree.GetFocusedNode Is Nothing Then
            curID = cTree.FocusedNode.Id
            Select Case tType
                Case "Categories"
                    ' The node Id again serves as the index into the collection. cat is typed
                    ' Object, so reload and Images below are resolved at run time.
                    cat = DirectCast(mCollection.Object(curID), imageDB.Category)
                    tName = DirectCast(mCollection.Object(curID), imageDB.Category).CategoryName
                Case "Keywords"
                    cat = DirectCast(mCollection.Object(curID), imageDB.Keyword)
                    tName = DirectCast(mCollection.Object(curID), imageDB.Keyword).KeywordName
                Case Else
                    Exit Sub
            End Select
            Dim tSorted As New SortedList
            Dim z As Integer = 0

            Try
                Select Case tType
                    Case "Categories"
                        fMain.SetMainStatus("Displaying images belonging to: " & tName, "", "")
                    Case "Keywords"
                        fMain.SetMainStatus("Displaying images with keyword: " & tName, "", "")
                End Select
                ' When subcategories are to be shown, a query selects images carrying this
                ' category or any category beneath it. Otherwise only the category's own Images
                ' collection is shown, after reloading it.
                If tType = "Categories" AndAlso dpSettings_Renamed.bDisplaySubCategories Then
                    Dim scat As imageDB.Category
                    Dim prop_obj As ContainsOperator
                    scat = DirectCast(cat, imageDB.Category)
                    ' Matches this FullPath and every FullPath beneath it. For example, "Travel"
                    ' matches both "Travel" and "Travel\Rome", but not "Travelogue".
                    prop_obj = New ContainsOperator("Categories", New GroupOperator(GroupOperatorType.Or, New BinaryOperator("FullPath", scat.FullPath, BinaryOperatorType.Equal), New BinaryOperator("FullPath", scat.FullPath & "\%", BinaryOperatorType.Like)))
                    Dim xColl As XPCollection
                    xColl = New XPCollection(GetType(imageDB.ImageMetaData), prop_obj)
                    pubImages.DisplayImages(xColl)

                Else
                    cat.reload()
                    pubImages.DisplayImages(cat.Images)
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to find image items", True)
            End Try
        Else
            MsgBox("Nothing Selected")
        End If
    End Sub
    ''' <summary>
    ''' Last node passed to SetFocusedNode; the context menu handlers and the double-click handler
    ''' read it through GetFocusedNode.
    ''' </summary>
    Private mFocusedNode As TreeListNode
    ''' <summary>
    ''' Remembers the node focused through this method before passing it on to the tree.
    ''' </summary>
    Public Overloads Overrides Function SetFocusedNode(ByVal node As TreeListNode) As Integer
        Try
            mFocusedNode = node
            MyBase.SetFocusedNode(node)
        Catch ex As Exception
            dpEx(ex, "Setting focused Node", False)
        End Try
    End Function
    ''' <summary>
    ''' Returns the recorded node rather than the control's FocusedNode. It is Nothing until
    ''' SetFocusedNode has been called, and again after a right click on empty space.
    ''' </summary>
    Public ReadOnly Property GetFocusedNode() As TreeListNode
        Get
            Return mFocusedNode
        End Get
    End Property
    Private Sub SetDefaultCursor()
        Me.Cursor = Cursors.Default
    End Sub
End Class
