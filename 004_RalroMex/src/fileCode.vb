''' <summary>
''' Collects the program's file-system helpers: a shell folder picker, recycle-bin deletion, saving
''' and loading combo-box lists as text files under the working directory's "lists" folder, turning
''' %-token patterns into names from image EXIF dates, gathering image files from folders, and
''' bulk-renaming images with a prefix and sequence number. The folder picker works through module
''' state: callers set the b* option fields (folderBrowseSetDefaults gives a standard set), call
''' folderBrowse, then read folderName and successful. List writing and reading are a matched pair
''' around the "...add to list" entry: writing drops it and reading can add it back. Renaming keeps
''' its prefix and next number in a dpinfo.txt file inside the image folder, so a later run
''' continues from where the last one stopped.
''' </summary>
Public Module fileCode

    ''' <summary>
    ''' Field order matches the BROWSEINFO layout that SHBrowseForFolder reads; pointer fields hold
    ''' raw addresses as Integer, as folderBrowse does for the title.
    ''' </summary>
    Private Structure BrowseInfo
        Dim hWndOwner As Integer
        Dim Root As Integer
        Dim folderNamePtr As Integer
        Dim title As Integer
        Dim Flags As Integer
        Dim callbackPtr As Integer
        Dim callbackParam As Integer
        Dim iImage As Integer
    End Structure

    ''' <summary>
    ''' FO_* values pick the operation in SHFILEOPSTRUCT.wFunc, while FOF_* values are bit flags
    ''' combined with Or into fFlags.
    ''' </summary>
    Public Const FO_MOVE As Integer = &H1
    Public Const FO_COPY As Integer = &H2
    Public Const FO_DELETE As Integer = &H3
    Public Const FO_RENAME As Integer = &H4
    Public Const FOF_MULTIDESTFILES As Integer = &H1
    Public Const FOF_CONFIRMMOUSE As Integer = &H2
    Public Const FOF_SILENT As Integer = &H4
    Public Const FOF_RENAMEONCOLLISION As Integer = &H8
    Public Const FOF_NOCONFIRMATION As Integer = &H10
    Public Const FOF_WANTMAPPINGHANDLE As Integer = &H20
    Public Const FOF_CREATEPROGRESSDLG As Integer = &H0
    Public Const FOF_ALLOWUNDO As Integer = &H40
    Public Const FOF_FILESONLY As Integer = &H80
    Public Const FOF_SIMPLEPROGRESS As Integer = &H100
    Public Const FOF_NOCONFIRMMKDIR As Integer = &H200
    ''' <summary>
    ''' BIF_* values are single bits that GetFlags adds into BrowseInfo.Flags; adding gives the same
    ''' result as Or because each bit is added at most once.
    ''' </summary>
    Private Const BIF_BROWSEFORCOMPUTER As Short = &H1000S
    Private Const BIF_BROWSEFORPRINTER As Short = &H2000S
    Private Const BIF_BROWSEINCLUDEFILES As Short = &H4000S
    Private Const BIF_DONTGOBELOWDOMAIN As Short = &H2S
    Private Const BIF_EDITBOX As Short = &H10S
    Private Const BIF_RETURNFSANCESTORS As Short = &H8S
    Private Const BIF_RETURNONLYFSDIRS As Short = &H1S
    Private Const BIF_STATUSTEXT As Short = &H4S
    Private Const BIF_VALIDATE As Short = &H20S

    ''' <summary>
    ''' Passed ByRef to the ANSI SHFileOperationA. The shell reads pFrom as a list ended by two
    ''' nulls, which is why fileRecycle appends a vbNullChar before the string's own terminator.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Dim hwnd As Integer
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Boolean
        Dim hNameMappings As Integer
        Dim lpszProgressTitle As String
    End Structure

    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer

    Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer

    Private Declare Function SHBrowseForFolder Lib "shell32" (ByRef bi As BrowseInfo) As Integer
    Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal itemID As Integer, ByVal path As String) As Integer

    ''' <summary>
    ''' Options that GetFlags reads on every folderBrowse call; they persist between calls until
    ''' changed or reset by folderBrowseSetDefaults.
    ''' </summary>
    Public bComputer As Boolean, bPrinter As Boolean, bFiles As Boolean
    Public bNotBelowDomain As Boolean, bEdit As Boolean, bAncestors As Boolean
    ''' <summary>
    ''' folderName and successful hold the outcome of the most recent folderBrowse; folderName
    ''' changes only when a folder was chosen.
    ''' </summary>
    Public bDirectories As Boolean, bValidate As Boolean, folderName As String
    Public successful As Boolean

    'mDFstrings is a set of strings to search for in filing patterns
    Private Const DP_FILE_YEAR As String = "%Y"
    ''' <summary>
    ''' Tokens that fileNamePattern replaces. Matching is binary and case-sensitive, so %Y
    ''' (four-digit year) and %y (two-digit year) are different tokens, and so are %S and %s.
    ''' </summary>
    Private Const DP_FILE_TWO_YEAR As String = "%y"
    Private Const DP_FILE_MONTH As String = "%M"
    Private Const DP_FILE_DAY As String = "%D"
    Private Const DP_FILE_HOUR As String = "%H"
    Private Const DP_FILE_MINUTE As String = "%N"
    Private Const DP_FILE_SECOND As String = "%S"
    Private Const DP_FILE_SUB_SECOND As String = "%s"
    Private Const DP_FILE_SHORT_NAME As String = "%F"

    Private sTestFile As String

    'Indicates whether a file is read only
    Public Function IsReadOnly(ByVal sFileName As String) As Boolean
        ' Only the ReadOnly bit is tested; other attributes such as Hidden or System do not affect
        ' the result.
        Dim fi As New System.IO.FileInfo(sFileName)
        If fi.Attributes And System.IO.FileAttributes.ReadOnly Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Shows the shell folder picker owned by hwnd, with windowTitle as the prompt. successful is
    ''' cleared first, so a cancelled dialog leaves it False.
    ''' </summary>
    Public Sub folderBrowse(ByRef hwnd As Integer, ByRef windowTitle As String)

        successful = False

        Dim lpIDList As Integer
        Dim BI As BrowseInfo
        Dim titlePtr As IntPtr = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(windowTitle)
        With BI
            .hWndOwner = hwnd
            ' The title is copied to unmanaged memory, which gives the dialog a pointer to the
            ' title text that stays valid until the dialog closes.
            .title = titlePtr.ToInt32()
            ' The flags reflect the module options as they stand at this moment, so set them
            ' before calling.
            .Flags = GetFlags
        End With
        lpIDList = SHBrowseForFolder(BI)
        ' The title is freed only after the modal dialog has returned and no longer reads it.
        System.Runtime.InteropServices.Marshal.FreeHGlobal(titlePtr)
        ' A zero ID list means no folder was chosen; in that case folderName keeps its previous
        ' value.
        If lpIDList Then
            ' 260 characters is the path buffer size that SHGetPathFromIDList fills and ends with
            ' a null.
            folderName = Space(260)
            SHGetPathFromIDList(lpIDList, folderName)
            ' Cuts the text at the first null, e.g. "C:\Photos" + null + padding spaces becomes
            ' "C:\Photos".
            folderName = Left(folderName, InStr(folderName, vbNullChar) - 1)
            successful = True

        End If

    End Sub
    ''' <summary>
    ''' Builds BrowseInfo.Flags from the module options; with the defaults (bNotBelowDomain and
    ''' bDirectories) the result is &amp;H2 + &amp;H1 = 3.
    ''' </summary>
    Private Function GetFlags() As Integer
        Dim flags As Integer
        If bComputer Then flags = flags + BIF_BROWSEFORCOMPUTER
        If bPrinter Then flags = flags + BIF_BROWSEFORPRINTER
        If bFiles Then flags = flags + BIF_BROWSEINCLUDEFILES
        If bNotBelowDomain Then flags = flags + BIF_DONTGOBELOWDOMAIN
        If bEdit Then flags = flags + FOF_NOCONFIRMATION
        If bAncestors Then flags = flags + BIF_RETURNFSANCESTORS
        If bDirectories Then flags = flags + BIF_RETURNONLYFSDIRS
        GetFlags = flags
    End Function

    ''' <summary>
    ''' Defaults limit the picker to file-system folders and keep it from going below the domain
    ''' level.
    ''' </summary>
    Public Sub folderBrowseSetDefaults()
        bComputer = False
        bPrinter = False
        bFiles = False
        bNotBelowDomain = True
        bEdit = False
        bAncestors = False
        bDirectories = True
        bValidate = True
    End Sub

    ''' <summary>
    ''' "Base" sets the tree's root and "Current" sets its selection; any other sType changes
    ''' nothing. If the assignment throws, the error is reported and the root falls back to the
    ''' drives view.
    ''' </summary>
    Public Sub setDirTree(ByRef sPath As String, ByRef sType As String)
        Try
            Select Case sType
                Case "Base"
                    fMain.ctlDirTree.BaseFolder.PathName = sPath
                Case "Current"
                    fMain.ctlDirTree.SelectedFolder.PathName = sPath
            End Select
        Catch ex As Exception
            dpEx(ex, "Unable to set " & sType & " of folder tree to: " & sPath, True)
            fMain.ctlDirTree.BaseFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDrives

        End Try

    End Sub
    ''' <summary>
    ''' Returns the tree's selected folder path, or "" if reading it raises an error.
    ''' </summary>
    Public Function getDirTree() As String
        On Error GoTo bail
        getDirTree = fMain.ctlDirTree.SelectedFolder.PathName

        Exit Function
bail:
        getDirTree = ""
    End Function
    ''' <summary>
    ''' Sends a single file or folder to the recycle bin through a shell delete with undo allowed,
    ''' and returns SHFileOperation's result, where 0 means success.
    ''' </summary>
    Public Function fileRecycle(ByRef sFilename As String, ByRef bConfirm As Boolean) As Short
        Dim sTemp As String
        Dim SHFile As SHFILEOPSTRUCT
        Try
            ' A trailing backslash is dropped so a folder path names the folder itself, e.g.
            ' "C:\Old\" becomes "C:\Old" + null.
            If Right(sFilename, 1) = "\" Then
                sTemp = sFilename.Substring(0, Len(sFilename) - 1) & vbNullChar
            Else
                sTemp = sFilename & vbNullChar
            End If

            With SHFile
                .wFunc = FO_DELETE
                .pFrom = sTemp

                ' Without confirmation the flags are &H10 Or &H40 = &H50; with confirmation only
                ' &H40 is set, so the shell asks before deleting.
                If bConfirm = False Then
                    .fFlags = FOF_NOCONFIRMATION Or FOF_ALLOWUNDO
                Else
                    .fFlags = FOF_ALLOWUNDO
                End If
            End With
            fileRecycle = SHFileOperation(SHFile)

        Catch ex As Exception
            dpEx(ex, "Failed to Recycle: " & sTemp, False)
        End Try

    End Function

    ''' <summary>
    ''' Writes each combo item as one line of the file lists\sFilename under the working directory,
    ''' replacing its contents. A list with 0 or 1 items leaves any existing file untouched; for
    ''' example, a list holding only the "...add to list" entry is not written.
    ''' </summary>
    Public Sub fileListWrite(ByRef sFilename As String, ByRef lstBox As System.Windows.Forms.ComboBox)

        If lstBox.Items.Count < 2 Then
            Exit Sub
        End If
        'This should produce a list of all the image names
        Dim lp As Short
        Dim desktopDirectory As String
        Dim tempF As String

        desktopDirectory = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "lists")

        If System.IO.Directory.Exists(desktopDirectory) Then
            'It exists (!)
        Else
            ' Created first because opening a FileStream in Create mode does not create missing
            ' folders.
            System.IO.Directory.CreateDirectory(desktopDirectory)
        End If

        tempF = System.IO.Path.Combine(desktopDirectory, sFilename)

        'First, we check for a bunch of errors which might occur if the file is corrupt or not there.
        On Error GoTo bail

        ' FileMode.Create truncates an existing file, so the saved list fully replaces the old
        ' one.
        Dim fs As New IO.FileStream(tempF, IO.FileMode.Create, IO.FileAccess.Write)

        Dim lb1 As New IO.StreamWriter(fs)

        If lstBox.Items.Count > 0 Then
            For lp = 0 To lstBox.Items.Count - 1
                ' The entry is not saved as real data; fileListRead adds it back when bAddItem is
                ' set.
                If GetItemString(lstBox, lp) = "...add to list" Then
                    Continue For
                Else
                    lb1.WriteLine(GetItemString(lstBox, lp))
                End If
            Next
        End If

        ' Closing the writer flushes buffered lines and also closes fs.
        lb1.Close()

        Exit Sub

' Any error after On Error releases both the writer and the stream before the user is told the
' file could not be written.
bail:
        closeListFile(lb1, fs)
        MsgBox("Can't create the file: " & tempF & ". Please make sure it is writable and you don't have it open in an editor.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
        Exit Sub


    End Sub

    ''' <summary>
    ''' Closes each object on its own and swallows errors, so a writer that fails to close still
    ''' lets the stream close; either argument may be Nothing.
    ''' </summary>
    Private Sub closeListFile(ByVal w As IO.StreamWriter, ByVal s As IO.Stream)
        Try
            If Not w Is Nothing Then w.Close()
        Catch
        End Try
        Try
            If Not s Is Nothing Then s.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the combo items with the lines of lists\sFilename, stripping one pair of
    ''' surrounding quotes from each. If the file is missing, the existing items are kept.
    ''' </summary>
    Public Sub fileListRead(ByRef sFilename As String, ByRef lstBox As System.Windows.Forms.ComboBox, ByRef bAddItem As Boolean)

        Dim desktopDirectory As String
        Dim tempF As String
        Dim lp As Short
        Dim lpIn As String
        Dim x As Boolean
        Dim sr As IO.StreamReader

        desktopDirectory = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "lists")

        tempF = System.IO.Path.Combine(desktopDirectory, sFilename)

        'First, we check for a bunch of errors which might occur if the file is corrupt or not there.

        Try
            If System.IO.File.Exists(tempF) Then
                Dim fs As New IO.FileStream(tempF, IO.FileMode.Open, IO.FileAccess.Read)
                sr = New IO.StreamReader(fs)

                lstBox.Items.Clear()

                ' The loop ends at end of file, when ReadLine returns Nothing, or on a read error;
                ' lines already added stay in the list.
                Do While Not x
                    Try
                        lpIn = sr.ReadLine()
                        If Not lpIn Is Nothing Then
                            lstBox.Items.Add(cleanLine(lpIn))

                        Else
                            x = True

                        End If
                    Catch ex As Exception
                        x = True
                    End Try

                Loop

            Else
                'We don't bother with a warning.
            End If

        Catch ex As Exception
            dpEx(ex, "Failure reading file", False)

        Finally
            ' sr is still Nothing if the file was missing or the stream failed to open.
            If Not sr Is Nothing Then
                sr.Close()
            End If
        End Try

        ' This step runs even when no file was read, so the entry can be appended to the items
        ' that were already there.
        Try
            'Now we add the "add to list" entry.
            If bAddItem Then lstBox.Items.Add("...add to list")

            'There are no other exceptions to handle.
        Catch ex As Exception
            dpEx(ex, "Failed adding Add to list item", False)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the first and last character only when both are double quotes: a line reading
    ''' "Holiday" in quotes becomes Holiday, while a line with only a leading quote is returned
    ''' unchanged.
    ''' </summary>
    Private Function cleanLine(ByVal inLine As String) As String
        Dim outLine As String
        If Left(inLine, 1) = """" AndAlso Right(inLine, 1) = """" Then
            outLine = inLine.Substring(1, Len(inLine) - 2)
        Else
            outLine = inLine
        End If
        cleanLine = outLine
    End Function

    ''' <summary>
    ''' Builds a name by replacing pattern tokens with parts of the image's EXIF date, or of the
    ''' current time when there is no EXIF date, and %F with the file name without extension. For
    ''' example, "%H%N%S_%F" with a time of 14:05:09 and path C:\in\IMG1.jpg gives "140509_IMG1".
    ''' Returns "" for an empty pattern or on any error.
    ''' </summary>
    Public Function fileNamePattern(ByVal sPattern As String, ByRef eStruct As RalroMex.imageDB.ImageMetaData, ByVal sFullPath As String) As String
        'Takes a pattern and converts it to a real filename (v.s. path)
        'Parses meta data isStruct, to create a path and file name.

        'may be passed a metadata pattern or a filename pattern.
        Dim dtDate As Date
        Dim sYear As String
        Dim sTwoYear As String
        Dim sMonth As String
        Dim sDay As String
        Dim sHour As String
        Dim sMinute As String
        Dim sSecond As String
        Dim sSubSecond As String
        Dim sProperName As String
        Dim sWorkPattern As String

        Try
            If sPattern = "" OrElse Len(sPattern) = 0 Then
                fileNamePattern = ""
                Exit Function

            End If

            ' Only a non-empty EXIF DateTime chooses the image's date; otherwise the current time
            ' is used and the sub-second value stays empty.
            If Not eStruct Is Nothing AndAlso Not eStruct.EXIF Is Nothing AndAlso eStruct.EXIF.DateTime <> "" Then

                If Not eStruct Is Nothing AndAlso Not eStruct.EXIF Is Nothing Then
                    dtDate = dpMakeDate(eStruct.EXIF.DateTime)
                Else
                    dtDate = Now
                End If
            Else

                'We do noe have a date. This means that if we can't read the image's date, or if the image
                'is not a JPG, we must use today's date.
                sYear = Format(Now, "yyyy")
                sTwoYear = Format(Now, "yy")
                sMonth = Format(Now, "MM")
                sDay = Format(Now, "dd")
                sHour = Format(Now, "HH")
                sMinute = Format(Now, "mm")
                sSecond = Format(Now, "ss")
                sSubSecond = ""

                ' Jumps past the EXIF formatting, which would read eStruct fields that may not
                ' exist.
                GoTo mkName
            End If
            'First, we'll make a date object we can pass to the format function.
            sYear = Format(dtDate, "yyyy")
            sTwoYear = Format(dtDate, "yy")
            sMonth = Format(dtDate, "MM")
            sDay = Format(dtDate, "dd")
            sHour = Format(dtDate, "HH")
            sMinute = Format(dtDate, "mm")
            sSecond = Format(dtDate, "ss")
            ' Taken from EXIF as it is; when it is empty, %s later becomes "00".
            sSubSecond = eStruct.EXIF.SubSecond

mkName:

            If sFullPath <> "" Then
                sProperName = System.IO.Path.GetFileNameWithoutExtension(sFullPath)
            Else
                sProperName = ""
            End If

            sWorkPattern = Trim(sPattern)

            ' Colons are turned into hyphens before any tokens are replaced, so only colons typed
            ' in the pattern itself are affected.
            fileNamePattern = Replace(sWorkPattern, ":", "-", 1, -1, CompareMethod.Binary)

            ' A token whose value is empty is left in the text, except %S and %s, which fall back
            ' to "00".
            If sYear <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_YEAR, sYear, 1, -1, CompareMethod.Binary)
            If sTwoYear <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_TWO_YEAR, sTwoYear, 1, -1, CompareMethod.Binary)
            If sMonth <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_MONTH, sMonth, 1, -1, CompareMethod.Binary)
            If sDay <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_DAY, sDay, 1, -1, CompareMethod.Binary)
            If sHour <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_HOUR, sHour, 1, -1, CompareMethod.Binary)
            If sMinute <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_MINUTE, sMinute, 1, -1, CompareMethod.Binary)
            If sSecond <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_SECOND, sSecond, 1, -1, CompareMethod.Binary) _
            Else fileNamePattern = Replace(fileNamePattern, DP_FILE_SECOND, "00", 1, -1, CompareMethod.Binary)
            If sSubSecond <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_SUB_SECOND, sSubSecond, 1, -1, CompareMethod.Binary) _
            Else fileNamePattern = Replace(fileNamePattern, DP_FILE_SUB_SECOND, "00", 1, -1, CompareMethod.Binary)
            ' When sFullPath is empty, %F stays in the result literally.
            If sProperName <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_SHORT_NAME, sProperName, 1, -1, CompareMethod.Binary)
            If sFullPath <> "" Then fileNamePattern = Replace(fileNamePattern, DP_FILE_SHORT_NAME, System.IO.Path.GetFileNameWithoutExtension(sFullPath), 1, -1, CompareMethod.Binary)


            'now we have it, return it
        Catch ex As Exception
            ' An error gives the same "" result as an empty pattern.
            fileNamePattern = ""
        End Try
        Return fileNamePattern

    End Function

    ''' <summary>
    ''' Builds the help text from the token constants, so it always lists the tokens that
    ''' fileNamePattern replaces.
    ''' </summary>
    Public Function filePatternHelp() As Integer

        Dim msg As String

        msg = "Use these keys for your file name pattern: " & vbNewLine & _
        DP_FILE_TWO_YEAR & " : 2-digit Year" & vbNewLine & _
        DP_FILE_YEAR & " : 4-digit Year" & vbNewLine & _
        DP_FILE_MONTH & " : 2-digit Month" & vbNewLine & _
        DP_FILE_DAY & " : 2-digit Day" & vbNewLine & _
        DP_FILE_HOUR & " : 2-digit Hour" & vbNewLine & _
        DP_FILE_MINUTE & " : 2-digit Minute" & vbNewLine & _
        DP_FILE_SECOND & " : 2-digit Second" & vbNewLine & _
        DP_FILE_SUB_SECOND & " : 2-digit sub-Second" & vbNewLine & _
        DP_FILE_SHORT_NAME & " : File Title" & vbNewLine

        MsgBox(msg)
    End Function
    Public Function fileExtensionIs(ByRef sFilename As String, ByRef sExtension As String) As Boolean

        ' Compares dpExt's result with sExtension after trimming and lowering the case of both.
        fileExtensionIs = CBool(LCase(Trim(dpExt(sFilename))) = LCase(Trim(sExtension)))

    End Function


    'Code used to be in clImgView but I moved it here because it is filing related.
    Public Sub AddFiles(ByRef tmpFileList As SortedList, ByRef tmpSFolder As System.IO.DirectoryInfo, ByRef bRecurse As Boolean)

        ' Adds each file that IsImageFile does not mark dp_ignore to tmpFileList, keyed by full
        ' path, and recurses into subfolders when bRecurse is set. An exception, including a
        ' duplicate key in the SortedList, ends the scan of the current folder only; each
        ' recursive call has its own Try, so the parent continues with its next subfolder.
        Dim sImage As System.IO.FileInfo 'Define variables to loop through the files
        Dim sFolderFound As System.IO.DirectoryInfo '... and folders found.

        Try
            dpDoEvents()
            For Each sImage In tmpSFolder.GetFiles
                '-- If we can't read it, don't add it.
                If dpImaging.IsImageFile(sImage.FullName) <> imgCode.eImageType.dp_ignore Then
                    tmpFileList.Add(sImage.FullName, sImage)
                End If
            Next

            If bRecurse Then
                For Each sFolderFound In tmpSFolder.GetDirectories
                    AddFiles(tmpFileList, sFolderFound, bRecurse)
                Next
            End If

        Catch ex As Exception
            ' A missing folder object gets its own message, distinct from a read failure in an
            ' existing folder.
            If tmpSFolder Is Nothing Then
                dpEx(ex, "Unable to find folder to add files. Digital Film card may have been removed.", True)
            Else
                dpEx(ex, "Problem reading folder: " & tmpSFolder.FullName & ". Folder skipped.", True)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Renames the selected images, or every image in view if none is selected, to prefix +
    ''' zero-padded number + original extension. It returns -10 after an unexpected error and 0
    ''' otherwise.
    ''' </summary>
    Public Function fileAutoNameImages(ByRef pImages As clImgView) As Integer
        'Renames the selected images with a prefix and a sequence number.
        'Doesn't write metadata.
        'Updates the dpinfo.txt file
        Dim colSorted As New SortedList
        Try
            Dim sImg As clImage
            Dim keyEntry As DictionaryEntry
            Dim sSort As String
            Dim iRet As Integer
            Dim sNewName As String
            Dim sPrefix As String
            Dim sPath As String
            Dim sIniName As String
            Dim sNum As String
            Dim iLen As Integer

            Dim bRename As Boolean

            iRet = pImages.GetSelected(colSorted)
            ' An empty selection falls back to selecting every image in the view.
            If colSorted Is Nothing Or colSorted.Count <= 0 Then
                pImages.SelectAll()
                iRet = pImages.GetSelected(colSorted)
                If colSorted.Count <= 0 Then
                    MsgBox("No images to rename.")
                    Exit Function
                End If

            End If
            'Check the current directory.
            sPath = CStr(pImages.FileFolder.FullName)


            'Make sure there's a path.
            If sPath = "" Or System.IO.Directory.Exists(sPath) = False Then
                MsgBox("Unable to find a folder to rename images.")
                Exit Function
            End If

            sIniName = System.IO.Path.Combine(sPath, "dpinfo.txt")

            Dim iStart As Integer
            Dim sPrefixPrompt As String
            Dim sNumberPrompt As String
            sPrefix = "Img_"
            sNum = "0001"

            'Find the currently set values of prefix and number
            If System.IO.File.Exists(sIniName) Then
                ' Values saved in the [Filing] section override the defaults "Img_" and "0001".
                sPrefix = iniKeyGet(sIniName, "Filing", "Prefix", "Img_")
                sNum = iniKeyGet(sIniName, "Filing", "SequenceNumber", "0001")
            End If

            Select Case MsgBox("Do you wish to rename the " & Format(colSorted.Count, "") & " images in the folder: " & sPath, _
            MsgBoxStyle.YesNo)

                Case MsgBoxResult.Yes
                    Try
                        Dim Cancel As Boolean = False
                        sPrefixPrompt = RalroMex.dpUtil.Utility.InputBox("Enter the prefix you wish to use for images in this folder or 'none' to use only the sequence number: ", _
                        "Input Image Prefix", sPrefix, Cancel)
                        ' "none" clears the prefix, and an empty reply ends the method without
                        ' renaming anything.
                        If sPrefixPrompt = "none" Then
                            sPrefix = ""
                        ElseIf sPrefixPrompt <> "" Then
                            sPrefix = sPrefixPrompt
                        Else
                            Exit Function
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Failure getting image prefix", True)
                    End Try
                    Try

                        sNumberPrompt = RalroMex.dpUtil.Utility.InputBox("Enter the sequence number you wish to number from: ", "Input Sequence Number", sNum, True)
                        ' The reply must be non-empty with Val above 0, so "0" or "abc" ends the
                        ' method. Its length later sets the padding width, e.g. "007" gives three
                        ' digits.
                        If sNumberPrompt <> "" And (Val(sNumberPrompt) > 0) Then
                            sNum = sNumberPrompt
                        Else
                            Exit Function
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Error getting sequence number", True)
                    End Try
                Case Else
                    Exit Function

            End Select


            ' For example, "0042" gives iStart 42 and iLen 4, producing names like Img_0042.jpg.
            iStart = CInt(Val(sNum))
            iLen = Len(sNum)
            If iLen = 0 Then iLen = 4

            sImg = New clImage

            'Load the image into the array.
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            For Each keyEntry In colSorted
                sImg = keyEntry.Value
                sSort = sImg.sFullPath

                ' The prefix comparison ignores case. The image-type check sits inside the prefix
                ' condition, so it applies only when a prefix is set.
                If sPrefix <> "" AndAlso (LCase(Left(System.IO.Path.GetFileName(sSort), Len(sPrefix))) = LCase(sPrefix) _
                OrElse dpImaging.IsImageFile(sSort) = imgCode.eImageType.dp_ignore) Then
                    ' skip files which already have this prefix
                Else
                    bRename = False
                    ' The number is raised past names already taken with the same extension so no
                    ' file is overwritten; e.g. if Img_0042.jpg exists, 43 is tried next.
                    Do While System.IO.File.Exists(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(sSort), sPrefix & Format(iStart, New String("0"c, iLen)) & System.IO.Path.GetExtension(sSort)))
                        iStart = iStart + 1
                    Loop
                    Try
                        'Fix a name.
                        sNewName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(sSort), sPrefix & Format(iStart, New String("0"c, iLen)) & System.IO.Path.GetExtension(sSort))
                        ' iStart is not incremented here; on the next image the existence loop
                        ' moves past the name just created. The following line stores the next
                        ' number after each rename, so a later run continues from there.
                        sImg.MoveFile(sNewName, False, False, "")

                        'Now change the number.
                        iniKeySet(sIniName, "Filing", "SequenceNumber", Format(iStart + 1, New String("0"c, iLen)))
                    Catch ex As Exception
                        dpEx(ex, "Error moving file to new name", True)
                    End Try
                End If
            Next
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

            'Rewrite the prefix.
            iniKeySet(sIniName, "Filing", "Prefix", sPrefix)

            ' Redisplays the folder so the view shows the new names.
            pImages.DisplayFolder("", True)
            Exit Function
        Catch ex As Exception
            dpEx(ex, "File auto-rename", True)
            fileAutoNameImages = -10

        Finally
            ' Resets the main form's cursor on every exit; the normal path has already restored
            ' the current cursor.
            fMain.Cursor = Windows.Forms.Cursors.Default
        End Try

    End Function
    ''' <summary>
    ''' Opens a file in the working directory with its associated program. Process.Start can return
    ''' Nothing when it reuses an existing process, which gives False; errors are reported and also
    ''' give False.
    ''' </summary>
    Public Function Launch(ByVal FileName As String) As Boolean

        Dim filepath As String = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, FileName)

        Dim p As Process
        Try
            p = Diagnostics.Process.Start(filepath)
            If Not p Is Nothing Then
                Launch = True
            Else
                Launch = False
            End If
        Catch ex As Exception
            dpEx(ex, "Error launching file: " & FileName, False)
            Exit Function
        End Try

    End Function

End Module
