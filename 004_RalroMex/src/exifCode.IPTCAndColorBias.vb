' Writes an image's metadata into IPTC tags and works out a per-camera colour bias from EXIF
' values. IPTCWriteTags drives a DPEXIFLib control: it writes the fixed fields in guarded groups,
' then hands keywords and categories to IPTCUpdateKeywords and IPTCUpdateCategories, which clear
' their repeating tag before inserting the current list. IPTCSaveFile saves the control's content
' to a temporary file, closes the control and moves that file over the target, so it belongs after
' the tag writes. exifTransferMetaData fills an Atalasoft IptcCollection through iptcUpdateATag,
' using the same dataset numbers under record 2. GetCameraColorBias needs only the EXIF block and
' shares no state with the IPTC routines.
Partial Public Module exifCode

#Region " IPTC "

    ''' <summary>
    ''' Returns False if any guarded group threw, but each group has its own Try, so a failure in
    ''' one group still lets the later groups run. With bSync set, the fixed fields are skipped and
    ''' only keywords and categories are rewritten. With bUpdate set, each new value is copied into
    ''' oldEStruct right after its tag is written, so oldEStruct ends up matching what went to the
    ''' control.
    ''' </summary>
    Public Function IPTCWriteTags(ByRef mod_ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal oldEStruct As imageDB.ImageMetaData, ByVal newEStruct As imageDB.ImageMetaData, ByVal bBatchAdd As Boolean, Optional ByVal bSync As Boolean = False, Optional ByVal bUpdate As Boolean = False) As Boolean
        Dim bOK As Boolean = True
        If Not bSync Then
            Try
                ' Gives the old side an empty IPTC record so the comparisons below have a value to
                ' read; newEStruct.IPTC is used without any such check.
                If oldEStruct.IPTC Is Nothing Then
                    oldEStruct.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
                End If
                IPTCModifyTag(mod_ctlexif, 5, oldEStruct.IPTC.Object_Name, newEStruct.IPTC.Object_Name, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Object_Name = newEStruct.IPTC.Object_Name
                IPTCModifyTag(mod_ctlexif, 10, oldEStruct.IPTC.Urgency, newEStruct.IPTC.Urgency, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Urgency = newEStruct.IPTC.Urgency
                IPTCModifyTag(mod_ctlexif, 15, oldEStruct.IPTC.Category, newEStruct.IPTC.Category, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Category = newEStruct.IPTC.Category
            Catch axc As Exception
                bOK = False
                DP.dpEx(axc, "Failure setting initial IPTC tags", True)
            End Try

            Try
                IPTCModifyTag(mod_ctlexif, 40, oldEStruct.IPTC.Special_Instructions, newEStruct.IPTC.Special_Instructions, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Special_Instructions = newEStruct.IPTC.Special_Instructions

            Catch ayc As Exception
                bOK = False
                DP.dpEx(ayc, "Failure setting Special instruction tag", True)
            End Try
            Try
                ' Both dates empty: the date and time are derived from EXIF DateTime when one
                ' exists, written, then cleared from newEStruct. Otherwise the pair is written
                ' only when the new date and time are both set; for example, an old date with an
                ' empty new date leaves both tags untouched.
                If oldEStruct.IPTC.Creation_Date = "" And newEStruct.IPTC.Creation_Date = "" Then
                    If Not oldEStruct.EXIF Is Nothing AndAlso oldEStruct.EXIF.DateTime <> "" Then
                        IPTCSetDateTime(DP.dpMakeDate(oldEStruct.EXIF.DateTime), newEStruct)
                    End If
                    IPTCModifyTag(mod_ctlexif, 55, oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd)
                    If bUpdate Then oldEStruct.IPTC.Creation_Date = newEStruct.IPTC.Creation_Date
                    IPTCModifyTag(mod_ctlexif, 60, oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd)
                    If bUpdate Then oldEStruct.IPTC.Creation_Time = newEStruct.IPTC.Creation_Time

                    ' Clearing here means the caller's new record does not carry the derived date
                    ' and time, although oldEStruct keeps them when bUpdate is set.
                    newEStruct.IPTC.Creation_Date = ""
                    newEStruct.IPTC.Creation_Time = ""
                ElseIf newEStruct.IPTC.Creation_Date <> "" And newEStruct.IPTC.Creation_Time <> "" Then
                    IPTCModifyTag(mod_ctlexif, 55, oldEStruct.IPTC.Creation_Date, newEStruct.IPTC.Creation_Date, bBatchAdd)
                    If bUpdate Then oldEStruct.IPTC.Creation_Date = newEStruct.IPTC.Creation_Date
                    IPTCModifyTag(mod_ctlexif, 60, oldEStruct.IPTC.Creation_Time, newEStruct.IPTC.Creation_Time, bBatchAdd)
                    If bUpdate Then oldEStruct.IPTC.Creation_Time = newEStruct.IPTC.Creation_Time
                End If

            Catch ex As Exception
                bOK = False
                DP.dpEx(ex, "Failure date & time IPTC tags", True)
            End Try

            Try
                IPTCModifyTag(mod_ctlexif, 80, oldEStruct.IPTC.Byline, newEStruct.IPTC.Byline, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Byline = newEStruct.IPTC.Byline
                IPTCModifyTag(mod_ctlexif, 85, oldEStruct.IPTC.ByTitle, newEStruct.IPTC.ByTitle, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.ByTitle = newEStruct.IPTC.ByTitle
                IPTCModifyTag(mod_ctlexif, 90, oldEStruct.IPTC.City, newEStruct.IPTC.City, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.City = newEStruct.IPTC.City
                IPTCModifyTag(mod_ctlexif, 95, oldEStruct.IPTC.State, newEStruct.IPTC.State, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.State = newEStruct.IPTC.State
                IPTCModifyTag(mod_ctlexif, 100, oldEStruct.IPTC.Country_0, newEStruct.IPTC.Country_0, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Country_0 = newEStruct.IPTC.Country_0
                IPTCModifyTag(mod_ctlexif, 101, oldEStruct.IPTC.Country_1, newEStruct.IPTC.Country_1, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Country_1 = newEStruct.IPTC.Country_1

                IPTCModifyTag(mod_ctlexif, 103, oldEStruct.IPTC.Transref, newEStruct.IPTC.Transref, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Transref = newEStruct.IPTC.Transref

                IPTCModifyTag(mod_ctlexif, 105, oldEStruct.IPTC.Headline, newEStruct.IPTC.Headline, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Headline = newEStruct.IPTC.Headline

                IPTCModifyTag(mod_ctlexif, 110, oldEStruct.IPTC.Credit, newEStruct.IPTC.Credit, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Credit = newEStruct.IPTC.Credit

                IPTCModifyTag(mod_ctlexif, 115, oldEStruct.IPTC.Source, newEStruct.IPTC.Source, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Source = newEStruct.IPTC.Source

                IPTCModifyTag(mod_ctlexif, 116, oldEStruct.IPTC.Copyright, newEStruct.IPTC.Copyright, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Copyright = newEStruct.IPTC.Copyright

                IPTCModifyTag(mod_ctlexif, 120, oldEStruct.IPTC.Caption, newEStruct.IPTC.Caption, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Caption = newEStruct.IPTC.Caption

                IPTCModifyTag(mod_ctlexif, 122, oldEStruct.IPTC.Caption_Writer, newEStruct.IPTC.Caption_Writer, bBatchAdd)
                If bUpdate Then oldEStruct.IPTC.Caption_Writer = newEStruct.IPTC.Caption_Writer
            Catch ax As Exception
                bOK = False
                DP.dpEx(ax, "Failure setting user supplied IPTC tags", True)
            End Try
        End If

        ' Runs whether or not bSync is set, so a sync still replaces keywords and categories.
        Try
            IPTCUpdateKeywords(mod_ctlexif, newEStruct, bBatchAdd, bSync, bUpdate, oldEStruct)
            IPTCUpdateCategories(mod_ctlexif, newEStruct, bBatchAdd, bSync, bUpdate, oldEStruct)
        Catch ayx As Exception
            bOK = False
            DP.dpEx(ayx, "Failure updating Keywords and Categories IPTC tags", True)
        End Try

        Return bOK
    End Function

    ''' <summary>
    ''' Outside a plain batch add (bBatchAdd False, or bSync True), every existing keyword tag is
    ''' deleted before the list is inserted. In a batch add without sync, the old keywords stay and
    ''' the list is appended. Errors are logged here and not rethrown, so IPTCWriteTags still
    ''' reports success. When bUpdate is True, eOldMeta has to be supplied because each inserted
    ''' keyword is added to it.
    ''' </summary>
    Public Sub IPTCUpdateKeywords(ByVal mod_ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal eMeta As imageDB.ImageMetaData, ByVal bBatchAdd As Boolean, ByVal bSync As Boolean, Optional ByVal bUpdate As Boolean = False, Optional ByVal eOldMeta As imageDB.ImageMetaData = Nothing)
        Dim iRet As Integer
        Dim b As Boolean
        Dim iTagCode As Integer
        Try
            If Not bBatchAdd OrElse bSync Then
                ' A nonzero result means the control is positioned on a tag; zero means there are
                ' no tags and the loop is skipped.
                b = (mod_ctlexif.IPTCFirstTag <> 0)
                While b
                    iTagCode = mod_ctlexif.IPTCGetTagCode
                    If iTagCode = 25 Then ' keywords tag
                        ' After a delete the cursor is not advanced separately; the delete's
                        ' return value alone decides whether another tag remains to inspect.
                        b = (mod_ctlexif.IPTCDeleteTag <> 0)
                    Else
                        b = (mod_ctlexif.IPTCNextTag <> 0)
                    End If
                End While
            End If
            ' Inserts follow the order of eMeta.Keywords, so repeated tags come out in list order.
            For Each oKey As imageDB.Keyword In eMeta.Keywords
                iRet = mod_ctlexif.IPTCInsertTag(25, oKey.KeywordName)
                If bUpdate Then eOldMeta.AddKeyword(oKey, False, False)
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Error Updating keywords", False)
        End Try
    End Sub

    ''' <summary>
    ''' Same clear-then-insert pattern as IPTCUpdateKeywords, applied to the category dataset, with
    ''' each step logged. Errors are logged and swallowed here too.
    ''' </summary>
    Public Sub IPTCUpdateCategories(ByVal mod_ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal eMeta As imageDB.ImageMetaData, ByVal bBatchAdd As Boolean, ByVal bSync As Boolean, Optional ByVal bUpdate As Boolean = False, Optional ByVal eOldMeta As imageDB.ImageMetaData = Nothing)
        Dim iRet As Integer
        Dim b As Boolean
        Dim iTagCode As Integer
        Try
            DP.dpLog("Updating " & eMeta.Categories.Count.ToString & " categories for image: " & eMeta.FullPath, "", False)
            If Not bBatchAdd OrElse bSync Then
                b = (mod_ctlexif.IPTCFirstTag <> 0)
                While b
                    iTagCode = mod_ctlexif.IPTCGetTagCode
                    If iTagCode = 20 Then ' categories tag
                        b = (mod_ctlexif.IPTCDeleteTag <> 0)
                    Else
                        b = (mod_ctlexif.IPTCNextTag <> 0)
                    End If
                End While
            End If
            For Each oCat As imageDB.Category In eMeta.Categories
                DP.dpLog("Inserting category: " & oCat.IPTCCategoryPath & " for image: " & eMeta.FullPath, "", False)
                ' This path writes IPTCCategoryPath, while exifTransferMetaData writes
                ' CategoryName for the same dataset.
                iRet = mod_ctlexif.IPTCInsertTag(20, oCat.IPTCCategoryPath)
                If bUpdate Then eOldMeta.AddCategory(oCat, False, False)
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Failed to update categories", False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the SaveAs result, where zero is failure. When SaveAs fails, the original file is
    ''' left as it was and the control stays open. When it succeeds, the control is closed before
    ''' the temporary file replaces the original and the file date is nudged. A failure during the
    ''' move resets the result to zero.
    ''' </summary>
    Public Function IPTCSaveFile(ByVal cEXIF As DPEXIFLib.DPEXIFCtrl, ByVal sFileName As String) As Integer
        Dim iRet As Integer
        Dim sTempFile As String
        sTempFile = DP.dpLocalTempFile(sFileName)
        iRet = cEXIF.SaveAs(sTempFile)
        If iRet = 0 Then
            DP.dpLog("Unable to save IPTC info for file: " & sFileName & ". Unable to create temporary file. Original image untouched.", "", True)
        Else
            Call cEXIF.Close()
            Try
                Call dpUtil.Files.SafeMove(sTempFile, sFileName, False, True)
                Call dpUtil.Files.NudgeDate(sFileName)
            Catch ex As Exception
                ' Forces a failure result even though SaveAs succeeded, so callers can tell the
                ' original was not replaced.
                iRet = 0
                Call DP.dpEx(ex, "Failed to update image: " & sFileName & " with IPTC information.", True)
            End Try
        End If
        Return iRet
    End Function

