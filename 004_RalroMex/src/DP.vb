' Shared helpers used across the program: licence checking at start-up, an event log that every
' error path reaches through dpEx, defaults kept in the VB registry settings, temp-file and
' unique-name creation, date parsing from image metadata, and handling of removable drives as they
' arrive. Most helpers read module state, so dpLicense_Renamed and dpSettings_Renamed must be
' filled first: registry reads are keyed by AppName, and the log and layout folders come from
' sWorkingDir. dpDoLicense runs the licence flow. It checks the cDPL control, reads the stored
' string through License.LicenseString and passes it to dpLicenseInfo, which validates it with
' LicenseValidate and fills dpLicense. Errors go to dpEx, which writes through dpLog and may show
' a dialog.
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports Atalasoft
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports System.Threading
Imports System.Text

Module DP
    Public DPDB As clDB
    ''' <summary>
    ''' Every help topic constant has the value 387, so each form opens the same help topic.
    ''' </summary>
    Public Const HELP_FORM_TRAVEL As Short = 387
    Public Const HELP_FORM_MAIN As Short = 387
    Public Const HELP_FORM_FILING As Short = 387
    Public Const HELP_FORM_LOADCARD As Short = 387
    Public Const HELP_FORM_OPTIONS As Short = 387
    Public Const HELP_FORM_PREVIEW As Short = 387
    Public Const HELP_FORM_PRINT As Short = 387
    Public Const HELP_FORM_PROPERTIES As Short = 387
    ''' <summary>
    ''' Loupe size in pixels. DP_LOUPE_HEIGHT is also the number dpDoLicense compares against the
    ''' stored not2_wide_2 setting.
    ''' </summary>
    Public Const DP_LOUPE_WIDTH As Integer = 300
    Public Const DP_LOUPE_HEIGHT As Integer = 200
    Public Const DP_DEFAULT_LAYOUT_SUFFIX As String = "layout3"
    ''' <summary>
    ''' dpDefaultLayout chooses between the 600, 768 and 1200 variants by the height of the primary
    ''' screen; dpUserLayoutName builds per-user names with the same suffix.
    ''' </summary>
    Public Const DP_DEFAULT_LAYOUT_FILE As String = "RalroMex Default.layout3"
    Public Const DP_DEFAULT_LAYOUT_FILE_600 As String = "RalroMex Default 800x600.layout3"
    Public Const DP_DEFAULT_LAYOUT_FILE_768 As String = "RalroMex Default 1024x768.layout3"
    Public Const DP_DEFAULT_LAYOUT_FILE_1200 As String = "RalroMex Default 1600x1200.layout3"

    ''' <summary>
    ''' While this is nonzero, DeviceArrived returns at once and does not offer to load from a new
    ''' card.
    ''' </summary>
    Public dpLoadProcessing As Short
    ''' <summary>
    ''' Tri-state selection flags: on, off, or no preference.
    ''' </summary>
    Public Const SELECTED_ON As Short = 1
    Public Const SELECTED_OFF As Short = -1
    Public Const SELECTED_DONT_CARE As Short = 0
    Public Const LOUPE_RECTANGLE As Boolean = False
    Public Const LOUPE_ELLIPSE As Boolean = True

    Public cDPL As New DP2LLib.DPLCtrl
    Public Exiting As Boolean = False

    Public MetaSaveLock As String = "METASAVELOCK"
    Public MetaIPTCLock As String = "METAIPTCLOCK"
    Public MetaLoadLock As String = "METALOADLOCK"
    Public KEYWORDSAVELOCK As String = "KEYWORDSAVELOCK"
    Public CategorySaveLock As String = "CATEGORYSAVELOCK"
    ''' <summary>
    ''' ThreadStatic gives each thread its own counter, and each one starts at 0.
    ''' </summary>
    <ThreadStatic()> Public MetaSaveCount As Integer = 0

    Public Const EXPIRE_DATE As String = "3/31/03"

    Public Const DP_ADD_TO_LIST As String = "...add to list"

    Public Const NO_IMAGE As Object = Nothing
    Public oImmediateImage As clImage

    Public Const DP_DK_SHORT As String = "DP3-LLC-E7CF57C8-C7"
    ''' <summary>
    ''' dpLicenseInfo accepts a validated key only when the control reports this product code or an
    ''' empty one.
    ''' </summary>
    Private Const DP_PRODUCT_CODE As String = "DP3"

    Public currentImageInfo As imageDB.ImageMetaData
    Public bBackgroundDisplay As Boolean
    Public bBackgroundDisplaying As Boolean
    Public gbEND As Boolean
    Public Const DP_DEFAULT_SLIDESHOW_TIMER_ADVANCE As String = "10"
#Region "Public WinAPI Type Declarations"


#End Region
#Region "Public WinAPI Functions"
    Public Declare Function GetProfileInt Lib "Kernel" Alias "GetProfileInt" _
        (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Short) As Short

    Public Declare Function GetProfileString Lib "Kernel" Alias "GetProfileString" _
        (ByVal lpAppName As String, ByVal lpKeyName As String, _
        ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Short) As Short

Public Declare Function WriteProfileString Lib "Kernel" Alias "WriteProfileString" _
    (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String) As Short

Public Declare Function GetPrivateProfileInt Lib "Kernel" Alias _
    "GetPrivateProfileInt" (ByVal lpAppName As String, ByVal _
    lpKeyName As String, ByVal nDefault As Short, ByVal lpFileName _
    As String) As Short

    ''' <summary>
    ''' The GetPrivateProfile calls use the ANSI entry points. lpReturnedString must already hold
    ''' nSize characters as a buffer, and the return value is the number of characters copied into
    ''' it.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "kernel32" _
  Alias "GetPrivateProfileStringA" _
  (ByVal lpApplicationName As String, _
   ByVal lpKeyName As String, ByVal lpDefault As String, _
   ByVal lpReturnedString As String, ByVal nSize As Integer, _
   ByVal lpFileName As String) As Integer

    Declare Function GetPrivateProfileSection Lib "kernel32" _
  Alias "GetPrivateProfileSectionA" _
  (ByVal lpAppName As String, _
   ByVal lpReturnedString As String, ByVal nSize As Integer, _
   ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' The names come back in the buffer as null-separated strings that end with a double null.
    ''' </summary>
    Declare Function GetPrivateProfileSectionNames Lib "kernel32" _
