' Provides a search dialog over the image metadata database. init points the folder picker at a
' start folder, loads every Keyword and Category into two check-box tree lists, and lays out a
' banded results grid. btnFind_Click reads the ticked keywords and categories plus the folder,
' priority, date, file name and caption controls, ANDs them into one criterion, and binds a new
' ImageMetaData collection to the grid, capped by a stored setting. The Selected property on each
' Keyword and Category is the state shared between the tree check boxes, the find routine and
' btnClear_Click, so init has to run before either of those can iterate the collections. Other
' handlers switch between caption preview, card and thumbnail views, draw thumbnails, save edited
' rows and unbind data when the form closes.
Imports RalroMex.DP
Imports RalroMex.imgCode
Imports RalroMex.imageDB
Imports DevExpress.Xpo.XtraData
Imports DevExpress
Imports DevExpress.Xpo
Imports DevExpress.XtraTreeList
Imports System.IO

Partial Public Class frmFindImage
    Inherits System.Windows.Forms.Form

#Region " Initialization "

    '****************************************************************************************
    'Routine:   init
    'Inputs:    Nothing
    'Outputs:   Nothing
    '
    'Function:  Initializes the find image dialog
    '
    'Created:   1/1/04
    'Revisions: (date) - (initials) - description        
    '****************************************************************************************
    Friend Sub init()

        'Initialize where to start search
        Try
            ' The folder picker is rooted at the desktop and starts on dpUtil.FC.Location; this
            ' block has its own Try, so a failure here goes to dpEx and the keyword and category
            ' setup below still runs.
            ctlSearchFolder.BaseFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDesktop
            ctlSearchFolder.SelectedFolder.PathName = dpUtil.FC.Location
        Catch ex As Exception
            dpEx(ex, "Unable to initialize search folder.", True)
        End Try


        'Initialize the treelists and listbox
        Try
            'First get collections of keywords and categories
            Dim keywordSort As New SortProperty("KeywordName", DevExpress.Xpo.SortingDirection.Ascending)
            Dim keywordSorting() As SortProperty = {keywordSort}
            ' Passing Nothing as the criteria loads every Keyword record, ordered by KeywordName
            ' ascending; the Category collection below is built the same way, sorted by
            ' CategoryName.
            keywords = New XPCollection(GetType(imageDB.Keyword), Nothing, keywordSorting)
            Dim categorySort As New SortProperty("CategoryName", DevExpress.Xpo.SortingDirection.Ascending)
            Dim categorySorting() As SortProperty = {categorySort}
            categories = New XPCollection(GetType(imageDB.Category), Nothing, categorySorting)


            ' Even and odd rows get different back colours so adjacent results are easy to tell
            ' apart.
            gridImagesControl.Styles("EvenRow").BackColor = Color.Beige
            gridImagesControl.Styles("EvenRow").Options = 23

            gridImagesControl.Styles("OddRow").BackColor = Color.LightBlue
            gridImagesControl.Styles("OddRow").Options = 23

            With gridImages
                ' The preview row shows the caption under each record, but only while
                ' OptionsView.ShowPreview is on, which btnViewCaptions_Click toggles;
                ' AutoCalcPreviewLineCount lets the preview grow with longer captions.
                .PreviewFieldName = "IPTC.Caption"
                .FilterPopupMaxRecordsCount = 20  'The number of rows from the column to show.
                .FilterPopupRowCount = 20 'Number of filters to show in dropdown list.
                .OptionsView.AutoCalcPreviewLineCount = True
                'Reset this grid
                gridImages.Columns.Clear()
                ' Ten slots, indices 0 to 9, one per column added below; a dotted field name such
                ' as EXIF.Model binds to a property of the object referenced by the image's EXIF
                ' property.
                Dim gridColumn(9) As DevExpress.XtraGrid.Columns.GridColumn
                'Update the grid columns and make all the columns editable.
                bandGPS.Visible = False
                'Name
                gridColumn(0) = .Columns.Add("FileTitle")
                ' Each column is created in the view first and then added to a band, and the band
                ' decides which header group it appears under.
                gridColumn(0).Caption = "Name"
                bandImage.Columns.Add(gridColumn(0))
                'Date Captured
                gridColumn(1) = .Columns.Add("CaptureDate")
                gridColumn(1).Caption = "Captured"
                bandEXIF.Columns.Add(gridColumn(1))

                'Model Taken
                gridColumn(2) = .Columns.Add("EXIF.Model")
                gridColumn(2).Caption = "Model"
                bandEXIF.Columns.Add(gridColumn(2))
                'Tone
                gridColumn(3) = .Columns.Add("EXIF.Tone")
                gridColumn(3).Caption = "Tone"
                bandEXIF.Columns.Add(gridColumn(3))
                'White Balance
                gridColumn(4) = .Columns.Add("EXIF.WB")
                gridColumn(4).Caption = "W.Bal."
                bandEXIF.Columns.Add(gridColumn(4))
                'IPTC Priority
                gridColumn(5) = .Columns.Add("Priority")
                gridColumn(5).Caption = "Priority"
                bandIPTC.Columns.Add(gridColumn(5))
                'IPTC Caption
                gridColumn(6) = .Columns.Add("IPTC.Caption")
                gridColumn(6).Caption = "Caption"
                bandIPTC.Columns.Add(gridColumn(6))
                ''''IPTC LOCATION'''
                gridColumn(7) = .Columns.Add("IPTC.City")
                gridColumn(7).Caption = "Location"
                bandIPTC.Columns.Add(gridColumn(7))
                gridColumn(8) = .Columns.Add("IPTC.State")
                gridColumn(8).Caption = "State"
                bandIPTC.Columns.Add(gridColumn(8))
                ''''''
                'Full File Path
                gridColumn(9) = .Columns.Add("FullPath")
                gridColumn(9).Caption = "Full File Path"
                bandAdditional.Columns.Add(gridColumn(9))

                ' VisibleIndex is set to the array position, so on-screen order follows array
                ' order; the Nothing check skips any slot that was not filled.
                For i As Integer = gridColumn.GetLowerBound(0) To gridColumn.GetUpperBound(0)
                    If Not gridColumn(i) Is Nothing Then
                        gridColumn(i).VisibleIndex = i
                        gridColumn(i).Options = gridColumn(i).Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanResized
                        'This allows sorting 
                        gridColumn(i).Options = gridColumn(i).Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanSorted
                        'This allows filtering
                        gridColumn(i).Options = gridColumn(i).Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanFiltered
                        ' And Not clears only the ReadOnly bit and leaves the resize, sort and
                        ' filter bits just set; editable cells are what
                        ' gridImages_CellValueChanged saves back to the database.
                        gridColumn(i).Options = gridColumn(i).Options And Not DevExpress.XtraGrid.Columns.ColumnOptions.ReadOnly 'This allows editing
                    End If
                Next
            End With


            'Keywords
            With repCheckEdit
                ' Two-state check boxes only, so a keyword or category is either ticked or not.
                .AllowGrayed = False
                'Addition Properties needed for keyword querries
            End With
            ' Selected is a property of Keyword that the check box column writes and btnFind_Click
            ' later reads; only the listed properties are exposed to the tree through the adapter.
            keywords.DisplayableProperties = "Selected;KeywordName;KeywordGroup"
            Dim keyDataAdapter As New XpoXtraDataAdapter(keywords)
            With lstKeywords
                ' A keyword whose KeywordGroup equals another keyword's KeywordName is shown as
                ' its child, which is how keyword groups form the tree.
                .KeyFieldName = "KeywordName"
                .ParentFieldName = "KeywordGroup"
                .BehaviorOptions = .BehaviorOptions Or BehaviorOptionsFlags.FocusCellOnTab
                ' Not binds tighter than And, so both grid-line flags are cleared and every other
                ' view option is kept.
                .ViewOptions = .ViewOptions And Not ViewOptionsFlags.ShowHorizontalLines And Not ViewOptionsFlags.ShowVerticalLines
                'Setup a check box column
                Dim col0 As DevExpress.XtraTreeList.Columns.TreeListColumn = .Columns.Add("Selected")
                ' An empty caption leaves the check box without text beside it; repCheckEdit is
                ' the same repository item used by the category tree below.
                repCheckEdit.Caption = ""
                col0.ColumnEdit = repCheckEdit
                CType(col0.ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit).AllowGrayed = False
                col0.VisibleIndex = 0

                Dim col1 As DevExpress.XtraTreeList.Columns.TreeListColumn = .Columns.Add("KeywordName")
                col1.Caption = "Keyword"
                col1.Options = col1.Options Or DevExpress.XtraTreeList.Columns.ColumnOptions.CanSorted
                col1.Options = col1.Options Or DevExpress.XtraTreeList.Columns.ColumnOptions.CanResized
                ' Keywords are listed alphabetically regardless of the order in which the
                ' collection returns them.
                col1.SortOrder = SortOrder.Ascending
                col1.VisibleIndex = 1

                .DataSource = keyDataAdapter
                ' Column widths are fitted after binding so they match the loaded keyword text,
                ' and MoveFirst puts focus on the first node.
                .BestFitColumns()
                .MoveFirst()
            End With

            'Categories
            'Addition Properties needed for category querries
            categories.DisplayableProperties = "Selected;CategoryName;FullPath;ParentCategory"
            ' Categories are keyed by FullPath, the same value btnFind_Click matches on, with
            ' ParentCategory linking each node to its parent.
            Dim catDataAdapter As New XpoXtraDataAdapter(categories)
            With treeCategories
                .KeyFieldName = "FullPath"
                .ParentFieldName = "ParentCategory"
                .BehaviorOptions = .BehaviorOptions Or BehaviorOptionsFlags.FocusCellOnTab Or BehaviorOptionsFlags.AllowExpandOnDblClick Or BehaviorOptionsFlags.FocusCellOnTab
                ' Not is evaluated first, then And, then Or, so the two line flags are cleared
                ' from the current options and the indent, buttons, preview, check box and
                ' indicator flags are then added.
                .ViewOptions = .ViewOptions And Not ViewOptionsFlags.ShowHorizontalLines And Not ViewOptionsFlags.ShowVerticalLines Or ViewOptionsFlags.ShowIndentAsRowStyle Or ViewOptionsFlags.ShowButtons Or ViewOptionsFlags.ShowPreviewRowImage Or ViewOptionsFlags.ShowCheckBoxes Or ViewOptionsFlags.ShowIndicator Or ViewOptionsFlags.ShowPreview
                'Setup a check box column
                Dim col0 As DevExpress.XtraTreeList.Columns.TreeListColumn = .Columns.Add("Selected")
                col0.ColumnEdit = repCheckEdit
                CType(col0.ColumnEdit, DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit).AllowGrayed = False
                ' A narrow fixed width for the tick column leaves room for the category names.
                col0.Width = 20
                col0.VisibleIndex = 0

                Dim col1 As DevExpress.XtraTreeList.Columns.TreeListColumn = .Columns.Add("CategoryName")
                col1.Caption = "Category Name"
                col1.Options = col1.Options Or DevExpress.XtraTreeList.Columns.ColumnOptions.CanSorted
                col1.Options = col1.Options Or DevExpress.XtraTreeList.Columns.ColumnOptions.CanResized
                col1.SortOrder = SortOrder.Ascending
                col1.VisibleIndex = 1
                .DataSource = catDataAdapter
                .BestFitColumns()
                .MoveFirst()

            End With
        Catch ex As Exception
            ' Any failure while building the trees or the grid goes to dpEx, and the rest of the
            ' setup in this block is skipped.
            dpEx(ex, "Failure initializing Image Finder", True)
        Finally
        End Try


    End Sub