#Region " Atalasoft IPTC EVal "

    ' This sub transfers the meta data of imageDP to the tMetaData collection (Atalasoft)
    ' Which is used for saving
    Public Sub exifTransferMetaData(ByRef cImage As clImage, ByRef tMetaData As Atalasoft.Imaging.Metadata.IptcCollection)
        ' tMetaData is ByRef, so when the caller passes Nothing a new collection is created and
        ' handed back.
        Dim dpMData As RalroMex.imageDB.ImageMetaData = cImage.Meta

        Dim oKey As imageDB.Keyword
        Dim oCat As imageDB.Category
        If tMetaData Is Nothing Then
            'The DP compatible collection
            tMetaData = New Atalasoft.Imaging.Metadata.IptcCollection
        End If
        ' All twenty fixed fields are written unconditionally, including Originating_Program,
        ' which IPTCWriteTags does not touch; empty strings are written too.
        iptcUpdateATag(tMetaData, 5, dpMData.IPTC.Object_Name)
        iptcUpdateATag(tMetaData, 10, dpMData.IPTC.Urgency)
        iptcUpdateATag(tMetaData, 15, dpMData.IPTC.Category)
        iptcUpdateATag(tMetaData, 40, dpMData.IPTC.Special_Instructions)
        iptcUpdateATag(tMetaData, 55, dpMData.IPTC.Creation_Date)
        iptcUpdateATag(tMetaData, 60, dpMData.IPTC.Creation_Time)
        iptcUpdateATag(tMetaData, 65, dpMData.IPTC.Originating_Program)
        iptcUpdateATag(tMetaData, 80, dpMData.IPTC.Byline)
        iptcUpdateATag(tMetaData, 85, dpMData.IPTC.ByTitle)
        iptcUpdateATag(tMetaData, 90, dpMData.IPTC.City)
        iptcUpdateATag(tMetaData, 95, dpMData.IPTC.State)
        iptcUpdateATag(tMetaData, 100, dpMData.IPTC.Country_0)
        iptcUpdateATag(tMetaData, 101, dpMData.IPTC.Country_1)
        iptcUpdateATag(tMetaData, 103, dpMData.IPTC.Transref)
        iptcUpdateATag(tMetaData, 105, dpMData.IPTC.Headline)
        iptcUpdateATag(tMetaData, 110, dpMData.IPTC.Credit)
        iptcUpdateATag(tMetaData, 115, dpMData.IPTC.Source)
        iptcUpdateATag(tMetaData, 116, dpMData.IPTC.Copyright)
        iptcUpdateATag(tMetaData, 120, dpMData.IPTC.Caption)
        iptcUpdateATag(tMetaData, 122, dpMData.IPTC.Caption_Writer)
        If dpMData.Keywords.Count > 0 Then
            Dim iKey As Integer = 0
            For Each oKey In dpMData.Keywords
                ' Each keyword gets its own index, starting at 0, so the first goes to (25, 0),
                ' the second to (25, 1) and so on, rather than overwriting one slot.
                iptcUpdateATag(tMetaData, 25, oKey.KeywordName, iKey)
                iKey = iKey + 1
            Next
        End If

        If dpMData.Categories.Count > 0 Then
            Dim iCat As Integer = 0
            For Each oCat In dpMData.Categories
                ' Categories follow the same indexing as keywords, starting at 0 for dataset 20.
                iptcUpdateATag(tMetaData, 20, oCat.CategoryName, iCat)
                iCat = iCat + 1
            Next
        End If
    End Sub

    'simply sets a tag, adding it when it is missing
    Public Sub iptcUpdateATag(ByVal tMetaData As Atalasoft.Imaging.Metadata.IptcCollection, ByVal id As Integer, ByVal sData As String, Optional ByVal iIndex As Integer = 0)
        Dim iptctag As Atalasoft.Imaging.Metadata.IptcTag
        Try
            ' Looks a tag up by dataset number and repeat index. A missing tag is added under
            ' record 2; an existing one has its data overwritten. Any exception is swallowed, so a
            ' tag that fails is silently left out.
            If tMetaData.LookupTag(id, iIndex) Is Nothing Then
                tMetaData.Add(New Atalasoft.Imaging.Metadata.IptcTag(2, id, iIndex, sData))
            Else
                iptctag = tMetaData.LookupTag(id, iIndex)
                iptctag.Data = sData
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region


