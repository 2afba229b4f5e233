' Saves the IPTC fields shown in this editor control to an INI-style file, lets the user fill the
' category or keyword list from a tree dialog, and wraps the design-time folder browser.
' SaveToFile reads each field's displayed text and writes it under one section. The button handler
' loads a database collection into the dialog's tree, shows it modally, and rebuilds the matching
' list box from the checked nodes. In clsBrowseForFolder, the setters store the translated Style,
' StartLocation and Description values in fields, and ShowDialog copies them to the dialog only
' when it runs, so they must be set before that call.
Partial Public Class ctlIPTCEditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each IPTC field is written as one key through iniKeySet, in a fixed order, with sFileName
    ''' passed unchanged to every call. After each write the control is given back the same string
    ''' it was read from, so the display does not change.
    ''' </summary>
    Public Function SaveToFile(ByVal sFileName As String) As Integer

        ' Every key this method writes, including the keywords, goes into this single section.
        Dim KEY_HEADER As String = "IPTC_Info"
        Dim KEY_LABEL As String
        Dim KEY_VALUE As String

        ' Object name
        KEY_LABEL = "Object_Name"
        KEY_VALUE = lblIPTCObjectName.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCObjectName.Text = KEY_VALUE

        ' Category
        KEY_LABEL = "Category"
        KEY_VALUE = lblIPTCCategory.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCCategory.Text = KEY_VALUE

        ' Priority
        KEY_LABEL = "Priority"
        KEY_VALUE = lblIPTCPriority.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCPriority.Text = KEY_VALUE

        ' ByLine
        KEY_LABEL = "ByLine"
        KEY_VALUE = lblIPTCByline.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCByline.Text = KEY_VALUE

        ' ByTitle
        KEY_LABEL = "ByTitle"
        KEY_VALUE = lblIPTCByTitle.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCByTitle.Text = KEY_VALUE

        ' Copyright
        KEY_LABEL = "Copyright"
        KEY_VALUE = lblIPTCCopyright.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCCopyright.Text = KEY_VALUE

        ' Credit
        KEY_LABEL = "Credit"
        KEY_VALUE = lblIPTCCredit.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCCredit.Text = KEY_VALUE

        ' Caption
        KEY_LABEL = "Caption"
        ' Caption is the only single field read from a text box. The others come from labels.
        KEY_VALUE = txtIPTCCaption.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        txtIPTCCaption.Text = KEY_VALUE

        ' Caption_Writer
        KEY_LABEL = "Caption_Writer"
        KEY_VALUE = lblIPTCCaptionWriter.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCCaptionWriter.Text = KEY_VALUE

        ' City
        KEY_LABEL = "City"
        KEY_VALUE = lblIPTCCity.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCCity.Text = KEY_VALUE

        ' State
        KEY_LABEL = "State"
        KEY_VALUE = lblIPTCState.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCState.Text = KEY_VALUE

        ' Country0
        KEY_LABEL = "Country0"
        ' The two country values are stored under separate numbered keys, Country0 and Country1.
        KEY_VALUE = lblIPTCCountry0.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCCountry0.Text = KEY_VALUE

        ' Country1
        KEY_LABEL = "Country1"
        KEY_VALUE = lblIPTCCountry1.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCCountry1.Text = KEY_VALUE

        ' Headline
        KEY_LABEL = "Headline"
        KEY_VALUE = lblIPTCHeadline.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCHeadline.Text = KEY_VALUE

        ' Reference
        KEY_LABEL = "Reference"
        ' The key name Reference is fed from the control lblIPTCTransRef, so the key and control
        ' names differ here.
        KEY_VALUE = lblIPTCTransRef.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCTransRef.Text = KEY_VALUE

        ' Instructions
        KEY_LABEL = "Instructions"
        KEY_VALUE = lblIPTCSpecialInstructions.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCSpecialInstructions.Text = KEY_VALUE

        ' Source
        KEY_LABEL = "Source"
        KEY_VALUE = lblIPTCSource.Text
        iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
        lblIPTCSource.Text = KEY_VALUE

        ' Keywords
        Dim n As Integer
        ' Keywords become numbered keys by list position. A list holding three items writes
        ' Keyword0, Keyword1 and Keyword2. An empty list runs no iteration and writes no keyword
        ' keys, and this loop writes nothing for indexes at or beyond Count.
        For n = 0 To lstIPTCKeywords.Items.Count - 1
            KEY_LABEL = "Keyword" & n.ToString()
            ' CStr converts the list item, so every item must be convertible to a string or the
            ' conversion throws.
            KEY_VALUE = CStr(lstIPTCKeywords.Items(n))
            iniKeySet(sFileName, KEY_HEADER, KEY_LABEL, KEY_VALUE)
            lstIPTCKeywords.Items(n) = KEY_VALUE
        Next

    End Function

    ''' <summary>
    ''' Any change to the date/time control marks the editor as edited through the shared bEdited
    ''' flag.
    ''' </summary>
    Private Sub ctlIPTCDateTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlIPTCDateTime.ValueChanged
        bEdited = True
    End Sub

    ''' <summary>
    ''' One handler serves both buttons. The sender decides which database collection fills the tree
    ''' and which list box receives the result.
    ''' </summary>
    Private Sub btnCategories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeywords.Click, btnCategories.Click
        Dim frmT As New frmTree()
        Dim ImageList As New SortedList()
        Dim cImage As New clImage()

        ' cTree.SetImages takes a SortedList keyed by full path. When no image is loaded, a new
        ' clImage with an empty path is created and kept in mImage, so later code sees mImage as
        ' set.
        If mImage IsNot Nothing Then
            ImageList.Add(mImage.sFullPath, mImage)
        Else
            mImage = New clImage()
            mImage.sFullPath = ""
            ImageList.Add(mImage.sFullPath, mImage)
        End If

        ' The target list box is chosen by the sender test below, and it is cleared and refilled
        ' only after the dialog reports an edit.
        Dim lst As System.Windows.Forms.ListBox = Nothing

        If sender Is btnCategories Then
            ' Only categories whose FullPath matches the Like pattern IPTC\% are loaded. Keywords,
            ' below, are loaded without a filter.
            Dim oCriteria As New DevExpress.Xpo.BinaryOperator("FullPath", "IPTC\%", DevExpress.Xpo.BinaryOperatorType.Like)
            Dim CatCollection As New DevExpress.Xpo.XPCollection(GetType(imageDB.Category), oCriteria)
            frmT.cTree.init(CatCollection, "IPTC Categories")
            lst = lstIPTCCategories
        ElseIf sender Is btnKeywords Then
            Dim KeywordCollection As New DevExpress.Xpo.XPCollection(GetType(imageDB.Keyword))
            frmT.cTree.init(KeywordCollection, "Keywords")
            lst = lstIPTCKeywords
        End If

        frmT.cTree.SetImages(ImageList)
        ' The dialog is modal, so the tree's edit state and checked nodes are read only after the
        ' user closes it.
        frmT.ShowDialog()

        ' When the tree reports no edit, the list box and both edited flags stay untouched.
        If frmT.cTree.IsEdited() Then
            ' Each value in the returned SortedList is a TreeNodeInfo whose NodeObject holds the
            ' database object behind the checked node.
            Dim lstSelected As SortedList = frmT.cTree.GetChecked(False, False)

            ' Add all selected items to listbox
            lst.Items.Clear()
            ' The list is cleared first, so afterwards it holds only the checked items. Categories
            ' are added by IPTCCategoryPath and keywords by KeywordName, each through
            ' dpAddUniqueItem.
            For Each Found As cTree.TreeNodeInfo In lstSelected.Values
                Dim o As Object = Found.NodeObject

                If sender Is btnCategories Then
                    Dim img As imageDB.Category = CType(o, imageDB.Category)
                    dpAddUniqueItem(img.IPTCCategoryPath, lst)
                ElseIf sender Is btnKeywords Then
                    Dim key As imageDB.Keyword = CType(o, imageDB.Keyword)
                    dpAddUniqueItem(key.KeywordName, lst)
                End If
            Next

            ' Separate flags record which of the two lists was replaced.
            If sender Is btnCategories Then
                bEditedCategories = True
            ElseIf sender Is btnKeywords Then
                bEditedKeywords = True
            End If

        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' its results have been read.
        frmT.Dispose()

    End Sub

End Class

''' <summary>
''' Inheriting FolderNameEditor gives access to its nested FolderBrowser class, which this wrapper
''' creates and drives.
''' </summary>
Public Class clsBrowseForFolder
    Inherits System.Windows.Forms.Design.FolderNameEditor

    ''' <summary>
    ''' Each member has a FolderBrowserStyles counterpart of the same name, and the Style setter
    ''' maps them by name.
    ''' </summary>
    Public Enum eStyle
        BrowseForComputer
        BrowseForEverything
        BrowseForPrinter
        RestrictToDomain
        RestrictToFilesystem
        RestrictToSubfolders
        ShowTextBox
    End Enum

    ''' <summary>
    ''' Each member has a FolderBrowserFolder counterpart of the same name, and the StartLocation
    ''' setter maps them by name.
    ''' </summary>
    Public Enum eStartLocation
        Desktop
        Favorites
        MyComputer
        MyDocuments
        MyPictures
        NetAndDialUpConnections
        NetworkNeighborhood
        Printers
        Recent
        SendTo
        StartMenu
        Templates
    End Enum

    ''' <summary>
    ''' These three settings are held here and copied to dlgFolder each time ShowDialog runs.
    ''' </summary>
    Private mStyle As System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles
    Private mStartLocation As System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder
    Private mDescription As String
    ''' <summary>
    ''' Holds the path chosen in the last ShowDialog call, or an empty string after a cancel.
    ''' </summary>
    Private mFilename As String

    Private dlgFolder As System.Windows.Forms.Design.FolderNameEditor.FolderBrowser

    Public Sub New()
        dlgFolder = New System.Windows.Forms.Design.FolderNameEditor.FolderBrowser()
    End Sub

    Public ReadOnly Property Filename() As String
        Get
            Return mFilename
        End Get
    End Property

    Public WriteOnly Property Style() As clsBrowseForFolder.eStyle
        Set(ByVal Value As clsBrowseForFolder.eStyle)
            ' A value outside the enum, such as CType(99, eStyle), falls to Case Else and becomes
            ' BrowseForEverything.
            Select Case Value
                Case clsBrowseForFolder.eStyle.BrowseForComputer
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.BrowseForComputer
                Case clsBrowseForFolder.eStyle.BrowseForEverything
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.BrowseForEverything
                Case clsBrowseForFolder.eStyle.BrowseForPrinter
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.BrowseForPrinter
                Case clsBrowseForFolder.eStyle.RestrictToDomain
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.RestrictToDomain
                Case clsBrowseForFolder.eStyle.RestrictToFilesystem
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.RestrictToFilesystem
                Case clsBrowseForFolder.eStyle.RestrictToSubfolders
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.RestrictToSubfolders
                Case clsBrowseForFolder.eStyle.ShowTextBox
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.ShowTextBox
                Case Else
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.BrowseForEverything
            End Select
        End Set
    End Property

    Public WriteOnly Property StartLocationFolder() As String
        Set(ByVal Value As String)
        End Set
    End Property

    Public WriteOnly Property StartLocation() As clsBrowseForFolder.eStartLocation
        Set(ByVal Value As clsBrowseForFolder.eStartLocation)
            ' A value outside the enum falls to Case Else and starts the dialog at the Desktop.
            Select Case Value
                Case clsBrowseForFolder.eStartLocation.Desktop
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Desktop
                Case clsBrowseForFolder.eStartLocation.Favorites
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Favorites
                Case clsBrowseForFolder.eStartLocation.MyComputer
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.MyComputer
                Case clsBrowseForFolder.eStartLocation.MyDocuments
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.MyDocuments
                Case clsBrowseForFolder.eStartLocation.MyPictures
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.MyPictures
                Case clsBrowseForFolder.eStartLocation.NetAndDialUpConnections
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.NetAndDialUpConnections
                Case clsBrowseForFolder.eStartLocation.NetworkNeighborhood
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.NetworkNeighborhood
                Case clsBrowseForFolder.eStartLocation.Printers
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Printers
                Case clsBrowseForFolder.eStartLocation.Recent
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Recent
                Case clsBrowseForFolder.eStartLocation.SendTo
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.SendTo
                Case clsBrowseForFolder.eStartLocation.StartMenu
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.StartMenu
                Case clsBrowseForFolder.eStartLocation.Templates
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Templates
                Case Else
                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Desktop
            End Select
        End Set
    End Property

    Public WriteOnly Property Description() As String
        Set(ByVal Value As String)
            ' In Visual Basic, comparing a String with Nothing treats Nothing as an empty string.
            ' So both Nothing and "" store the default text "Select Directory", and any other text
            ' is kept.
            If Value <> Nothing Then
                mDescription = Value
            Else
                mDescription = "Select Directory"
            End If
        End Set
    End Property

    Public Sub ShowDialog()
        ' The current field values are applied on every call, so a setter used between two calls
        ' takes effect on the next dialog.
        Dim dlgF As System.Windows.Forms.Design.FolderNameEditor.FolderBrowser = Me.dlgFolder
        dlgF.Description = Me.mDescription
        dlgF.Style = Me.mStyle
        dlgF.StartLocation = Me.mStartLocation
        ' Filename is read from DirectoryPath only when the dialog is confirmed. A cancel
        ' leaves Filename empty.
        If dlgF.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.mFilename = dlgF.DirectoryPath
        Else
            Me.mFilename = ""
        End If
    End Sub

End Class