Alias "GetPrivateProfileSectionNamesA" _
(ByVal lpBuffer As String, ByVal nSize As Integer, _
 ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Key and value are marshaled as ANSI to match the A entry point. Passing Nothing as lpKeyName
    ''' removes the whole section, and Nothing as lpString removes the key.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "kernel32" _
  Alias "WritePrivateProfileStringA" _
  (ByVal lpApplicationName As String, _
   <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, _
   ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' With HWND_TOPMOST or HWND_NOTOPMOST as hWndInsertAfter and SWP_NOMOVE Or SWP_NOSIZE as
    ''' wFlags, only the window's z-order changes.
    ''' </summary>
    Declare Function SetWindowPos Lib "user32" _
   (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, _
   ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, _
   ByVal cy As Integer, ByVal wFlags As Integer) As Integer


    Public Const SWP_NOMOVE As Short = 2
    Public Const SWP_NOSIZE As Short = 1
    Public Const Flags As Boolean = SWP_NOMOVE Or SWP_NOSIZE
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2
    Public Const HWND_TOP As Short = 0
    Public Const DRAG_START As Short = 50


#End Region
    ''' <summary>
    ''' Pumps pending window messages. An exception is only logged and never shown, so loops that
    ''' call this are not stopped by dialogs.
    ''' </summary>
    Public Sub dpDoEvents()
        Try
            Application.DoEvents()
        Catch ex As Exception
            dpEx(ex, "Error in DoEvents", False)
        End Try
    End Sub
    ''' <summary>
    ''' With PSMode, the program path in PSUtil.PS.PSPath is shelled when it is set; otherwise the
    ''' file opens through its association. Without PSMode the association is tried first and the
    ''' shell path is the fallback. Only the branch that returns RunFile directly hands back a
    ''' Process; the shelled branches return Nothing.
    ''' </summary>
    Friend Function RunImage(ByVal FileName As String, ByVal PSMode As Boolean) As System.Diagnostics.Process
        'IF there is a photoshop path, shell it, otherwise run it normally
        If PSMode Then
            If PSUtil.PS.PSPath <> "" Then
                ' The file name is wrapped in double quotes so that a path with spaces arrives as
                ' one argument.
                Shell(PSUtil.PS.PSPath & " """ & FileName & """", AppWinStyle.NormalFocus)
            Else
                Return RunFile(FileName)
            End If
        Else
            If RunFile(FileName) Is Nothing Then
                'Try shelling
                If PSUtil.PS.PSPath <> "" Then
                    Shell(PSUtil.PS.PSPath & " """ & FileName & """", AppWinStyle.NormalFocus)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Process.Start with a bare file name opens it through the shell association. A failure is
    ''' logged without a dialog and gives Nothing, which RunImage takes as its cue to try the shell
    ''' path.
    ''' </summary>
    Friend Function RunFile(ByVal FileName As String, Optional ByVal Blocking As Boolean = False) As System.Diagnostics.Process
        Try
            Return System.Diagnostics.Process.Start(FileName)
        Catch ex As Exception
            dpEx(ex, "Error launching file: " & FileName, False)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the item at index converted to String. An index out of range, or an item that cannot
    ''' convert, is logged and gives an empty string; an item that is Nothing gives Nothing.
    ''' </summary>
    Function GetItemString(ByVal ourList As ListBox, ByVal index As Integer) As String
        Try
            Dim tmpObject As Object
            tmpObject = ourList.Items.Item(index)
            If tmpObject Is Nothing Then
            Else
                Return CType(tmpObject, String)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get item from listbox", False)
            Return "" 'I hope callers can handle it!
        End Try
Done:
    End Function

    ''' <summary>
    ''' ComboBox overload that follows the same rules as the ListBox version above.
    ''' </summary>
    Function GetItemString(ByVal ourList As ComboBox, ByVal index As Integer) As String
        Try
            Dim tmpObject As Object
            tmpObject = ourList.Items.Item(index)
            If tmpObject Is Nothing Then
            Else
                Return CType(tmpObject, String)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get item from listbox", False)
            Return "" 'I hope callers can handle it!
        End Try
Done:
    End Function

    ''' <summary>
    ''' Baseline set by dpStartTicks. dpTickCount measures from it, and dpLog stamps every line with
    ''' that elapsed time.
    ''' </summary>
    Private m_DPTicks As Integer
    Public Sub dpStartTicks()
        m_DPTicks = GetTickCount
    End Sub
    ''' <summary>
    ''' Returns milliseconds since dpStartTicks. If the tick source reads zero or below, a fixed
    ''' 1000 is returned instead of a difference.
    ''' </summary>
    Public Function dpTickCount() As Integer
        Try
            Dim tmpTick As Integer
            tmpTick = GetTickCount
            If tmpTick > 0 Then
                dpTickCount = tmpTick - CType(m_DPTicks, Integer)
            Else
                dpTickCount = 1000 'Just so it won't crash
            End If
        Catch ex As Exception
            dpEx(ex, "Error in tick count")
        End Try
Done:
    End Function

    ''' <summary>
    ''' A VB Collection is 1-based, so Count is always the index of its last item; items are removed
    ''' from the end until Count is 0. Any other object must expose RemoveAll, which is called late
    ''' bound.
    ''' </summary>
    Public Sub dpClearCollection(ByRef tmpCollect As Object, ByRef bContents As Boolean)
        If TypeOf (tmpCollect) Is Collection Then
            While tmpCollect.count > 0
                If bContents Then
                    Dim tmpItem As Object = tmpCollect.Item(tmpCollect.count)
                    tmpItem = Nothing
                End If
                tmpCollect.Remove(tmpCollect.count)
            End While
        Else
            tmpCollect.RemoveAll()
        End If
    End Sub

    ''' <summary>
    ''' Integer division by the rounded twips-per-pixel factor: at 15 twips per pixel, 1440 twips
    ''' gives 96 pixels and 29 twips gives 1.
    ''' </summary>
    Public Function TWIPsToPixels(ByVal lTWIPS As Integer) As Integer
        Return CType(lTWIPS \ CType(System.Math.Round(VB6.TwipsPerPixelX()), Long), Integer)

    End Function
    Public dpLicense_Renamed As dpLicense
    Public dpSettings_Renamed As dpSettings
    ''' <summary>
    ''' True only for DP_VERSION_PRO, which dpLicenseInfo assigns when feature bit 1 of the key is
    ''' on.
    ''' </summary>
    Public Function dpIsPro() As Boolean
        If dpLicense_Renamed.Version = dpVersion.DP_VERSION_PRO Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Tells the user the feature needs the Pro edition and returns the default False.
    ''' </summary>
    Public Function dpNeedsPro(ByVal sFeature As String) As Boolean
        MsgBox(sFeature & " requires the Pro Edition of " & dpLicense_Renamed.AppName & ". Please visit http://www.vendor.example/dp/purchase.htm for details on how to upgrade.")
    End Function

    ''' <summary>
    ''' Offline support goes with the Pro edition exactly.
    ''' </summary>
    Public Function dpHasOffline() As Boolean
        If dpIsPro() = True Then
            Return True
        Else
            Return False

        End If
    End Function
    ''' <summary>
    ''' Set through dpSetModal. DeviceArrived skips its prompt while this is True.
    ''' </summary>
    Private m_bModal As Boolean
    Public Function dpInModal() As Boolean
        Return m_bModal
    End Function
    Public Sub dpSetModal(ByVal bModal As Boolean)
        m_bModal = bModal
    End Sub

    ''' <summary>
    ''' Same removal order as dpClearCollection: a Collection loses its last item until it is empty,
    ''' and any other object gets RemoveAll.
    ''' </summary>
    Public Sub dpCollectionClear(ByRef cOne As Object)
        'Remove all contents of the collection.
        If TypeOf (cOne) Is Collection Then
            While cOne.count > 0
                cOne.Remove(cOne.count)
            End While
        Else
            cOne.RemoveAll()
        End If

    End Sub

    ''' <summary>
    ''' cOne must expose Items() returning an array, and cTwo is cleared first. dpFolder and clImage
    ''' items go into cTwo as a SortedList, keyed by dpKey of their lIndex, so 42 becomes "000042".
    ''' All other items are appended with Add. A repeated lIndex makes SortedList.Add throw
    ''' ArgumentException, and nothing here catches it.
    ''' </summary>
    Public Sub dpCollectionCopy(ByRef cOne As Object, ByRef cTwo As Object)
        'copy the contents of collection one into collection two.
        cTwo.clear()
        Dim tmpArray As Object = cOne.Items()
        For index As Integer = LBound(tmpArray) To UBound(tmpArray)
            Dim tmpListObject As Object
            tmpListObject = tmpArray(index)
            'Now we need to determine the item type, or we're in big trouble.
            If TypeOf (tmpListObject) Is dpFolder Or TypeOf (tmpListObject) Is clImage Then
                'special code needed to handle collisions
                Dim sList As SortedList = cTwo
                Dim sTemp As String
                With tmpListObject
                    Dim lID As Integer = CType(.lIndex, Integer)
                    sTemp = dpKey(lID)
                    .lIndex = lID
                    dpImageAdd(sList, tmpListObject, sTemp)
                End With
                cTwo = sList
            Else
                cTwo.Add(tmpListObject)
            End If
        Next index

    End Sub
    ''' <summary>
    ''' SortedList orders entries by the string key. Zero padding from dpKey makes that match
    ''' numeric order, so "000009" comes before "000010".
    ''' </summary>
    Public Sub dpImageAdd(ByRef dpCollection As SortedList, ByRef oAdd As Object, ByRef sKey As String)
        dpCollection.Add(sKey, oAdd)
    End Sub

    ''' <summary>
    ''' Pads to six digits. A value above 999999 keeps all its digits, so 1234567 becomes "1234567"
    ''' and sorts before "999999".
    ''' </summary>
    Public Function dpKey(ByRef lKey As Integer) As String
        Return Format(lKey, "000000")
    End Function

    ''' <summary>
    ''' Keeps the part of the file name before its first dot, so "a.b.jpg" gives "a". A name with no
    ''' dot is returned whole.
    ''' </summary>
    Public Function dpGetFilePrefix(ByVal sFileName As String) As String
        Dim sTemp As String
        Dim iPosition As Short

        sTemp = Path.GetFileName(sFileName)
        iPosition = InStr(1, sTemp, ".")
        If iPosition > 0 Then
            Return Microsoft.VisualBasic.Left(sTemp, iPosition - 1)
        Else : Return sTemp
        End If

    End Function

    ''' <summary>
    ''' Reports the legacy VB Err object, so the number and description only mean something after an
    ''' On Error handler has fired. The dialog and the log line carry the same text, and any failure
    ''' while reporting is swallowed.
    ''' </summary>
    Public Sub dpError(ByVal sModule As String)
        Try
            Dim iResult As Integer
            'We use the old MsgBox for errors in case Windows Forms messes up
            iResult = MsgBox(Application.ProductName & " error in routine: " & sModule & ". Error #: " & Str(Err.Number) & ", with description: " & Err.Description, MsgBoxStyle.OkOnly)
            dpLog(Application.ProductName & " error in routine: " & sModule & ". Error #: " & Str(Err.Number) & ", with description: " & Err.Description, "", True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the message only when dpIsDJC matches the licensed user name; for everyone else
    ''' nothing happens.
    ''' </summary>
    Public Sub dpDebugError(ByVal sText As String, ByVal ex As Exception)
        If dpIsDJC() Then
            Dim iResult As Integer
            iResult = MsgBox((VB6.GetEXEName() & " error: " & sText & " Info: " & ex.Message), MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' DP_VERSION_NONE gives False. A demo passes while DaysLeft is above 0, and a non-demo licence
    ''' always passes. A demo with DaysLeft at 0 or below matches no branch and returns the default
    ''' False.
    ''' </summary>
    Public Function dpTrialOkay() As Boolean
        Select Case dpLicense_Renamed.Version
            Case dpVersion.DP_VERSION_NONE
                Return False
            Case Else
                If dpLicense_Renamed.DaysLeft > 0 And dpLicense_Renamed.bDemo Then
                    Return True
                ElseIf dpLicense_Renamed.bDemo = False Then
                    Return True
                End If
        End Select
    End Function

    ''' <summary>
    ''' Validates sKey against sUser, or against dpInfo.UserName when sUser is empty. On success it
    ''' fills dpInfo from the state the cDPL control kept from that validation: serial, edition and
    ''' time limit. A non-empty sUser that validates is written to the global
    ''' dpLicense_Renamed.UserName, not to dpInfo. On failure only the serial is stored and False is
    ''' returned.
    ''' </summary>
    Public Function dpLicenseInfo(ByRef sKey As String, ByRef sUser As String, ByRef dpInfo As dpLicense) As Boolean
        Dim bResult As Boolean
        Dim bDemo As Boolean
        Dim bTimeLimited As Boolean
        Dim iTimeLimit As Integer

        Try
            If sUser <> "" Then
                Try
                    dpLog("Calling Validate with user::" & sUser, "", True)

                    ' LicenseValidate returns 0 for a key that does not validate in either form,
                    ' with or without spaces.
                    Dim iKey As Integer = LicenseValidate(sKey, sUser)
                    If iKey <> 0 Then
                        bResult = True
                    Else
                        bResult = False
                    End If
                Catch ex As Exception
                    dpLog("Exception in validatekey 2 for user: " & sUser & " :::: " & ex.ToString, ex.StackTrace, True)
                    bResult = False
                End Try

                If bResult Then
                    dpLicense_Renamed.UserName = sUser
                End If
            Else
                Try
                    dpLog("Calling Validate with DEFAULT user::" & dpInfo.UserName, "", True)

                    Dim iKey As Integer = LicenseValidate(sKey, dpInfo.UserName)
                    If iKey <> 0 Then
                        bResult = True
                    Else
                        bResult = False
                    End If
                Catch ex As Exception
                    dpLog("Exception in validatekey 2 for user: " & dpInfo.UserName & " :::: " & ex.ToString, ex.StackTrace, True)
                    bResult = False
                End Try

            End If
            If bResult Then
                'Need to make sure that this is a DP product, not some other license
                'If this isn't a DP license, bomb out.
                If cDPL.GetProductCodeVBString <> DP_PRODUCT_CODE AndAlso cDPL.GetProductCodeVBString <> "" Then
                    MessageBox.Show("Licensing error. This license is for the product: " & cDPL.GetProductCodeVBString & " and you are running: " & DP_PRODUCT_CODE & ". Please contact your distributor for a valid license.", _
                                    "License Error.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    dpLog("Incorrect Product version!", "", True)
                    Return False
                Else
                    dpLog("Correct Product Version found.", "", True)
                    ' This sets the return value to True. It stays True unless a later step
                    ' throws.
                    dpLicenseInfo = bResult
                End If

                dpInfo.SN = sKey

                iTimeLimit = cDPL.TimeLimit
                ' Feature bit 1 selects the Pro edition. Bit 0 is read into bTimeLimited, but the
                ' demo flag below depends only on TimeLimit.
                bDemo = cDPL.IsEnabled(1)
                bTimeLimited = cDPL.IsEnabled(0)

                If bDemo Then
                    dpInfo.Version = dpVersion.DP_VERSION_PRO
                Else : dpInfo.Version = dpVersion.DP_VERSION_STANDARD
                End If

                ' A positive limit marks a demo of that many days: TimeLimit 30 gives bDemo True
                ' and TimeLimit 30. A limit of 0 clears both.
                If iTimeLimit > 0 Then
                    dpInfo.TimeLimit = CType(iTimeLimit, Short)
                    dpInfo.bDemo = True
                Else
                    dpInfo.TimeLimit = 0
                    dpInfo.bDemo = False
                End If
            Else : 'data was corrupted, so set the info.
                ' The serial is still stored so that the licence dialog can show what was entered.
                dpLog("Got an invalid Serial Number, so we're just setting it for display purposes.", "", True)
                dpInfo.SN = sKey
                Return False
            End If

        Catch ex As Exception
            dpEx(ex, "Error generating license information")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Tries the key as given, then with every space removed from both key and user. For example,
    ''' "AB CD" and "Ann Lee" are retried as "ABCD" and "AnnLee".
    ''' </summary>
    Public Function LicenseValidate(ByVal sKey As String, ByVal sUser As String) As Integer
        ' Keys are sent out both with and without spaces. Try it both ways.
        Dim iKey As Integer = cDPL.ValidateKey(sKey, sUser)
        If iKey = 0 Then
            iKey = cDPL.ValidateKey(Squeeze(sKey), Squeeze(sUser))
        End If
        Return iKey
    End Function
    Private Function Squeeze(ByVal Input As String) As String
        Return Replace(Input, " ", "") ' Just suppress all spaces!
    End Function
    ''' <summary>
    ''' sSuffix is given without a dot. With an empty suffix the path is returned as it is. In the
    ''' system temp folder GetTempFileName has created that file; under sFolder only the name is
    ''' reused. With a suffix, any existing file at the path is deleted and the last three
    ''' characters are replaced, so "C:\T\tmp5A3.tmp" with "jpg" becomes "C:\T\tmp5A3.jpg", and that
    ''' file is not created.
    ''' </summary>
    Public Function dpTempFile(ByVal sSuffix As String, Optional ByVal sFolder As String = "") As String
        Dim tempFile As String
        If sFolder = "" OrElse Not Directory.Exists(sFolder) Then
            tempFile = Path.GetTempFileName()
        Else
            Dim sSysTemp As String = Path.GetTempFileName()
            tempFile = Path.Combine(sFolder, Path.GetFileName(sSysTemp))
            ' GetTempFileName creates an empty file. Only its unique name is borrowed for sFolder,
            ' so the system copy is deleted.
            File.Delete(sSysTemp)
        End If

        If sSuffix = "" Then
            Return tempFile 'Binary
        Else
            Try
                If File.Exists(tempFile) Then File.Delete(tempFile)
            Catch ex As Exception
                'Just ignore it, because getting a temp file briefly and then deleting it isn't a problem.
            End Try
            Return Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(tempFile), Microsoft.VisualBasic.Len(Microsoft.VisualBasic.Trim(tempFile)) - 3) & sSuffix
        End If
    End Function

    ''' <summary>
    ''' For "C:\p\a.jpg" this tries "C:\p\a-dptemp.jpg", then "a-dptemp-1.jpg", then
    ''' "a-dptemp-1-1.jpg", and stops at the first that does not exist. No file is created. A path
    ''' error is logged and gives Nothing.
    ''' </summary>
    Public Function dpLocalTempFile(ByVal sFilename As String) As String
        ' Make a temp file with same extension in same folder as the input file
        Dim sOutputFolder As String = Path.GetDirectoryName(sFilename)
        Dim sExt As String = Path.GetExtension(sFilename)
        Dim sWithoutExt As String = Path.GetFileNameWithoutExtension(sFilename)
        Try
            Dim sOutput As String = Path.Combine(sOutputFolder, sWithoutExt & "-dptemp" & sExt)
            While (File.Exists(sOutput)) ' Don't stop until a unique filename found
                sOutput = Path.Combine(sOutputFolder, Path.GetFileNameWithoutExtension(sOutput) & "-1" & sExt)
            End While
            dpLocalTempFile = sOutput
        Catch ex As Exception
            dpEx(ex, "Unable to create local temp file", False)
            Exit Function  'Leave output undefined, and input as is

        End Try
    End Function
    ''' <summary>
    ''' LQPreview is stored as text, and only the exact string "True" counts.
    ''' </summary>
    Public Function dpLQPreview() As Boolean
        If dpSettings_Renamed.LQPreview = "True" Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive check of the path ending only, so any name that ends in "dpinfo.txt" or
    ''' "dirinfo.txt" matches. Other names return the default False.
    ''' </summary>
    Public Function dpIsInfoFile(ByRef sFilePath As String) As Boolean
        If LCase(Right$(sFilePath, Len("dpinfo.txt"))) = LCase("dpinfo.txt") Then
            dpIsInfoFile = True
        ElseIf LCase(Right$(sFilePath, Len("dirinfo.txt"))) = LCase("dirinfo.txt") Then
            dpIsInfoFile = True
        End If
    End Function

    ''' <summary>
    ''' dpExt lower-cases the extension, so "Photo.JPG" in sDir gives "Photo-1.jpg", then
    ''' "Photo-2.jpg", and so on. The first name not on disk is returned, after at most 9999 tries.
    ''' </summary>
    Public Function dpMakeName(ByVal sDir As String, ByVal sFile As String) As String
        Dim i As Integer = 1
        Dim sGood As String
        Do
            ' Get an unused filename for this folder by adding a serial number 
            '         dpPorted     0226-1.jpg
            ' instead of overwriting first file in this folder
            '              dpPorted.jpg 
            sGood = Path.Combine(sDir, dpGetFilePrefix(sFile) & "-" & Format(i, "") & "." & dpExt(sFile))
            If Not File.Exists(sGood) Then Exit Do
            i = i + 1
        Loop While i <= 9999
        If sGood = "" Then MsgBox("Unable to find a unique name for file: " & sFile & " in folder: " & sDir & ".", MsgBoxStyle.Critical)
        Return sGood
    End Function

    ''' <summary>
    ''' Reads the Filing section of sDir\dpinfo.txt, falling back to the defaults when the file is
    ''' missing. Both StringBuilder arguments are replaced with new instances, so callers must read
    ''' their ByRef variables after the call. The prefix is trimmed and the number is not. If
    ''' anything throws, the arguments stay as they were passed.
    ''' </summary>
    Public Function dpGetFilingInfo(ByVal sDir As String, ByRef sPrefix As StringBuilder, ByVal sDefPrefix As String, _
                                    ByRef sNumber As StringBuilder, ByVal sDefNumber As String)
        ' The filing information is a summary of how the last file was handled in this directory 
        Try
            Dim sINI As String = Path.Combine(sDir, "dpinfo.txt")
            If File.Exists(sINI) Then
                sPrefix = New StringBuilder(Trim(iniKeyGet(sINI, "Filing", "Prefix", sDefPrefix)))
                sNumber = New StringBuilder(iniKeyGet(sINI, "Filing", "SequenceNumber", sDefNumber))
            Else
                sPrefix = New StringBuilder(sDefPrefix)
                sNumber = New StringBuilder(sDefNumber)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Writes only the values that are non-empty, then marks dpinfo.txt as hidden so it stays out
    ''' of normal folder views.
    ''' </summary>
    Public Function dpSetFilingInfo(ByVal sDir As String, ByVal sPrefix As String, ByVal sNumber As String)
        Try

            Dim sINI As String = Path.Combine(sDir, "dpinfo.txt")
            If sPrefix <> "" Then iniKeySet(sINI, "Filing", "Prefix", sPrefix)
            If sNumber <> "" Then iniKeySet(sINI, "Filing", "SequenceNumber", sNumber)
            Dim fi As FileInfo = New FileInfo(sINI)
            ' Assigning Attributes replaces them all with Hidden alone. If dpinfo.txt was never
            ' written, this throws and the empty catch swallows it.
            fi.Attributes = FileAttributes.Hidden
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Accepts the 19-character metadata form "2004:05:06 07:08:09", whose colons in the date
    ''' become dashes, or the 8-character "20040506", which is read as midnight. Any other length,
    ''' an empty or Nothing input, or a string that does not parse gives Now.
    ''' </summary>
    Public Function dpMakeDate(ByRef sDateTime As String) As Date
        On Error GoTo L0
        If sDateTime Is Nothing OrElse sDateTime = "" Then
            Return Now
        End If
        Dim sDate As String, sTime As String
        'We get either format from metadata, so it varies depending on the age of the original file
        If sDateTime.Length = 19 Then
            sDate = Mid(sDateTime, 1, 10)
            sTime = Mid(sDateTime, 12, 8)
        ElseIf sDateTime.Length = 8 Then
            sDate = Mid(sDateTime, 1, 4) & "-" & Mid(sDateTime, 5, 2) & "-" & Mid(sDateTime, 7, 2)
            sTime = "00:00:00"
        Else
            Return Now
        End If

        sDate = Replace(sDate, ":", "-")
        ' The string is built time first, as in "07:08:09 2004-05-06", and CType parses it with
        ' the current culture.
        Return CType(sTime & " " & sDate, Date)
L0:
        Return Now()
    End Function

    ''' <summary>
    ''' Builds a Date from the IPTC creation date (yyyymmdd) and the optional time (hhmmss), then
    ''' applies a trailing GMT offset if one is present. Any failure gives Now.
    ''' </summary>
    Public Function dpMakeDateFromIPTC(ByRef eStruct As imageDB.ImageMetaData) As Date
        Try
            Dim sDateTime As String
            Dim dTime As Date
            'We get either format from metadata, so it varies depending on the age of the original file

            sDateTime = Mid$(eStruct.IPTC.Creation_Date, 5, 2) & "-" & Mid$(eStruct.IPTC.Creation_Date, 7, 2) & "-" & Mid$(eStruct.IPTC.Creation_Date, 1, 4)
            If Not eStruct.IPTC.Creation_Time Is Nothing Then
                sDateTime = sDateTime & " " & Mid$(eStruct.IPTC.Creation_Time, 1, 2) & ":" & Mid$(eStruct.IPTC.Creation_Time, 3, 2) & ":" & Mid$(eStruct.IPTC.Creation_Time, 5, 2)
            End If

            dpMakeDateFromIPTC = CType(sDateTime, Date)

            ' The offset follows the six time digits as a sign and hhmm, as in "070809-0500". A
            ' time-only CDate has an OLE value that is just a fraction of a day, so adding or
            ' subtracting it shifts the result by that many hours and minutes.
            If Not eStruct.IPTC.Creation_Time Is Nothing AndAlso Mid$(eStruct.IPTC.Creation_Time, 7, 1) = "-" Then
                'Time is negative GMT Offset
                Dim dOffset As Double = (dpMakeDateFromIPTC.ToOADate())
                dTime = CDate(Mid$(eStruct.IPTC.Creation_Time, 8, 2) & ":" & Mid$(eStruct.IPTC.Creation_Time, 10, 2))
                ' With "-0500", 07:08:09 becomes 02:08:09 on the same day.
                dpMakeDateFromIPTC = Date.FromOADate((dOffset - dTime.ToOADate))
            ElseIf Not eStruct.IPTC.Creation_Time Is Nothing AndAlso Len(eStruct.IPTC.Creation_Time) > 6 Then
                'Time is positive offset
                Dim dOffset As Double = (dpMakeDateFromIPTC.ToOADate())
                dTime = CDate(Mid$(eStruct.IPTC.Creation_Time, 8, 2) & ":" & Mid$(eStruct.IPTC.Creation_Time, 10, 2))
                ' With "+0200", 07:08:09 becomes 09:08:09. Any seventh character other than "-"
                ' lands in this branch.
                dpMakeDateFromIPTC = Date.FromOADate((dOffset + dTime.ToOADate))

            Else
                ' With no time or no offset, the parsed date is kept; the OLE date round trip only drops
                ' sub-millisecond precision.
                dpMakeDateFromIPTC = Date.FromOADate((dpMakeDateFromIPTC.ToOADate))
            End If

        Catch ex As Exception
            dpMakeDateFromIPTC = Now
        End Try
    End Function

    ''' <summary>
    ''' Selects the first item equal to the value saved under AppName, section and key. With no
    ''' saved value, or no equal item, the selection is left as it was.
    ''' </summary>
    Public Sub dpRestoreList(ByRef oList As ListBox, ByRef sSection As String, ByRef sKey As String)
        Dim sTemp As String
        sTemp = GetSetting(dpLicense_Renamed.AppName, sSection, sKey, "")
        If sTemp = "" Then
        Else
            For i As Short = 0 To oList.Items.Count - 1
                If oList.Items(i) = sTemp Then
                    oList.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' ComboBox overload with the same lookup and the same rules.
    ''' </summary>
    Public Sub dpRestoreList(ByRef oList As ComboBox, ByRef sSection As String, ByRef sKey As String)
        Dim sTemp As String
        sTemp = GetSetting(dpLicense_Renamed.AppName, sSection, sKey, "")
        If sTemp = "" Then
        Else
            For i As Short = 0 To oList.Items.Count - 1
                If oList.Items(i) = sTemp Then
                    oList.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Items are compared after trimming, and the loop does not stop early, so if there are
    ''' duplicates the last match is returned. With items "a" and "b", the term " b " returns 1. The
    ''' term "c" is appended untrimmed and returns 2.
    ''' </summary>
    Public Function dpAddUniqueItem(ByVal sTerm As String, ByRef cmbBox As ListBox) As Integer
        Dim iResult As Integer
        Dim iMatch As Integer = -1
        If cmbBox.Items.Count > 0 Then
            For iResult = 0 To cmbBox.Items.Count - 1
                If Trim(GetItemString(cmbBox, iResult)) = Trim(sTerm) Then
                    iMatch = iResult
                End If
            Next iResult
        End If
        If iMatch = -1 Then
            iMatch = cmbBox.Items.Count
            cmbBox.Items.Insert(iMatch, sTerm)
        End If
        Return iMatch
    End Function
    ''' <summary>
    ''' ComboBox overload with the same trimmed matching and append-at-end rule.
    ''' </summary>
    Public Function dpAddUniqueItem(ByVal sTerm As String, ByRef cmbBox As ComboBox) As Integer
        Dim iResult As Integer
        Dim iMatch As Integer = -1
        If cmbBox.Items.Count > 0 Then
            For iResult = 0 To cmbBox.Items.Count - 1
                If Trim(GetItemString(cmbBox, iResult)) = Trim(sTerm) Then
                    iMatch = iResult
                End If
            Next iResult
        End If
        If iMatch = -1 Then
            iMatch = cmbBox.Items.Count
            cmbBox.Items.Insert(iMatch, sTerm)
        End If
        Return iMatch
    End Function
    ''' <summary>
    ''' Shows the message only for the user names matched by dpIsDJC.
    ''' </summary>
    Public Sub djcPrint(ByRef sMsg As String)
        If dpIsDJC() Then
            MsgBox(sMsg, MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' True for one fixed beta licence name, for any user name that contains a fixed substring
    ''' (case sensitive), or for a dpIsDJC user. An exception is logged and gives the default False.
    ''' </summary>
    Friend Function IsLiberty() As Boolean
        Try
            If dpLicense_Renamed.UserName = "HARTWELL BETA TEST LICENSE" OrElse InStr(dpLicense_Renamed.UserName, "Hartwell") > 0 OrElse _
            dpIsDJC() Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            dpEx(ex, "Error checking for Liberty support.", False)
        End Try
    End Function
    ''' <summary>
    ''' Upper-casing the user name makes the substring test case-insensitive.
    ''' </summary>
    Public Function dpIsGALNORIA() As Boolean
        If InStr(UCase(dpLicense_Renamed.UserName), "GALNORIA") > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Exact, case-sensitive match against two fixed user names. It gates the debug dialogs, the
    ''' full logging in dpLog, and the other user checks.
    ''' </summary>
    Public Function dpIsDJC() As Boolean
        If (dpLicense_Renamed.UserName = "Jordan Q. Sample") Or _
            (dpLicense_Renamed.UserName = "Jordan Sample") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True when dpIsMoose matches or when the user name equals one of the names dpIsDJC accepts.
    ''' </summary>
    Public Function dpIsTEST() As Boolean

        'Beta Test name takes precedence
        If dpIsMoose() Then Return True
        Select Case dpLicense_Renamed.UserName
            Case "Jordan Q. Sample"
                Return True

            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Shows the message only when the user name contains a fixed substring; the test is case
    ''' sensitive.
    ''' </summary>
    Public Sub moosePrint(ByRef sMsg As String)
        If InStr(dpLicense_Renamed.UserName, "Robin T") > 0 Then
            MsgBox(sMsg, MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' True for a user name that contains a fixed substring (case sensitive), or for any dpIsDJC
    ''' user.
    ''' </summary>
    Public Function dpIsMoose() As Boolean

        If InStr(dpLicense_Renamed.UserName, "Robin T") > 0 OrElse _
            dpIsDJC() Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Trims and lower-cases both strings, so " Abc" and "aBC " match.
    ''' </summary>
    Public Function dpMatchString(ByRef s1 As String, ByRef s2 As String) As Boolean
        'Compare two strings. Return TRUE if they match (case insensitive)
        If LCase(Trim(s1)) = LCase(Trim(s2)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The colour is not read. Each of these three shows the upgrade text and returns 0.
    ''' </summary>
    Public Function dpRED(ByRef lColor As System.Drawing.Color) As Integer
        dpUpgrade("DP RED")
    End Function

    Public Function dpBLUE(ByRef lColor As System.Drawing.Color) As Integer
        dpUpgrade("DP RED")
    End Function

    Public Function dpGREEN(ByRef lColor As System.Drawing.Color) As Integer
        dpUpgrade("DP RED")
        Dim lTemp As Integer = RGB(0, 255, 0)
    End Function
    ''' <summary>
    ''' Reads the pixel under viewer coordinates X and Y and shows it in the status bar as "R: 012
    ''' G: 200 B: 007". A missing or invalid image returns without doing anything.
    ''' </summary>
    Public Sub dpEyeDropper(ByVal tPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer, ByVal X As Single, ByVal Y As Single)
        Dim tColor As Color = Nothing
        Try
            'Evaluate the image that is dropping
            If tPreview Is Nothing OrElse tPreview.Image Is Nothing OrElse imgCode.imgIsValid(tPreview.Image) = False Then Exit Sub

            tColor = tPreview.Image.GetPixelColor(X, Y)

            Background.backSetStatus("", "", "R: " & Format(tColor.R, "000") & " G: " & Format(tColor.G, "000") & " B: " & Format(tColor.B, "000"), False, False)
        Catch ex As Exception
            dpEx(ex, "Error getting pixel color", False)
        End Try

    End Sub
    ''' <summary>
    ''' Has no body, so it always returns False.
    ''' </summary>
    Public Function dpUseIndexer() As Boolean
    End Function

    ''' <summary>
    ''' Returns the requested sort setting unchanged.
    ''' </summary>
    Public Function dpOSSort(ByRef bDesired As Boolean) As Boolean
        dpOSSort = bDesired
    End Function

    ''' <summary>
    ''' Fills name, business, street, city, state and zip from the Options registry section.
    ''' Defaults are the licence user name or prompt text. sAddress2 and sCopyright are left
    ''' untouched, and the return value is always 0.
    ''' </summary>
    Public Function dpGetUserInfo(ByRef tInfo As userInfo) As Integer
        tInfo.sUserName = GetSetting(dpLicense_Renamed.AppName, "Options", "user_info_name", dpLicense_Renamed.UserName)
        tInfo.sBusinessName = GetSetting(dpLicense_Renamed.AppName, "Options", "business_name", "enter your Business in options")
        tInfo.sAddress1 = GetSetting(dpLicense_Renamed.AppName, "Options", "street_address", "enter your address in options")
        tInfo.sCity = GetSetting(dpLicense_Renamed.AppName, "Options", "city", "<enter your city in options>")
        tInfo.sState = GetSetting(dpLicense_Renamed.AppName, "Options", "state", "<enter your state in Options>")
        tInfo.sZip = GetSetting(dpLicense_Renamed.AppName, "Options", "zipcode", "<enter your zip in Options>")
    End Function
    ''' <summary>
    ''' Always True.
    ''' </summary>
    Public Function dpHasBackground() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Logs the message, stack and source of ex and of its inner exception, each step guarded so
    ''' reporting never throws. It then shows a dialog when bDisplay is True.
    ''' </summary>
    Public Sub dpEx(ByVal ex As Exception, ByVal sModule As String, Optional ByVal bDisplay As Boolean = True)
        Try
            dpLog("****** Error: " & sModule & " with explanation: " & ex.Message, "", True)
            If Not ex.StackTrace Is Nothing Then
                dpLog("****** Stack: ", ex.StackTrace.ToString, True)
            Else
                dpLog("****** No Stack Trace", "", True)
            End If

            If Not ex.Source Is Nothing Then
                dpLog("****** Source: ", ex.Source.ToString, True)
            Else
                dpLog("****** No Source", "", True)
            End If
            Try
                If Not ex.InnerException Is Nothing Then
                    dpLog("====== Inner: " & ex.InnerException.Message, "", True)
                    If Not ex.InnerException.StackTrace Is Nothing Then
                        dpLog("====== Stack: " & ex.InnerException.StackTrace.ToString, "", True)
                    End If
                    If Not ex.InnerException.Source Is Nothing Then
                        dpLog("====== Source: " & ex.InnerException.Source.ToString, "", True)
                    End If
                End If
            Catch
            End Try

            ' Messages that begin with "Thread" are logged but never shown. When there is an inner
            ' exception, its message is shown in place of the outer one.
            If bDisplay = True AndAlso Not ex.Message Is Nothing AndAlso Left(ex.Message, 6) <> "Thread" Then
                If ex.InnerException Is Nothing Then
                    MessageBox.Show("Error: " & sModule & " with explanation: " & ex.Message, "A RalroMex Error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf Not ex.InnerException Is Nothing Then
                    MessageBox.Show("Error: " & sModule & " with explanation: " & ex.InnerException.Message, "A RalroMex Error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Lower-casing first gives the same key to paths that differ only in case. Being a hash,
    ''' different paths can still share a key.
    ''' </summary>
    Public Function dpPathKey(ByVal sPath As String) As Integer
        Dim sKey As String = LCase(sPath)
        Return sKey.GetHashCode
    End Function

    ''' <summary>
    ''' ckLogActive turns True once the writer exists, so folder choice, file creation and the
    ''' header happen only on the first dpLog call. twtrSync wraps striemWriter so that threads
    ''' writing at the same time each write whole lines.
    ''' </summary>
    Private ckLogActive As Boolean
    Private cmdLogPath As String
    Private striemWriter As StreamWriter
    Private twtrSync As TextWriter
    ''' <summary>
    ''' Opens the log on first use, in sWorkingDir if it exists and otherwise in the startup folder.
    ''' After that it writes one timestamped line per call when the filter below allows it.
    ''' </summary>
    Public Sub dpLog(ByVal sKey As String, Optional ByVal sValue As String = "", Optional ByVal bForce As Boolean = False)
        Try
            If ckLogActive = False Then
                If Directory.Exists(dpSettings_Renamed.sWorkingDir) Then
                    cmdLogPath = dpSettings_Renamed.sWorkingDir
                Else : cmdLogPath = Application.StartupPath
                End If
                Try
                    ' A StreamWriter on a path overwrites any existing dpevent.log, so each run
                    ' starts a new log. AutoFlush keeps the file current if the process ends
                    ' suddenly.
                    striemWriter = New StreamWriter(Path.Combine(cmdLogPath, "dpevent.log"))
                    striemWriter.AutoFlush = True
                Catch ex As Exception
                    MsgBox("Error in error logging routine. This usually means that there are two copies of RalroMex running. Try rebooting and re-starting just one copy. Error: " & ex.ToString)
                    Dim iret As MsgBoxResult = (MsgBox("Do you wish to continue with a second instance of: " & Application.ProductName & "?", MsgBoxStyle.YesNo))
                    If iret = MsgBoxResult.No Then End
                    ' A second instance logs to dpevent2.log instead; declining the prompt ends
                    ' the program with End.
                    striemWriter = New StreamWriter(Path.Combine(cmdLogPath, "dpevent2.log"))
                    striemWriter.AutoFlush = True
                End Try
                If striemWriter Is Nothing Then
                    MsgBox("Unable to establish log file in folder: " & cmdLogPath)
                End If

                Try

                    twtrSync = TextWriter.Synchronized(striemWriter)

                Catch ex As Exception
                    MsgBox("Failed to sync log: " & ex.Message)
                End Try

                ckLogActive = True
                twtrSync.WriteLine("Beginning log at: " & Now.ToString & " of RalroMex Version: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMajorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMinorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileBuildPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FilePrivatePart)
            End If

            ' dpIsDJC or dpIsMoose users and trace mode write every line. Otherwise the ForceLog
            ' label writes only when bForce is True.
            If dpIsDJC() OrElse dpIsMoose() Then
            ElseIf resCode.bTraceMode Then
            Else : GoTo ForceLog
            End If
            GoTo Trash

ForceLog:
            If bForce = False Then GoTo done

Trash:
            ' A line reads like "0,012.345s, ID: Main :: key :: value". The seconds come from
            ' dpTickCount and the thread's name is included.
            twtrSync.WriteLine(Format(dpTickCount() / 1000, "0,000.000") & "s" & ", ID: " & System.Threading.Thread.CurrentThread.Name & " :: " & sKey & " :: " & sValue)

done:
        Catch
        End Try
    End Sub

    Public Sub dpUpgrade(ByVal sText As String)
        MsgBox(sText)
    End Sub
    ''' <summary>
    ''' Alpha is 0, so ToArgb is just red shifted 16, green shifted 8, and blue. (255, 0, 0) gives
    ''' 16711680, &amp;HFF0000. A component outside 0 to 255 makes FromArgb throw ArgumentException.
    ''' </summary>
    Public Function dpColor(ByVal iRed As Short, ByVal iGreen As Short, ByVal iBlue As Short) As UInteger
        Dim lResult As Color = Nothing

        lResult = Color.FromArgb(0, iRed, iGreen, iBlue)

        Return Convert.ToUInt32(lResult.ToArgb)
    End Function
    ''' <summary>
    ''' Returns True when the folder exists or is created, including missing parents. A failure
    ''' shows a dialog and returns False; the return type is Object.
    ''' </summary>
    Public Function dpMkDir(ByVal sPath As String)
        If Directory.Exists(sPath) = False Then
            Try
                Directory.CreateDirectory(sPath)
                Return True
            Catch ex As Exception
                dpEx(ex, "Can not create entire path: " & sPath & ". Perhaps the volume is not mounted?")
                Return False
            End Try
        Else : Return True
        End If
    End Function

    ''' <summary>
    ''' Shows the text and thread name only to dpIsDJC users.
    ''' </summary>
    Public Function dpPanic(ByVal s As String)
        If dpIsDJC() Then
            MsgBox("Panic on thread: " & System.Threading.Thread.CurrentThread.Name & " text: " & s)
        End If
    End Function

    ''' <summary>
    ''' Compares the last three characters of the extension, dot included, with sExtension passed
    ''' without a dot: "a.TIF" matches "tif", and "a.jpeg" is compared as "peg".
    ''' </summary>
    Public Function dpIsExt(ByVal sFilename As String, ByVal sExtension As String) As Boolean
        Dim f As FileInfo = New FileInfo(sFilename)
        If LCase(Right$(f.Extension, 3)) = LCase(sExtension) Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Removes every dot and lower-cases, so "a.JPG" gives "jpg". A name with no extension gives
    ''' "", and a path error is logged with a dialog and also gives "".
    ''' </summary>
    Public Function dpExt(ByVal sFilename As String) As String
        Try
            Dim sTemp As String = Path.GetExtension(sFilename)
            If sTemp <> "" Then sTemp = Replace(sTemp, ".", "")
            Return LCase(sTemp)
        Catch ex As Exception
            dpEx(ex, "Getting file extension for: " & sFilename)
            dpExt = ""
        End Try

    End Function
    ''' <summary>
    ''' Files up to 2,000,000 bytes are deleted without asking; larger ones only after the user
    ''' confirms. A missing file counts as success and returns True.
    ''' </summary>
    Public Function dpSafeDelete(ByVal sPreviewPath As String) As Boolean
        If File.Exists(sPreviewPath) Then
            Dim fi As FileInfo = New FileInfo(sPreviewPath)
            If fi.Length > 2000000 Then
                Dim iresult As MsgBoxResult = MsgBox("Image preview: " & (sPreviewPath) & " is over 2,000,000 bytes. If this is really a preview you want deleted, please press yes.", MsgBoxStyle.YesNo)
                If iresult = MsgBoxResult.Yes Then
                    fi.Delete()
                    Return True
                Else
                    Return False
                End If
            Else
                fi.Delete()
                Return True
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Duplicates are checked against the existing Strings, where new entries go.
    ''' </summary>
    Public Sub dpUniqueAdd(ByVal cList As DevExpress.XtraBars.BarListItem, ByVal sFolder As String)
        Dim bFound As Boolean

        ' Linear scan with an exact, case-sensitive comparison, so "C:\a" and "c:\a" are both
        ' kept.
        For i As Integer = 0 To cList.Strings.Count - 1
            If cList.Strings(i) = sFolder Then
                bFound = True
                Exit For
            End If
        Next

        If bFound = False Then
            cList.Strings.Add(sFolder)
        End If
    End Sub
    ''' <summary>
    ''' An empty user name falls back to "User Default.layout3".
    ''' </summary>
    Public Function dpUserLayoutName() As String
        If dpLicense_Renamed.UserName <> "" Then
            Return dpLicense_Renamed.UserName & ".layout3"
        Else : Return "User Default.layout3"
        End If
    End Function

    Public Function dpDefaultLayout() As String
        ' originally, we had one default layout file: RalroMex default.layout3
        ' AND the code that checked for resolutions that was embedded in 
        ' dpSetPreviewsizes. That didn't work right, leaving people with mondo
        ' useless up-the-ass dialogs from an older layout file. Instead, why
        ' not explictly do the resolution check when selecting our default 
        ' layout file, so we can change it more easily.

        Dim sDefault As String = Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")
        ' The primary screen's height picks the layout: up to 750 takes the 800x600 file, 751 to
        ' 1100 the 1024x768 file, and anything taller the 1600x1200 file. A 1080-pixel screen
        ' therefore gets the 1024x768 layout.
        Dim iHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Select Case iHeight
            Case 0 To 750
                sDefault = Path.Combine(sDefault, DP_DEFAULT_LAYOUT_FILE_600)
            Case 751 To 1100
                sDefault = Path.Combine(sDefault, DP_DEFAULT_LAYOUT_FILE_768)
            Case Else
                sDefault = Path.Combine(sDefault, DP_DEFAULT_LAYOUT_FILE_1200)
        End Select
        Return sDefault
    End Function

    Public Function dpSafeName(ByVal sOriginal As String, ByVal sSuffix As String) As String
        'Translates sOriginal.sSuffix into a unique name without a period in it.
        'Which will work on NTFS or 9x or Mac

        Dim sResult As String
        ' Every dot is replaced before the suffix is added, so "my.photo" with "jpg" becomes
        ' "my+photo.jpg".
        sResult = Replace(sOriginal, ".", "+", 1, Len(sOriginal), CompareMethod.Text)

        sResult = sResult & "." & sSuffix

        Return sResult
    End Function


    Public Function dpDoLicense() As Boolean
        ' There are two TimeLimit settings. TimeLimit=0 means unlimited. 
        ' DaysLeft indicates what the license file says about it. We check
        ' the license info and decide whether to display a warning to the user
        ' and we calculate how much time is left and either prompt for renewal
        ' of the license or remove that prompting depending on the license function 
        Dim bResult As Boolean
        Dim itemp, iDate, iCheck1, iCheck2 As Integer
        Dim sTemp1 As String
        Try

            ' The control is initialised with today's year plus month plus day, XORed with a fixed
            ' mask. It must answer with year minus month minus day under the same mask; any other
            ' answer ends the program.
            iCheck1 = (Year(Today) + Month(Today) + DateAndTime.Day(Today)) Xor &HA7BC3421
            iCheck2 = cDPL.Initialize(iCheck1)
            itemp = (iCheck2 Xor &HA7BC3421)
            If itemp <> (Year(Today) - Month(Today) - DateAndTime.Day(Today)) Then
                MessageBox.Show("The licensing control for " & dpLicense_Renamed.AppName & " has been tampered with. Exiting", "Error", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            If dpLicense_Renamed.AppName = "" Then dpLicense_Renamed.AppName = "RalroMex"

            sTemp1 = License.LicenseString
            tracePrint("Getting license for app: " & dpLicense_Renamed.AppName)
        Catch ex As Exception
            dpEx(ex, "Getting License Information.")
        End Try


        Try
            ' In VB, Nothing compares equal to "", so a licence string that was never stored also
            ' takes this first-run branch.
            If sTemp1 = "" Then
                MessageBox.Show("No Serial Number. The application was not properly installed on this machine. Trying Demo mode.", _
                                "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Falls back to the built-in demo key and stores it as the licence string, so the
                ' next start goes through the validated branch below.
                sTemp1 = DP_DK_SHORT
                bResult = dpLicenseInfo(sTemp1, "", dpLicense_Renamed)
                License.LicenseString = DP_DK_SHORT
                iDate = Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "not2_wide_2", ""))
                ' The time-limited branch below saves "200" in not2_wide_2. That equals
                ' DP_LOUPE_HEIGHT, so finding it here ends the program.
                If iDate = DP_LOUPE_HEIGHT Then
                    MsgBox("Failure in license date generation for initialization. Please contact your distributor.", MsgBoxStyle.Critical)
                    End
                Else
                    sTemp1 = cDPL.GetEncodedDateVBString
                End If
                ' An empty encoded date is replaced with a fixed fallback string before it is
                ' saved to zoom2_time_2. The program then asks for a restart and ends.
                If sTemp1 = "" Then sTemp1 = "A5FC64E0-3E7382C7-D95F"
                'Now, RE-assign the original VB6 License String, in case it was a MULTI-STRING string, whioch we have to have 
                'again, because COM doesn't understand Multi-line strings.
                If sTemp1 <> "" Then SaveSetting(dpLicense_Renamed.AppName, "Options", "zoom2_time_2", sTemp1)
                MsgBox("Have repaired the installation. Please re-start " & dpLicense_Renamed.AppName & " to continue.")
                End
            Else
                bResult = dpLicenseInfo(sTemp1, "", dpLicense_Renamed)
                If bResult Then
                    tracePrint("Got license. Timelimit: " & Str(dpLicense_Renamed.TimeLimit))
                    ' TimeLimit 0 means unlimited: DaysLeft becomes -1 and the check passes.
                    ' Values 1 to 1000 go through the stored encoded date. Any other value shows a
                    ' message and returns the default False.
                    Select Case dpLicense_Renamed.TimeLimit
                        Case 0
                            dpLicense_Renamed.DaysLeft = -1
                            Return True
                        Case 1 To 1000
                            Dim iCheck As String = Trim(GetSetting(dpLicense_Renamed.AppName, "Options", "zoom2_time_2", ""))
                            ' An empty zoom2_time_2 marks the first time-limited start. An encoded
                            ' date is fetched and saved, and not2_wide_2 becomes "200", so if
                            ' zoom2_time_2 is found empty again later the program ends instead of
                            ' starting over.
                            If iCheck = "" Then
                                'We want to prevent the "free free free version" scam 
                                'So we only allow you to run it without a number once.
                                iDate = Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "not2_wide_2", ""))
                                If iDate = DP_LOUPE_HEIGHT Then
                                    MsgBox("Failure in license date generation for initialization. This installation may have been tampered with.", MsgBoxStyle.Critical)
                                    End
                                End If
                                sTemp1 = cDPL.GetEncodedDateVBString
                                If sTemp1 = "" Then sTemp1 = "A5FC64E0-3E7382C7-D95F"
                                'Now, RE-assign the original VB6 License String, in case it was a MULTI-STRING string, whioch we have to have 
                                'again, because COM doesn't understand Multi-line strings.
                                If sTemp1 <> "" Then
                                    SaveSetting(dpLicense_Renamed.AppName, "Options", "zoom2_time_2", sTemp1)
                                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "not2_wide_2", "200")
                                    iCheck = sTemp1
                                    iDate = cDPL.ValidDaysLeft(iCheck)
                                    dpLicense_Renamed.DaysLeft = CType(iDate, Short)
                                Else
                                    MsgBox("Failure in license date generation. Please contact your distributor.", MsgBoxStyle.Critical)
                                    End
                                End If
                            Else
                                iDate = cDPL.ValidDaysLeft(iCheck)
                                dpLicense_Renamed.DaysLeft = CType(iDate, Short)
                            End If

                            ' Only a ValidDaysLeft result of -1 returns True; every other count
                            ' returns False.
                            Select Case iDate
                                Case -1 'Already used once. Now you have to buy the program before we'll let you play.
                                    Return True
                                Case Else
                                    Return False
                            End Select
                        Case Else
                            MsgBox("Invalid Serial Number, please enter a new license.")
                    End Select
                Else
                    ' The stored serial did not validate for the user name. The function returns
                    ' the default False, as it also does when any exception is swallowed below.
                    MsgBox("Your current user name: " + dpLicense_Renamed.UserName + " and your current serial number: " + dpLicense_Renamed.SN + " do not match. Please use 'Enter License' to enter your updated Name and Serial Number.", MsgBoxStyle.Information)
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

    ' Specific sub of dpSetPreviewSizes Sets size of previews generated, which we gaurantee to be the same 
    ' resolution as your display (to prevent upscaling the image, and speed up the screen
    ' drawing time.
    Public Function dpSetPreviewSizes()
        ' Normal uses two thirds of the screen, capped at 1280x960, for previews and the screen
        ' itself, capped at 1600x1200, for slideshows. On 1920x1080 that is 1280x720 and
        ' 1600x1080. Higher and Maximum use three quarters, capped at 1600x1200, giving 1440x810,
        ' and slideshows capped at 2000x1300. Any other quality value leaves the sizes unchanged.
        Select Case dpSettings_Renamed.ImageDisplayQuality
            Case dpImageQuality.Higher, dpImageQuality.Maximum
                dpSettings_Renamed.iPreviewWidth = Math.Min(1600, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 3 \ 4)
                dpSettings_Renamed.iPreviewHeight = Math.Min(1200, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 3 \ 4)
                dpSettings_Renamed.iSlideshowWidth = Math.Min(2000, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)
                dpSettings_Renamed.iSlideshowHeight = Math.Min(1300, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)
                'Maximum+Higher generates upsazed or duplicate files with nothing new learned. So we might as
                'well use the higher setting for maximum, out of deference to the Marginal Elitists.
            Case dpImageQuality.Normal
                dpSettings_Renamed.iPreviewWidth = Math.Min(1280, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 2 \ 3)
                dpSettings_Renamed.iPreviewHeight = Math.Min(960, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 2 \ 3)
                dpSettings_Renamed.iSlideshowWidth = Math.Min(1600, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)
                dpSettings_Renamed.iSlideshowHeight = Math.Min(1200, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)
        End Select


    End Function
    ''' <summary>
    ''' Shows the wait cursor; dpCursorNormal puts back the default cursor.
    ''' </summary>
    Public Sub dpCursorWait()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
    End Sub

    Public Sub dpCursorNormal()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ' Held open and locked while this instance runs.
    Private fsInstanceLock As FileStream

    ' Under Mono every program's process is named "mono", so an instance is known by the lock it
    ' holds on RalroMex.lock in the program's folder. The lock goes with the process that holds it.
    Public Function dpPrevInstance() As Boolean
        ' FileShare.ReadWrite lets a second instance open the file, so a clash only appears at
        ' Lock. Lock throws IOException when another process holds byte 0, and the second instance
        ' then closes its stream and reports True. On success the stream stays in fsInstanceLock.
        fsInstanceLock = New FileStream(Path.Combine(Application.StartupPath, "RalroMex.lock"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
        Try
            fsInstanceLock.Lock(0, 1)
        Catch ex As IOException
            fsInstanceLock.Close()
            Return True
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True only when the extension ends in "jpg", so ".jpeg" gives False.
    ''' </summary>
    Public Function dpIsJPG(ByVal sFileName As String) As Boolean
        'enumerated file handling optimizatioin can be found here.
        If LCase(Right$(dpExt(sFileName), 3)) = "jpg" Then
            Return True
        ElseIf LCase(Right$(dpExt(sFileName), 3)) = "tif" Then
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only when the extension ends in "nef"; every other extension gives False.
    ''' </summary>
    Public Function dpIsNEF(ByVal sFileName As String) As Boolean
        'enumerated file handling optimizatioin can be found here.
        If LCase(Right$(dpExt(sFileName), 3)) = "nef" Then
            Return True
        ElseIf LCase(Right$(dpExt(sFileName), 3)) = "crw" Then
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only the last three characters are compared, so ".tiff" is read as "iff" and gives False.
    ''' </summary>
    Public Function dpIsTIFF(ByVal sFileName As String) As Boolean
        'enumerated file handling optimizatioin can be found here.
        If LCase(Right$(dpExt(sFileName), 3)) = "tif" Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Every glyph defaults to shown except the Log glyph, whose default "UnChecked" turns into
    ''' False. oSettings is ByRef, so the caller's structure gets the values.
    ''' </summary>
    Public Sub dpLoadGlyphPref(ByRef oSettings As dpSettings)
        'mbtn_Click sand subsequent code handled the pre-existing option
        oSettings.bGlyphEXIF = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_EXIF", "Checked"))
        oSettings.bGlyphIPTC = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_IPTC", "Checked"))
        oSettings.bGlyphGPS = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_GPS", "Checked"))
        oSettings.bGlyphLog = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_Log", "UnChecked"))
        oSettings.bGlyphTone = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_Tone", "Checked"))
        oSettings.bGlyphFlash = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_Flash", "Checked"))
        oSettings.bGlyphEComp = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_EComp", "Checked"))
        oSettings.bGlyphAudio = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_Audio", "Checked"))
        oSettings.bGlyphRaw = dpCheckToBool(GetSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_Raw", "Checked"))

    End Sub

    ''' <summary>
    ''' Exact, case-sensitive match: only "Checked", "1" and "True" give True, so "true" and
    ''' "UnChecked" give False.
    ''' </summary>
    Public Function dpCheckToBool(ByVal sTmp As String) As Boolean
        dpCheckToBool = sTmp = "Checked" OrElse sTmp = "1" OrElse sTmp = "True"

    End Function

    ''' <summary>
    ''' Ignores its argument and returns True, as an Object.
    ''' </summary>
    Public Function dpLegalComment(ByVal i As Integer)
        Return True
    End Function

    ''' <summary>
    ''' The setting key is "&lt;top-level form name&gt;_&lt;control name&gt;_Checked" or "_Text",
    ''' stored under Defaults. A check box with no default falls back to "False", and CType turns
    ''' "True" or "False" into a Boolean. Exceptions, such as a control with no top-level form, go
    ''' to the caller.
    ''' </summary>
    Public Sub GetDefault(ByVal tControl As Object, Optional ByVal sDefault As String = "")
        If TypeOf (tControl) Is CheckEdit Then
            CType(tControl, CheckEdit).Checked = CType(GetSetting(dpLicense_Renamed.AppName, "Defaults", tControl.toplevelcontrol.name _
                                                                                       & "_" & tControl.name & "_Checked", _
                                                                                        If(sDefault = "", "False", sDefault)), Boolean)
        ElseIf TypeOf (tControl) Is DevExpress.XtraEditors.TextEdit Then
            CType(tControl, DevExpress.XtraEditors.TextEdit).Text = GetSetting(dpLicense_Renamed.AppName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Text", sDefault)
        ElseIf TypeOf (tControl) Is CheckBox Then
            CType(tControl, System.Windows.Forms.CheckBox).Checked = CType(GetSetting(dpLicense_Renamed.AppName, "Defaults", tControl.toplevelcontrol.name _
            & "_" & tControl.name & "_Checked", _
             If(sDefault = "", "False", sDefault)), Boolean)
        ElseIf TypeOf (tControl) Is System.Windows.Forms.TextBox Then
            CType(tControl, System.Windows.Forms.TextBox).Text = GetSetting(dpLicense_Renamed.AppName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Text", sDefault)
        End If
    End Sub
    ''' <summary>
    ''' Writes the values with the same keys GetDefault reads, so the two must keep the same naming.
    ''' Failures are logged without a dialog.
    ''' </summary>
    Public Sub SetDefault(ByVal tControl As Object)
        Try
            If TypeOf (tControl) Is CheckEdit Then
                SaveSetting(dpLicense_Renamed.AppName, "Defaults", tControl.toplevelcontrol.name _
                            & "_" & tControl.name & "_Checked", CType(tControl, CheckEdit).Checked.ToString)
            ElseIf TypeOf (tControl) Is DevExpress.XtraEditors.TextEdit Then
                SaveSetting(dpLicense_Renamed.AppName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Text", CType(tControl, DevExpress.XtraEditors.TextEdit).Text)
            ElseIf TypeOf (tControl) Is CheckBox Then
                SaveSetting(dpLicense_Renamed.AppName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Checked", CType(tControl, CheckBox).Checked.ToString)
            ElseIf TypeOf (tControl) Is System.Windows.Forms.TextBox Then
                SaveSetting(dpLicense_Renamed.AppName, "Defaults", tControl.toplevelcontrol.name & "_" & tControl.name & "_Text", CType(tControl, Windows.Forms.TextBox).Text)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to set default settings in load card.", False)
        End Try
    End Sub
    Public Structure MouseLocation
        Dim bMouseDown As Boolean
        Dim fMouseX As Single
        Dim fMouseY As Single

    End Structure

    ''' <summary>
    ''' Filled by dpLicenseInfo and dpDoLicense. Version comes from the key's feature bit, TimeLimit
    ''' and bDemo from the key's time limit, and DaysLeft is -1 when there is no limit.
    ''' </summary>
    Public Structure dpLicense
        Dim AppName As String
        Dim UserName As String
        Dim Organization As String
        Dim Version As dpVersion
        Dim bDemo As Boolean
        Dim SN As String
        Dim TimeLimit As Short
        Dim DaysLeft As Short
        Dim InstallDate As Date
        Dim InstallString As String
    End Structure

    ''' <summary>
    ''' dpSetPreviewSizes treats Higher and Maximum the same way.
    ''' </summary>
    Public Enum dpImageQuality As Integer
        Normal = 0
        Higher = 1
        Maximum = 2
    End Enum

    ''' <summary>
    ''' dpLicenseInfo assigns only STANDARD or PRO, and dpTrialOkay rejects NONE.
    ''' </summary>
    Public Enum dpVersion As Integer
        DP_VERSION_NONE = 0
        DP_VERSION_DEMO = 1
        DP_VERSION_STANDARD = 2
        DP_VERSION_PRO = 3
        DP_VERSION_DEBUG = 9
    End Enum

    ''' <summary>
    ''' A structure, so passing it ByVal makes a copy; helpers that fill it, such as
    ''' dpLoadGlyphPref, take it ByRef.
    ''' </summary>
    Public Structure dpSettings
        Dim ImageDisplayQuality As dpImageQuality
        Dim EnableBackGroundDisplay As String
        Dim LQPreview As String
        Dim UseJPEGStamps As Boolean
        Dim UseCaching As Short
        Dim sColorCorrect As String
        Dim sICC_D1X_MODE1 As String
        Dim sICC_D1X_MODE2 As String
        Dim sICC_D1 As String
        Dim sICC_Other As String
        Dim sICC_D1_RAW As String
        Dim sICC_D1X_RAW As String
        Dim sICC_D1H_RAW As String
        Dim sICC_MONITOR As String
        Dim sICC_WEB As String
        Dim sICC_PRINTER As String
        Dim sICC_WORKING As String
        Dim sICC_1D As String



        Dim sWorkingDir As String
        Dim sShootDir As String
        Dim sSubmissionDir As String
        Dim sOfflineDir As String
        Dim sPreviewDir As String
        Dim sCacheDir As String
        Dim sTemplateDir As String
        Dim sProfileDir As String
        Dim sFileCabinetDir As String
        Dim sFileCabinetMulti As String
        Dim JPEGQuality As Integer
        Dim JPEGQualityWeb As Integer
        Dim LTFont As Font
        Dim iPreviewWidth As Integer
        Dim iPreviewHeight As Integer
        Dim iSlideshowWidth As Integer
        Dim iSlideshowHeight As Integer
        Dim bAutoCatalog As Boolean
        Dim bIPTCSync As Boolean
        Dim bJPEGRaw As Boolean
        Dim bUseIntelJPEGDecoder As Boolean
        Dim bUseCanon As Boolean
        Dim bDisplaySubCategories As Boolean
        Dim bLoadCardExpress As Boolean
        Dim bUseRecycleBin As Boolean

        'Glyphs
        Dim bGlyphEXIF As Boolean
        Dim bGlyphIPTC As Boolean
        Dim bGlyphGPS As Boolean
        Dim bGlyphLog As Boolean
        Dim bGlyphFlash As Boolean
        Dim bGlyphEComp As Boolean
        Dim bGlyphTone As Boolean
        Dim bGlyphAudio As Boolean
        Dim bGlyphRaw As Boolean

    End Structure

    ' ########################################################################################################
    ' Drives reporting
    ' #########################################################################################################
    Public Structure WinDevice
        ''' <summary>
        ''' Fields follow the layout of the Windows volume device-broadcast message: header size,
        ''' device type, reserved, then the drive bit mask and flags.
        ''' </summary>
        Dim MySize As Integer
        Dim DeviceType As Integer
        Dim ReservedField As Integer
        Dim UnitMask As Integer
        Dim Flags As Integer
    End Structure

    ''' <summary>
    ''' Returns at once when the ignore_new_card setting is above 0, a card load is running, or a
    ''' modal dialog is open. Otherwise, for a new volume on a removable drive, it offers to open
    ''' the load-card wizard on that drive letter.
    ''' </summary>
    Public Sub DeviceArrived(ByVal devStruct As WinDevice)
        'To determine what got changed, we parse out the drive #
        'The Ints here show what bit in UnitMask maps to which drive
        Dim DrvBit() As Integer
        Dim i As Short
        Dim aLetter As String

        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "ignore_new_card", "0")) > 0 Then Exit Sub
        If dpLoadProcessing <> 0 Then Exit Sub
        If dpInModal() Then Exit Sub

        Dim Triggered As Short

        Dim tmp As Integer
        Triggered = 1 ' We need only one trigger event per time through
        tmp = devStruct.DeviceType

        ' offlineUpdateDrives runs for every arrival that gets past those checks, before the
        ' device type is looked at.
        offlineUpdateDrives()
        ReDim DrvBit(25)
        Try
            Select Case tmp
                ' Device type 2 is the volume type in the Windows device-broadcast header; any
                ' other type returns without a prompt.
                Case 2
                    Dim bitValue As Integer = 1
                    DrvBit(0) = 1
                    ' DrvBit(i) holds 2^i, so bit 0 stands for A and bit 25 for Z.
                    For i = 1 To 25
                        bitValue = bitValue * 2
                        DrvBit(i) = bitValue
                    Next
                    aLetter = "(unknown)"
                    For i = 0 To 25
                        ' Only a mask with exactly one bit set maps to a letter: &H10 gives index
                        ' 4, which is "E". A mask naming several drives leaves "(unknown)".
                        If DrvBit(i) = devStruct.UnitMask Then
                            aLetter = Chr(i + 65)
                            Exit For
                        End If
                    Next

                    Dim FSO As Scripting.FileSystemObject
                    FSO = New Scripting.FileSystemObject
                    Dim Drv As Scripting.Drive
                    ' A matching drive that is not removable ends the handler without a prompt. A
                    ' letter with no matching drive, "(unknown)" included, still reaches the
                    ' prompt.
                    For Each Drv In FSO.Drives
                        If LCase(Left(Drv.Path, 1)) = LCase(aLetter) Then
                            Select Case Drv.DriveType
                                Case Scripting.DriveTypeConst.Removable
                                Case Else
                                    Exit Sub
                            End Select
                        End If
                    Next
                    Dim iResult As Integer
                    iResult = MsgBox("A digital film or similar device has been added to your PC as drive: " & (aLetter) & _
                                     ". Do you want " & dpLicense_Renamed.AppName & " to get images from it now?", MsgBoxStyle.YesNo)
                    Triggered = 4
                    If iResult = MsgBoxResult.Yes Then
                        Try
                            Try
                                ' An existing wizard is reused and pointed at the new drive. If
                                ' that throws, a new wizard with no drive is shown instead.
                                If resCode.fMain.fGetPhotos Is Nothing Then
                                    resCode.fMain.fGetPhotos = New frmLoadCardWiz(aLetter)
                                Else
                                    resCode.fMain.fGetPhotos.SetDrive(aLetter)
                                End If
                                resCode.fMain.fGetPhotos.Visible = True
                            Catch ex As Exception
                                resCode.fMain.fGetPhotos = New frmLoadCardWiz("")
                                resCode.fMain.fGetPhotos.Visible = True
                            End Try

                            'We need to force the formactivate event on the loadcard form because we have already set the drive #
                            resCode.fMain.fGetPhotos.init()
                            resCode.fMain.fGetPhotos.Activate()
                            resCode.fMain.fGetPhotos.Refresh()
                        Catch ex As Exception
                            dpEx(ex, "Launching load card dialog")
                        End Try
                    End If

                Case Else
                    Return
            End Select

        Catch ex As Exception
            dpEx(ex, "Error processing arrival of digital film or other card.")
        End Try
    End Sub

    Private Sub getdiskinfo()
        ' Queries WMI for the logical disk C: and writes its size in bytes to the console.
        Dim disk As System.Management.ManagementObject = _
            New System.Management.ManagementObject("win32_logicaldisk.deviceid=""c:""")
        disk.Get()
        Console.WriteLine("Logical Disk Size = " + disk("Size").ToString() + " bytes")
    End Sub

    ''' <summary>
    ''' Set only by CreateDefaultShootFolder; DefaultShootFolder returns Nothing until that has run.
    ''' </summary>
    Private mvar_DefaultShootFolder As String
    Public Structure userInfo
        Dim sUserName As String
        Dim sBusinessName As String
        Dim sAddress1 As String
        Dim sAddress2 As String
        Dim sCity As String
        Dim sState As String
        Dim sZip As String
        Dim sCopyright As String
    End Structure

    ''' <summary>
    ''' Makes sure sShootDir and its "My Shots" subfolder both exist, and records the subfolder
    ''' path. If "My Shots" cannot be created, a dialog is shown. If sShootDir itself cannot be
    ''' created, the exception goes to the caller.
    ''' </summary>
    Friend Sub CreateDefaultShootFolder()
        Dim dir As DirectoryInfo
        ' Fix for 1.005 bug 2848, user trashed the main dir but not the default dir
        ' Recronstitute it by creating the main dir and s-f if that's OK
        If Directory.Exists(dpSettings_Renamed.sShootDir) Then
            dir = New DirectoryInfo(dpSettings_Renamed.sShootDir)
            mvar_DefaultShootFolder = Path.Combine(dpSettings_Renamed.sShootDir, "My Shots")
            If Directory.Exists(mvar_DefaultShootFolder) Then
                Exit Sub
            Else
                Try
                    Directory.CreateDirectory(mvar_DefaultShootFolder)
                Catch ex As Exception
                    dpEx(ex, "Error attempting to create Shoots folder: " & (Path.Combine(dpSettings_Renamed.sShootDir, "My Shots")), True)
                End Try
            End If
        Else
            Directory.CreateDirectory(dpSettings_Renamed.sShootDir)
            dir = New DirectoryInfo(dpSettings_Renamed.sShootDir)
            mvar_DefaultShootFolder = Path.Combine(dpSettings_Renamed.sShootDir, "My Shots")
            Directory.CreateDirectory(mvar_DefaultShootFolder)
            Exit Sub
        End If
    End Sub

    Friend Function DefaultShootFolder() As String
        Return mvar_DefaultShootFolder
    End Function

    ''' <summary>
    ''' Hands sDir to backgroundCreatePreviewThread, then recurses into each subfolder, depth first,
    ''' so a parent is always queued before its children.
    ''' </summary>
    Friend Sub CreateThumbnails(ByVal sDir As String, Optional ByVal bRecurse As Boolean = True)
        backgroundCreatePreviewThread(sDir, False, -1, -1)

        If bRecurse Then
            Dim diFolder As DirectoryInfo = New DirectoryInfo(sDir)
            Dim diSubFolder As DirectoryInfo
            For Each diSubFolder In diFolder.GetDirectories
                CreateThumbnails(diSubFolder.FullName, bRecurse)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the count-weighted mean index. For {1, 0, 3} that is (0*1 + 1*0 + 2*3) / 4 = 1.5,
    ''' which CInt rounds to even as 2. An all-zero array gives 0/0 = NaN, and CInt then throws
    ''' OverflowException.
    ''' </summary>
    Friend Function dpAverage(ByVal arrayIn() As Integer) As Integer
        Dim i As Integer
        Dim lSum, lWeighted As Long
        For i = arrayIn.GetLowerBound(0) To arrayIn.GetUpperBound(0)
            lWeighted = lWeighted + arrayIn(i) * i
            lSum = lSum + arrayIn(i)
        Next
        Return CInt(lWeighted / lSum)
    End Function

    ''' <summary>
    ''' Lower-cased results of the System.IO.Path calls, so paths can be compared without regard to
    ''' case.
    ''' </summary>
    Public Class LPath
        Public Shared Function GetFileName(ByVal sFile As String) As String
            Return (LCase(System.IO.Path.GetFileName(sFile)))
        End Function

        Public Shared Function GetFullPath(ByVal sFile As String) As String
            Return (LCase(System.IO.Path.GetFullPath(sFile)))
        End Function

        Public Shared Function GetDirectoryName(ByVal sFile As String) As String
            Return (LCase(System.IO.Path.GetDirectoryName(sFile)))
        End Function

        ''' <summary>
        ''' sFile is untyped, so the value is converted to String when it is passed to
        ''' Path.GetExtension.
        ''' </summary>
        Public Shared Function GetExtension(ByVal sFile) As String
            Return LCase(System.IO.Path.GetExtension(sFile))
        End Function

    End Class

    Public Class SoundClass
        ''' <summary>
        ''' SND_ASYNC with SND_FILENAME plays the named .wav file and returns at once; starting
        ''' another sound stops the one playing.
        ''' </summary>
        Public Declare Auto Function PlaySound Lib "winmm.dll" (ByVal name As String, ByVal hmod As Int32, ByVal flags As Int32) As Int32

        Public Const SND_SYNC As Int32 = &H0

        Public Const SND_ASYNC As Int32 = &H1

        Public Const SND_FILENAME As Int32 = &H20000

        Public Const SND_RESOURCE As Int32 = &H40004

        Public Shared Sub PlaySoundFile(ByVal filename As String)

            ' Plays the .wav file specified by filename.

            PlaySound(filename, 0, SND_ASYNC Or SND_FILENAME)

        End Sub

    End Class
    Public Class License
        ''' <summary>
        ''' Reads zoom_string_2 and falls back to zoom_header_2. If both are empty, Nothing is
        ''' returned, which dpDoLicense treats as missing. The setter writes only zoom_string_2.
        ''' </summary>
        Friend Shared Property LicenseString() As String
            Get
                Dim sResult As String = GetSetting(dpLicense_Renamed.AppName, "Options", "zoom_string_2", "")
                If Not sResult Is Nothing AndAlso sResult <> "" Then
                    Return (sResult)
                Else
                    'Search for previous keys used in prior versions to avoid needing to re-type it.
                    sResult = GetSetting(dpLicense_Renamed.AppName, "Options", "zoom_header_2", "")
                    If Not sResult Is Nothing AndAlso sResult <> "" Then
                        Return (sResult)
                    Else

                    End If
                End If
            End Get
            Set(ByVal Value As String)
                SaveSetting(dpLicense_Renamed.AppName, "Options", "zoom_string_2", (Value))
            End Set
        End Property
    End Class

End Module