#End Region

#Region " ColorBias "

    'gets the Camera color bias data
    ':: Used to tell us how to rate (color bias) an image when we first encounter it
    Structure BiasArray
        ''' <summary>
        ''' Bias holds the rating values per channel and Default holds the white-balance defaults
        ''' that GetCameraColorBias later scales. Both constructors start each Bias and its Default
        ''' at the same value.
        ''' </summary>
        Dim RBias, GBias, BBias As Single
        Dim RDefault, GDefault, BDefault As Single
        Sub New(ByVal initalVal As Single)
            RBias = initalVal
            GBias = initalVal
            BBias = initalVal
            RDefault = initalVal
            GDefault = initalVal
            BDefault = initalVal
        End Sub
        Sub New(ByVal initalr As Single, ByVal initalg As Single, ByVal initalb As Single)
            RBias = initalr
            GBias = initalg
            BBias = initalb
            RDefault = initalr
            GDefault = initalg
            BDefault = initalb
        End Sub
    End Structure


    'Default constant maximum non factory Camera compatible bias value
    Private Const DEFAULT_BIAS As Single = 1.5

    ''' <summary>
    ''' Starts every channel at 1.0, applies per-model overrides, scales the red and blue defaults
    ''' by white-balance mode, then shifts them by WBAdj. Worked D70 case: RDefault 1.4 and BDefault
    ''' 1.1; "Shade" gives 1.722 and 0.902; WBAdj 2 gives an offset of 0.06, ending at about 1.662
    ''' and 0.962 in Single precision.
    ''' </summary>
    Public Function GetCameraColorBias(ByVal estruct As imageDB.imagemetadata) As BiasArray
        Dim bias As New BiasArray(1.0!, 1.0!, 1.0!)
        Dim izBias As Single
        With bias
            ' Model strings must match exactly, case included; each camera is listed in both its
            ' short and its brand-prefixed form. Any other model keeps 1.0 everywhere.
            ' estruct.EXIF must not be Nothing.
            Select Case estruct.EXIF.Model
                Case "PowerShot 600", "Canon PowerShot 600"
                    .RBias = 1.137
                    .GBias = 1.257
                Case "PowerShot A5", "Canon PowerShot A5"
                    .RBias = 1.5842
                    .GBias = 1.2966
                    .BBias = 1.0419
                Case "D1", "NIKON D1"
                    .RBias = 1.0
                    .BBias = 1.0
                Case "D1H", "NIKON D1H"
                    .RBias = 1.0
                    .BBias = 1.0
                    ' Same as D1 except for the red and blue defaults, which here start well away
                    ' from 1.0 before white balance is applied.
                    .RDefault = 2.4
                    .BDefault = 1.22
                Case "D1X", "NIKON D1X"
                    .RBias = 1.0
                    .BBias = 1.0
                    .RDefault = 2.4
                    .BDefault = 1.22
                Case "D100", "NIKON D100"
                    ' Values derive from DEFAULT_BIAS (1.5): for D100, RBias, BBias and RDefault
                    ' are 1.4 and BDefault is 1.2. Green stays 1.0 for every model that does not
                    ' set it.
                    .RBias = DEFAULT_BIAS - 0.1
                    .BBias = DEFAULT_BIAS - 0.1
                    .RDefault = DEFAULT_BIAS - 0.1
                    .BDefault = DEFAULT_BIAS - 0.3
                Case "D2H", "NIKON D2H", "D2X", "NIKON D2X", "D2HS", "NIKON D2HS"
                    .RBias = DEFAULT_BIAS - 0.3
                    .BBias = DEFAULT_BIAS - 0.3
                    .RDefault = DEFAULT_BIAS - 0.3
                    .BDefault = DEFAULT_BIAS - 0.5
                Case "D70", "NIKON D70"
                    .RBias = DEFAULT_BIAS - 0.3
                    .BBias = DEFAULT_BIAS - 0.4
                    .RDefault = DEFAULT_BIAS - 0.1
                    .BDefault = DEFAULT_BIAS - 0.4
                Case "Canon EOS-1D", "Canon EOS-1D Mark II", "Canon EOS 20D"
                    .RBias = 2.0
                    .BBias = DEFAULT_BIAS - 0.2
                    .RDefault = 1.0         '  Daylight white balance
                    .BDefault = 1.0
                Case "Canon EOS-1Ds", "Canon EOS-1DS"
                    .RBias = 2.04
                    .GBias = 1.2
                    .BBias = 1.32
                    .RDefault = 1.0
                    .GDefault = 1.0
                    .BDefault = 1.0
            End Select

            ' The white-balance text is trimmed and upper-cased first, so "  auto " matches
            ' "AUTO".
            Select Case UCase(Trim(estruct.EXIF.WB))
                Case "SUNNY"
                    .RDefault = 1.02! * .RDefault
                Case "FLASH"
                    .RDefault = 1.03! * .RDefault
                    .BDefault = 0.97! * .BDefault
                Case "AUTO"
                    .RDefault = 1.03! * .RDefault
                    .BDefault = 0.98! * .BDefault
                Case "SHADE", "SHADY"
                    .RDefault = 1.23! * .RDefault
                    .BDefault = 0.82! * .BDefault
                Case "OVERCAST", "CLOUDY"
                    .RDefault = 1.07! * .RDefault
                    .BDefault = 0.91! * .BDefault
                Case "FLUORESCENT"
                    .RDefault = 0.88! * .RDefault
                    .BDefault = 1.69! * .BDefault
                Case "INCANDESCENT"
                    .RDefault = 0.63! * .RDefault
                    .BDefault = 1.61! * .BDefault
                ' An empty or unrecognised mode gets the same red factor as SUNNY (1.02) plus a
                ' 0.98 blue factor.
                Case Else
                    .RDefault = 1.02! * .RDefault
                    .BDefault *= 0.98!
            End Select

            ' Each WBAdj unit moves 0.03 from red to blue in the defaults; a negative WBAdj moves
            ' it the other way. Bias values are left unchanged.
            If estruct.EXIF.WBAdj <> 0 Then
                izBias = estruct.EXIF.WBAdj * 0.03!
                .RDefault -= izBias
                .BDefault += izBias
            End If
        End With

        Return bias
    End Function


#End Region

End Module
