''' <summary>
''' Builds Word documents through COM automation: a stock file list that prints a folder tree, a
''' delivery memo that lists images in chosen columns, and a submission letter. Each entry point
''' starts Word with CreateObject. It adds a document from a template when the template file exists,
''' or a blank one otherwise, and leaves the Word window visible for the user. Template fields are
''' filled through officeBookmark, which writes only the bookmarks the template contains. Memo rows
''' are built by officeImageColumn from the DP_COLUMN indices. Each entry point catches errors from
''' Word or the file system and passes them to dpEx.
''' </summary>
Public Module dpOffice
    ''' <summary>
    ''' Column indices for the delivery memo. They index sColumns and sDefaults in officeWordDoc and
    ''' pick the field in officeImageColumn, and the memo loop runs from DP_COLUMN_SEQUENCE_NUMBER
    ''' to DP_COLUMN_COPYRIGHT, so the values must stay contiguous and in the same order as those
    ''' arrays.
    ''' </summary>
    Public Const DP_COLUMN_SEQUENCE_NUMBER As Int16 = 0
    Public Const DP_COLUMN_IMAGE_NAME As Int16 = 1
    Public Const DP_COLUMN_IMAGE_DESCRIPTION As Int16 = 2
    Public Const DP_COLUMN_IMAGE_CAPTION As Int16 = 3
    Public Const DP_COLUMN_CREDIT As Int16 = 4
    Public Const DP_COLUMN_COPYRIGHT As Int16 = 5

    ''' <summary>
    ''' Starts Word, adds a document, shows it in normal view, and writes the folder tree of sFolder
    ''' into it starting at level 0, which is the level that adds the title.
    ''' </summary>
    Public Function officePrintSFL(ByVal sFolder As String)
        Dim oWordApp As Word.Application
        Dim oWordDoc As Word.Document
        Dim oBookmark As Word.Bookmark
        Dim sFile As String

        sFile = ""


        Try
            'Start Word and open the document template.
            If oWordApp Is Nothing Then oWordApp = CreateObject("Word.Application")
            If System.IO.File.Exists(sFile) Then
                oWordDoc = oWordApp.Documents.Add(sFile)
            Else
                oWordDoc = oWordApp.Documents.Add()
            End If

            With oWordDoc
                .Activate()

                ' Word started through CreateObject runs hidden, so the document window is shown
                ' explicitly here.
                oWordDoc.ActiveWindow.Visible = True
                oWordDoc.ActiveWindow.View.Type = Word.WdViewType.wdNormalView


                If Not System.IO.Directory.Exists(sFolder) Then MsgBox("Folder: " & sFolder & " not found.")
                'Print the tree of all the folders and subfolders.
                officePrintTree(oWordDoc, sFolder, 0, )


            End With

        Catch ex As Exception
            dpEx(ex, "Creating SFL", True)
        End Try
    End Function

    ''' <summary>
    ''' Writes one line per folder, depth first, and recurses into each subfolder with iTabLevel one
    ''' higher. Folders at levels below iBoldLevels get their own bold 12-point paragraph. Deeper
    ''' folders are appended as plain text to the last paragraph.
    ''' </summary>
    Public Function officePrintTree(ByVal docref As Word.Document, ByVal sFolder As String, ByVal iTabLevel As Integer, Optional ByVal bPrintFiles As Boolean = False, Optional ByVal bIndent As Boolean = False, Optional ByVal iBoldLevels As Integer = 2)
        ' Instantiate a DirectoryInfo object for the specified directory.
        Dim diDirectory As New System.IO.DirectoryInfo(sFolder)
        Dim fiFile As System.IO.FileInfo
        Dim diDir As System.IO.DirectoryInfo
        Dim i As Integer
        Dim oNewPara As Word.Paragraph
        Dim sFile As String
        Dim sTabs As String
        Dim oBoldPara As Word.Paragraph

        Try


            ' Only the root call writes the centred 16-point bold title with the user name.
            If iTabLevel = 0 Then
                oNewPara = docref.Paragraphs.Add
                oNewPara.Range.Bold = 1
                oNewPara.Range.Font.Size = 16
                oNewPara.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
                oNewPara.Range.InsertBefore(dpLicense_Renamed.UserName & " Stock File List")
            End If

            If bIndent Then
                ' The loop runs from 0 to iTabLevel, so it adds iTabLevel + 1 tabs; for example,
                ' level 2 gets three tabs.
                For i = 0 To iTabLevel
                    sTabs = sTabs & vbTab
                Next
            Else
                sTabs = ""
            End If
            ' With the default iBoldLevels of 2, levels 0 and 1 become bold headings, each
            ' preceded by a blank line from the leading vbCrLf, while level 2 and deeper become
            ' plain lines.
            If iTabLevel < iBoldLevels Then
                oBoldPara = docref.Paragraphs.Add
                oBoldPara.Range.Font.Size = 12
                oBoldPara.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphLeft
                oBoldPara.Range.Bold = 1
                oBoldPara.Range.InsertBefore(vbCrLf & sTabs & System.IO.Path.GetFileName(sFolder))
            Else
                oBoldPara = docref.Paragraphs.Last
                ' The name is appended to the last paragraph with its own line break, and Bold is
                ' then cleared on that paragraph's whole range so the appended text is plain.
                oBoldPara.Range.InsertAfter(sTabs & System.IO.Path.GetFileName(sFolder) & vbCrLf)
                oBoldPara.Range.Bold = False
            End If

            If iTabLevel = 0 Then
                ' After the root heading, a line break at the end of the document separates the
                ' title block from the list.
                docref.Range.InsertAfter(vbCrLf)
            End If

            ' Files are listed only when bPrintFiles is True, each one tab deeper than its folder.
            If bPrintFiles Then
                For Each fiFile In diDirectory.GetFiles()
                    sFile = sTabs & vbTab & fiFile.Name & vbCrLf
                    docref.Range.InsertAfter(sFile)
                Next
            End If


            For Each diDir In diDirectory.GetDirectories
                ' Only the first three arguments are passed, so every subfolder runs with the
                ' defaults: no files, no indent, and bold only below level 2.
                officePrintTree(docref, diDir.FullName, iTabLevel + 1, )
            Next
        Catch ex As Exception
            ' An exception in one folder, such as access denied, is caught at that level, so that
            ' folder's remaining lines are lost but the caller's loop goes on with its sibling
            ' folders.
            dpEx(ex, "Walking tree for sfl with folder: " & sFolder, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the delivery memo: opens the memo template (or a blank document), writes the date
    ''' and the customer into the bookmarks of the same names, and lists the delivered images
    ''' with the columns chosen in the memo options. Word is left open for the user.
    ''' </summary>
    Public Function officeWordDoc(ByVal sMemo As String, ByVal cust As imageDB.Customer, ByVal images As SortedList)
        Dim oWordApp As Word.Application
        Dim oWordDoc As Word.Document
        ' Registry value names under the DeliveryMemo section, in DP_COLUMN order. sDefaults
        ' supplies the value used when a name was never saved, so by default only the image name
        ' and description columns are on.
        Dim sColumns() As String = {"SequenceNumber", "ImageName", "ImageDescription", "ImageCaption", "ImageCredit", "ImageCopyright"}
        Dim sDefaults() As String = {"0", "1", "1", "0", "0", "0"}
        Dim i As Integer, iCol As Integer
        Dim sLine As String
        Try
            ' Each call starts a separate Word instance.
            oWordApp = CreateObject("Word.Application")
            If System.IO.File.Exists(sMemo) Then
                oWordDoc = oWordApp.Documents.Add(sMemo)
            Else
                oWordDoc = oWordApp.Documents.Add()
            End If
            With oWordDoc
                .Activate()
                officeBookmark(oWordDoc, "Date", Now.ToLongDateString)
                If cust IsNot Nothing Then
                    officeBookmark(oWordDoc, "OrganizationName", cust.OrganizationName)
                    officeBookmark(oWordDoc, "ContactName", cust.ContactName)
                    officeBookmark(oWordDoc, "StreetAddress1", cust.StreetAddress1)
                    officeBookmark(oWordDoc, "StreetAddress2", cust.StreetAddress2)
                    officeBookmark(oWordDoc, "City", cust.City)
                    officeBookmark(oWordDoc, "State", cust.State)
                    officeBookmark(oWordDoc, "Code", cust.Code)
                    officeBookmark(oWordDoc, "Country", cust.Country)
                End If
                For Each img As clImage In images.Values
                    ' i numbers the images from 1 in the SortedList's key order and feeds the
                    ' sequence column.
                    i = i + 1
                    sLine = ""
                    For iCol = DP_COLUMN_SEQUENCE_NUMBER To DP_COLUMN_COPYRIGHT
                        ' A column is included only when Val of its setting equals 1. With no
                        ' saved settings, the row for the third image holds its title and its IPTC
                        ' headline, each followed by a tab.
                        If Val(GetSetting(dpLicense_Renamed.AppName, "DeliveryMemo", sColumns(iCol), sDefaults(iCol))) = 1 Then
                            sLine = sLine & officeImageColumn(img, iCol, i) & vbTab
                        End If
                    Next
                    ' InsertAfter on the whole document range appends each row after the
                    ' template's content. Each row keeps a trailing tab before its line break.
                    .Range.InsertAfter(sLine & vbCrLf)
                Next
                .ActiveWindow.Visible = True
            End With
        Catch ex As Exception
            dpEx(ex, "Creating delivery memo from: " & sMemo, True)
        End Try
    End Function

    ''' <summary>
    ''' Opens the submission letter template, relative to the template folder, with the date and
    ''' the user's name in its bookmarks. Word is left open for the user.
    ''' </summary>
    Public Function officeSubmission(ByVal sDoc As String, ByVal cust As imageDB.Customer)
        Dim oWordApp As Word.Application
        Dim oWordDoc As Word.Document
        ' Path.Combine returns sDoc unchanged when it is already a rooted path.
        Dim sFile As String = System.IO.Path.Combine(dpSettings_Renamed.sTemplateDir, sDoc)
        Try
            oWordApp = CreateObject("Word.Application")
            If System.IO.File.Exists(sFile) Then
                oWordDoc = oWordApp.Documents.Add(sFile)
            Else
                oWordDoc = oWordApp.Documents.Add()
            End If
            oWordDoc.Activate()
            officeBookmark(oWordDoc, "Date", Now.ToLongDateString)
            officeBookmark(oWordDoc, "UserName", dpLicense_Renamed.UserName)
            ' Without a customer, the OrganizationName bookmark keeps its template text.
            If cust IsNot Nothing Then officeBookmark(oWordDoc, "OrganizationName", cust.OrganizationName)
            oWordDoc.ActiveWindow.Visible = True
        Catch ex As Exception
            dpEx(ex, "Creating submission letter from: " & sFile, True)
        End Try
    End Function

    ''' <summary>
    ''' Names missing from the template are skipped silently, so a template may carry any subset of
    ''' the bookmarks.
    ''' </summary>
    Private Sub officeBookmark(ByVal docref As Word.Document, ByVal sName As String, ByVal sText As String)
        If docref.Bookmarks.Exists(sName) Then docref.Bookmarks.Item(sName).Range.Text = sText
    End Sub

    Private Function officeImageColumn(ByVal img As clImage, ByVal iCol As Integer, ByVal iSequence As Integer) As String
        Dim iptc As imageDB.IPTCData = Nothing
        ' iptc stays Nothing when the image has no metadata object.
        If img.Meta IsNot Nothing Then iptc = img.Meta.IPTC
        Select Case iCol
            ' The sequence number and title need no metadata, so they are returned before the IPTC
            ' check.
            Case DP_COLUMN_SEQUENCE_NUMBER : Return CStr(iSequence)
            Case DP_COLUMN_IMAGE_NAME : Return img.sTitle
        End Select
        ' Without IPTC data, every metadata column is an empty string, which keeps the
        ' tab-separated columns of the row aligned.
        If iptc Is Nothing Then Return ""
        Select Case iCol
            Case DP_COLUMN_IMAGE_DESCRIPTION : Return iptc.Headline
            Case DP_COLUMN_IMAGE_CAPTION : Return iptc.Caption
            Case DP_COLUMN_CREDIT : Return iptc.Credit
            ' Case Else covers DP_COLUMN_COPYRIGHT and any other index.
            Case Else : Return iptc.Copyright
        End Select
    End Function

End Module