#End Region
   
#Region " Search routines "


    ''' <summary>
    ''' Builds one criterion for each active filter, ANDs them and rebinds the grid to a fresh
    ''' ImageMetaData collection; filters left unset add nothing, so with none set every record up
    ''' to the cap is returned.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            ' The wait cursor is restored in Finally, even when the search fails.
            Cursor.Current = Cursors.WaitCursor
            'First find the checkbox for all of the fields selected
            'Determine if they selected keywords
            Dim nKeyCriteria As Integer = 0
            Dim nCatCriteria As Integer = 0
            Dim NSelectedKeywords As Integer = 0
            Dim seltCriteria() As CriteriaOperator
            Dim catCriteria() As CriteriaOperator
            Dim keyCriteria As GroupOperator
            Dim catGroupCriteria As GroupOperator
            Dim c As Keyword

            ' Each ticked Keyword adds a condition that the image's Keywords collection holds a
            ' keyword with that exact name; seltCriteria grows by one slot per hit through ReDim
            ' Preserve, so ticking two keywords gives an array of two.
            For Each c In Me.keywords
                If c.Selected Then
                    Dim key As String = c.KeywordName
                    NSelectedKeywords += 1
                    Dim keyCondition As New ContainsOperator("Keywords", _
                                    New BinaryOperator("KeywordName", _
                                                        key, _
                                                        BinaryOperatorType.Equal))
                    ReDim Preserve seltCriteria(nKeyCriteria)
                    seltCriteria(nKeyCriteria) = keyCondition
                    nKeyCriteria += 1
                End If
            Next
            ' The group is an AND, so an image must carry every ticked keyword, not just one; with
            ' none ticked keyCriteria stays Nothing and is left out below.
            If NSelectedKeywords > 0 Then
                keyCriteria = New GroupOperator(GroupOperatorType.And, seltCriteria)
            End If

            Dim NSelectedCategories As Integer = 0
            Dim cat As Category
            For Each cat In Me.categories
                Dim catName As String = cat.FullPath
                If cat.Selected Then
                    ' Like with FullPath plus "%" is a prefix match, so a ticked category whose
                    ' FullPath is "Travel" gives the pattern "Travel%" and matches every category
                    ' path that begins with "Travel".
                    Dim query As New ContainsOperator("Categories", _
                                    New BinaryOperator("FullPath", _
                                                        catName + "%", _
                                                        BinaryOperatorType.Like))
                    ReDim Preserve catCriteria(nCatCriteria)
                    catCriteria(nCatCriteria) = query
                    nCatCriteria += 1
                    NSelectedCategories += 1
                End If
            Next
            If NSelectedCategories > 0 Then
                ' Category conditions are also ANDed: an image needs a matching category for each
                ' ticked one.
                catGroupCriteria = New GroupOperator(GroupOperatorType.And, catCriteria)
            End If

            'Determine if they selected a search folder
            Dim searchPath As String
            ' The path is read even when the folder box is unchecked, but it is used only if the
            ' box is checked and the directory exists; otherwise no folder filter is added.
            searchPath = ctlSearchFolder.SelectedFolder.PathName()
            Dim folderCriteria As BinaryOperator
            If (chkSearchFolder.Checked = True) Then
                If Directory.Exists(searchPath) Then
                    ' Appending the separator makes "C:\Photos" become "C:\Photos\%", which
                    ' matches files in that folder and its subfolders but not a sibling such as
                    ' "C:\Photos2".
                    If Not searchPath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then searchPath += Path.DirectorySeparatorChar.ToString()
                    folderCriteria = New BinaryOperator("FullPath", _
                                    searchPath + "%", _
                                    BinaryOperatorType.Like)
                End If
            End If

            'Determine if they selected the priority
            Dim priorityCriteria2 As BinaryOperator
            Dim priorityCriteria1 As BinaryOperator
            If (chkPriority.Checked = True) Then
                ' Two NotEqual conditions, later ANDed, leave out images whose Priority is 10 or
                ' 0.
                priorityCriteria1 = New BinaryOperator("Priority", 10, BinaryOperatorType.NotEqual)
                priorityCriteria2 = New BinaryOperator("Priority", 0, BinaryOperatorType.NotEqual)
            End If

            'Determine if they want a start date
            Dim dateAfterCriteria As BinaryOperator
            If chkDateAfter.Checked = True Then
                ' Both date bounds are inclusive; ticking both boxes keeps only capture dates from
                ' ctlDateFrom through ctlDateTo.
                dateAfterCriteria = New BinaryOperator("CaptureDate", CDate(ctlDateFrom.EditValue), BinaryOperatorType.GreaterOrEqual)
            End If

            'Determine if they want a end date
            Dim dateBeforeCriteria As BinaryOperator
            If chkDateBefore.Checked = True Then
                dateBeforeCriteria = New BinaryOperator("CaptureDate", CDate(ctlDateTo.EditValue), BinaryOperatorType.LessOrEqual)
            End If

            'Determine if they got a filename
            Dim filenameCriteria As BinaryOperator
            If txtInFileName.Text <> "" Then
                ' Wildcards on both sides make this a substring test on the whole path, so "dsc"
                ' becomes "%dsc%" and also matches folder names; any "%" or "_" typed by the user
                ' acts as a wildcard too.
                filenameCriteria = New BinaryOperator("FullPath", "%" + txtInFileName.Text + "%", BinaryOperatorType.Like)
            End If
            'Determine if they got a caption
            Dim captionCriteria As BinaryOperator
            If txtInCaption.Text <> "" Then
                captionCriteria = New BinaryOperator("IPTC.Caption", "%" + txtInCaption.Text + "%", BinaryOperatorType.Like)
            End If


            'Build the criteria to select the desired records
            Dim criteria() As CriteriaOperator
            ' Every non-Nothing criterion is appended in a fixed order; since all of them are
            ' ANDed, the order does not change which records match.
            Dim nCriteria As Integer = 0
            If Not (keyCriteria Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = keyCriteria
                nCriteria += 1
            End If
            If Not (catGroupCriteria Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = catGroupCriteria
                nCriteria += 1
            End If
            If Not (folderCriteria Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = folderCriteria
                nCriteria += 1
            End If
            If Not (priorityCriteria1 Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = priorityCriteria1
                nCriteria += 1
            End If
            If Not (priorityCriteria2 Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = priorityCriteria2
                nCriteria += 1
            End If
            If Not (dateAfterCriteria Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = dateAfterCriteria
                nCriteria += 1
            End If
            If Not (dateBeforeCriteria Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = dateBeforeCriteria
                nCriteria += 1
            End If
            If Not (filenameCriteria Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = filenameCriteria
                nCriteria += 1
            End If
            If Not (captionCriteria Is Nothing) Then
                ReDim Preserve criteria(nCriteria)
                criteria(nCriteria) = captionCriteria
                nCriteria += 1
            End If

            Try
                'Generate the collection
                If nCriteria = 0 Then
                    cImages = New XPCollection(GetType(imageDB.ImageMetaData))
                ElseIf nCriteria = 1 Then
                    cImages = New XPCollection(GetType(imageDB.ImageMetaData), criteria(0))
                Else
                    Dim BinOp As New GroupOperator(GroupOperatorType.And, criteria)
                    cImages = New XPCollection(GetType(imageDB.ImageMetaData), BinOp)
                End If
                ' The cap is read from the stored application settings under Settings,
                ' MaxFindResults, defaulting to "3000"; Val returns 0 for text that does not start
                ' with a number.
                Dim max As Integer = Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "MaxFindResults", "3000"))
                cImages.TopReturnedObjects = max   'The maximum number of entries
                ' EXIF.Make is exposed here although the grid has no column for it.
                cImages.DisplayableProperties() = "FileTitle;CaptureDate;FullPath;Priority;EXIF.Make;EXIF.Model;EXIF.Tone;EXIF.WB;IPTC.Caption;IPTC.City;IPTC.State"
            Catch ex As Exception
                dpEx(ex, "Error issuing query", True)
            End Try
            ' A new adapter is made for every search, so binding it replaces the previous result
            ' set in the grid.
            dbImages = New XpoXtraDataAdapter(cImages)
            'Bind the grid to the collection
            gridImagesControl.DataSource = dbImages
        Catch ex As Exception
            dpEx(ex, "Error executing Image find", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub
#End Region

#Region " Form Buttons and controls "

    '****************************************************************************************
    'Routine:   btnCancel_Click
    'Inputs:    Nothing
    'Outputs:   Nothing
    '
    'Function:  Closes dialog without doing any further work.
    '
    'Created:   1/1/04
    'Revisions: (date) - (initials) - description        
    '****************************************************************************************
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing the form raises Closing, where the data bindings are released.
        Me.Close()
    End Sub

    '****************************************************************************************
    'Routine:   frmFindImage_Closing
    'Inputs:    Nothing
    'Outputs:   Nothing
    '
    'Function:  Releases the data bindings when the dialog closes.
    '
    'Created:   1/1/04
    'Revisions: (date) - (initials) - description        
    '****************************************************************************************
    Private Sub frmFindImage_Closing(ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) _
            Handles Me.Closing
        ' Detaching the keyword list and the results grid from their adapters before the form goes
        ' away; any failure goes to dpEx.
        Try
            'Clear the DB controls.
            lstKeywords.DataSource = Nothing
            gridImagesControl.DataSource = Nothing
        Catch ex As Exception
            dpEx(ex, "Closing Image Finder", True)
        End Try

    End Sub

    ''' <summary>
    ''' Each Category and each Keyword has Selected set to False, and the collections are reloaded
    ''' and the trees refreshed so the check boxes redraw cleared.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Dim myCat As Category
        For Each myCat In categories
            myCat.Selected = False
        Next
        categories.Reload()
        treeCategories.Refresh()

        Dim myKey As Keyword
        For Each myKey In keywords
            myKey.Selected = False
        Next
        keywords.Reload()
        lstKeywords.Refresh()

        ' With all filter boxes unchecked and the text fields empty, the next find with no new
        ' input returns the unfiltered set up to the cap.
        chkCategories.Checked = False
        chkSearchFolder.Checked = False
        chkPriority.Checked = False
        chkDateAfter.Checked = False
        chkDateBefore.Checked = False
        txtInCaption.Text = ""
        txtSearchName.Text = ""
        txtSearchCaption.Text = ""
        txtSearchWB.Text = ""
        txtSearchCamera.Text = ""
        txtInFileName.Text = ""
    End Sub

    Private Sub btnCatalogFC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static cataloging As Boolean
        If cataloging Then
            Return
        End If
        cataloging = True
        cataloging = False
    End Sub

    ''' <summary>
    ''' The Static flag keeps the toggle between clicks; each click flips ShowPreview, which shows
    ''' or hides the caption preview set up in init.
    ''' </summary>
    Private Sub btnViewCaptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewCaptions.Click
        Static captionsOn As Boolean = False
        If captionsOn Then
            gridImages.OptionsView.ShowPreview = False
            captionsOn = False
        Else
            gridImages.OptionsView.ShowPreview = True
            captionsOn = True
        End If
    End Sub

    Private Sub btnCardView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The CardView is created once, on the first call, and reused; Assign copies gridImages'
        ' settings into it each time the card view is switched on.
        Static cardViewOn As Boolean = False
        Static cardView As New DevExpress.XtraGrid.Views.Card.CardView(Me.gridImagesControl)
        If cardViewOn Then
            gridImagesControl.MainView = gridImages
            cardViewOn = False
        Else
            cardView.Assign(gridImages, False)
            gridImagesControl.MainView = cardView
            cardViewOn = True
        End If
    End Sub

    Private Sub btnThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static thumbsOn As Boolean = False
        Dim imageThumbStyle As New DevExpress.Utils.ViewStyle("Image")
        If thumbsOn = False Then
            ' A FullPath column is added to gridThumbs only if it is missing, so repeated
            ' switching does not duplicate it; its cell value is the path that
            ' gridThumbs_CustomDrawCardField loads.
            Dim thumbCol As DevExpress.XtraGrid.Columns.GridColumn = gridThumbs.Columns("FullPath")
            If thumbCol Is Nothing Then thumbCol = gridThumbs.Columns.Add("FullPath")
            thumbCol.VisibleIndex = 0
            thumbCol.StyleName = "Image"
            gridImagesControl.MainView = gridThumbs
            thumbsOn = True
        Else
            gridImagesControl.MainView = Me.gridImages
            thumbsOn = False
        End If
    End Sub

    ''' <summary>
    ''' The cell value is taken as an image file path; a thumbnail is loaded into a workspace and
    ''' drawn into the field's bounds, and Handled = True keeps the grid from drawing the path as
    ''' text.
    ''' </summary>
    Private Sub gridThumbs_CustomDrawCardField(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gridThumbs.CustomDrawCardField
        Dim workingImage As New dpWorkspace
        Dim file As New clImage
        Dim ret As Integer
        Dim imgInfo As New imgCode.imgDisplayInfo
        Dim cMD As imageDB.ImageMetaData = Nothing
        Try
            file.Init(CStr(e.CellValue), True)
            ret = file.LoadFile(workingImage, -1, imgCode.imageType.dp_image_thumb_any, imgInfo, True, False, cMD, False)
            Dim imgRect As Rectangle = e.Bounds
            workingImage.Image.Draw(e.Graphics, imgRect)
            e.Handled = True
        Catch ex As Exception
            dpEx(ex, "failed to draw cell", True)
        End Try

    End Sub

    ''' <summary>
    ''' Each edited cell is written back to the database at once, one row per change.
    ''' </summary>
    Private Sub gridImages_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs)
        'If we are updating this row when it is being bound to the datasource
        'there is a once in a blue moon crash after a find operation where the
        'routine seems to get called while the collection is in the process of
        'dealing with values.  If we are doing that just return
        Static cancel As Boolean = False
        Dim rowUpdate As Integer = e.RowHandle
       
        ' The Static flag is shared by every call, set before any work and cleared in Finally, so
        ' a nested call made while the row is being saved returns at once, and an error cannot
        ' leave it stuck on.
        If cancel Then Return
        Try
            cancel = True
            ' Negative row handles do not map to a data object, so only handles 0 and above are
            ' looked up.
            If (rowUpdate >= 0) Then
                Dim cTemp As imageDB.ImageMetaData = CType(gridImages.GetRow(rowUpdate), imageDB.ImageMetaData)
                If Not (cTemp Is Nothing) Then
                    Me.gridImages.CloseEditor()
                    ' Closing the editor and posting the row first puts the new cell value into
                    ' the object before it is saved.
                    Me.gridImages.UpdateCurrentRow()
                    ' Save runs inside a SyncLock on DP.MetaSaveLock, so it never overlaps other
                    ' code that locks the same object.
                    SyncLock (DP.MetaSaveLock)
                        cTemp.Save()
                    End SyncLock

                    MsgBox("Saved change!")
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Saving Changes", False)
        Finally
            cancel = False
        End Try
    End Sub

#End Region

End Class
