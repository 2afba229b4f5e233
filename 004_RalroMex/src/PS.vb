''' <summary>
''' Drives Photoshop to open and batch-convert images, either by launching its executable or through
''' its COM scripting object. The PS class caches two shared values, the executable path and the
''' application object, and every other method reads them through the PSPath and PSApp properties.
''' PSPath falls back through a list of install locations, and PSApp recreates the object when a
''' probe call fails. OpenImage uses UseScripting to choose between launching and scripting, then
''' opens the file and applies a rotation. ConvertImages can first capture Camera Raw settings from
''' one sample open, then passes those settings to ConvertImage for every image, which opens,
''' optionally resizes through FitImage and fitSize, saves and closes each document.
''' </summary>
Module PSUtil

    Public Class PS
        ''' <summary>
        ''' Cached executable path. The PSPath getter rebuilds it whenever it is empty or names a
        ''' file that does not exist, so a changed registry setting is picked up on the next read.
        ''' </summary>
        Private Shared m_PSPath As String
        Public Shared Property PSPath() As String
            Get
                'Allow changes from registry
                If m_PSPath Is Nothing OrElse m_PSPath = "" OrElse IO.File.Exists(m_PSPath) = False Then
                    ' GetSetting reads the application's VB registry settings, and an unset value
                    ' yields "", which sends the search down the fixed list of install locations
                    ' below. Each later candidate is tried only if the one before it does not
                    ' exist.
                    m_PSPath = GetSetting(dpLicense_Renamed.AppName, "Settings", "PhotoShopLocation", "")
                    If m_PSPath = "" Then m_PSPath = "C:\Program Files\Adobe\Adobe Photoshop CS2\Photoshop.exe"
                    If m_PSPath = "" Then m_PSPath = "C:\program files\adobe\Photoshop CS\Photoshop.exe"
                    If Not IO.File.Exists(m_PSPath) Then
                        m_PSPath = "C:\program files\adobe\Photoshop 7.0\Photoshop.exe"
                    End If
                    If Not IO.File.Exists(m_PSPath) Then
                        m_PSPath = "C:\program files\adobe\Photoshop 6.0\Photoshp.exe"
                    End If
                    If Not IO.File.Exists(m_PSPath) Then
                        m_PSPath = "C:\program files\adobe\Photoshop Elements 2\PhotoshpElements.exe"
                    End If
                    If Not IO.File.Exists(m_PSPath) Then
                        m_PSPath = "C:\program files\adobe\Photoshop Elements 3.0\Photoshop Elements 3.0.exe"
                    End If
                    If Not IO.File.Exists(m_PSPath) Then
                        ' As a last resort the same relative install paths are tried under the
                        ' drive root of the startup folder, e.g. a startup folder D:\Apps\Ralro
                        ' gives root D:\ and first candidate D:\program files\adobe\Photoshop
                        ' CS\Photoshop.exe.
                        If Not IO.Path.GetPathRoot(Application.StartupPath) = "" Then
                            Dim p As String = IO.Path.GetPathRoot(Application.StartupPath)
                            m_PSPath = IO.Path.Combine(p, "program files\adobe\Photoshop CS\Photoshop.exe")

                            If Not IO.File.Exists(m_PSPath) Then
                                m_PSPath = IO.Path.Combine(p, "program files\adobe\Photoshop 7.0\Photoshop.exe")
                            End If

                            If Not IO.File.Exists(m_PSPath) Then
                                m_PSPath = IO.Path.Combine(p, "program files\adobe\Photoshop 6.0\Photoshp.exe")
                            End If

                            If Not IO.File.Exists(m_PSPath) Then
                                m_PSPath = IO.Path.Combine(p, "program files\adobe\Photoshop Elements 3.0\Photoshop Elements 3.0.exe")
                            End If
                            If Not IO.File.Exists(m_PSPath) Then
                                m_PSPath = IO.Path.Combine(p, "program files\adobe\Photoshop Elements 2\PhotoshpElements.exe")
                            End If
                        End If
                    End If
                End If

                ' Callers get "" rather than a missing path, but m_PSPath keeps the last candidate
                ' tried, so the next read searches again.
                If Not IO.File.Exists(m_PSPath) Then Return ""
                Return m_PSPath

            End Get
            Set(ByVal Value As String)
                ' Setting "" reloads the registry value, with a fixed default when the setting is
                ' absent. Any other value is stored as is, and the getter still replaces it if the
                ' file does not exist.
                If Value = "" Then
                    m_PSPath = GetSetting(dpLicense_Renamed.AppName, "Settings", "PhotoShopLocation", "C:\program files\adobe\Photoshop CS\Photoshop.exe")
                Else
                    m_PSPath = Value
                End If
            End Set

        End Property
        ''' <summary>
        ''' Shared COM object for the running application. It is public and writable through PSApp,
        ''' so every method in the class works against the same instance.
        ''' </summary>
        Public Shared m_PSApp As Photoshop.Application


        ''' <summary>
        ''' Set after the first successful creation; until then the getter always tries
        ''' CreateObject.
        ''' </summary>
        Private Shared bPSInit As Boolean = False
        ''' <summary>
        ''' Once any creation attempt fails, this latches True and nothing in the class resets it.
        ''' Every later PSApp read then returns Nothing, and OpenImage falls back to launching the
        ''' file.
        ''' </summary>
        Private Shared bScriptingFailed As Boolean = False
        ''' <summary>
        ''' ProgID handed to CreateObject, which obtains the application object through COM.
        ''' </summary>
        Private Shared sPSObject As String = "Photoshop.Application"
        Public Shared Property PSApp() As Photoshop.Application
            Get
                'Always return our PS object
                If bScriptingFailed Then Return Nothing
                ' Creation happens on first use, or after the cached object has been set to
                ' Nothing.
                If bPSInit = False OrElse m_PSApp Is Nothing Then
                    Try
                        Dim PSObj As Object = CreateObject(sPSObject)
                        m_PSApp = CType(PSObj, Photoshop.Application)
                        bPSInit = True
                        Return m_PSApp
                    Catch ex As Exception
                        dpEx(ex, "Unable to access Photoshop. It may be opened to a dialog box or not correctly installed.", False)
                        bScriptingFailed = True
                        Return Nothing
                    End Try
                Else
                    ' An existing object is probed with a cheap property read. If the read throws,
                    ' a fresh object is created once, and a failure there sets the same latch.
                    Try
                        Dim PSTest As String = m_PSApp.Version ' a sample call to test our connection
                        Return m_PSApp
                    Catch exN As Exception
                        Try
                            Dim PSObj2 As Object = CreateObject(sPSObject)
                            m_PSApp = CType(PSObj2, Photoshop.Application)
                            Return m_PSApp
                        Catch ex As Exception
                            dpEx(ex, "Unable to access Photoshop. It may be opened to a dialog box or not correctly installed.", False)
                            bScriptingFailed = True
                            Return Nothing
                        End Try
                    End Try
                End If

            End Get
            Set(ByVal Value As Photoshop.Application)
                m_PSApp = Value
            End Set

        End Property


        ''' <summary>
        ''' Opens an image for the user and always returns 0. Failures are handled by launching the
        ''' file instead or by logging, and are never reported to the caller. iRotate is passed on
        ''' to AutoRotate; iMode and bRaw are not read here.
        ''' </summary>
        Public Shared Function OpenImage(ByVal FileName As String, ByVal iMode As Short, ByVal iRotate As Short, Optional ByVal bRaw As Boolean = False) As Integer

            'Perform auto Rotate
            Try
                ' Raw files, and installs where UseScripting is False, skip COM entirely: the file
                ' is launched, and if that throws it is run again through DP.RunFile.
                If dpImaging.IsRawPath(FileName) OrElse UseScripting() = False Then
                    'perhaps rotate prior to launching?

                    Try
                        dpLog("Launching Photoshop with path: ", PSPath & " " & FileName & "", True)
                        DP.RunImage(FileName, True)
                    Catch
                        DP.RunFile(FileName, False)
                    End Try


                    ' Exit Try jumps past the scripting branch straight to the final Return 0.
                    Exit Try
                Else
                    Try
                        'Since PS is DDE and scripting... may need to ensure we're using the dde app.
                        Dim oPS As Photoshop.Application
                        ' A failed PSApp read is swallowed so that oPS stays Nothing and the
                        ' launch branch below is taken.
                        Try
                            oPS = PSApp
                        Catch
                        End Try

                        Dim bOpened As Boolean = False

                        If oPS Is Nothing Then 'Not open, open it...
                            dpLog("Launching 2nd Photoshop with path: ", PSPath & " " & FileName & "", True)
                            DP.RunImage(FileName, True)
                        Else
                            'Try to open...
                            oPS.Visible = True
                            ActivatePS()
                            bOpened = True
                            Dim docCurrent As Photoshop.Document
                            Try
                                ' Reading PSApp here repeats its Version probe. A failed open
                                ' leaves docCurrent Nothing.
                                docCurrent = PSApp.Open(FileName)
                            Catch
                                docCurrent = Nothing
                            End Try

                            If docCurrent Is Nothing Then
                                'Haven't found a way to post multiple actions to Photoshop, so can't handle the 2-step process of the open (Camera Raw) and then the "ACR Open" operation.
                                Return 0
                            End If

                            ' Rotation is applied to the opened document, then the window is made
                            ' visible and brought forward a second time.
                            AutoRotate(FileName, docCurrent, iRotate)
                            oPS.Visible = True
                            ActivatePS()

                        End If

                    Catch ex As Exception
                        ' Any COM failure after the object was obtained falls back to launching
                        ' the file directly.
                        dpLog("Launching Ex Photoshop with path: ", PSPath & " " & FileName & "", True)
                        DP.RunImage(FileName, True)
                    End Try

                End If
            Catch ex As Exception
                dpEx(ex, "Unable to launch Photoshop from location: " & PSPath & " with image: " & FileName, True)
            End Try

            Return 0

        End Function

        ''' <summary>
        ''' True only when the path exists, contains "photoshop.exe" and contains neither
        ''' "photoshp.exe" nor "element", all compared in lower case. The Elements 3.0 candidate
        ''' returns False through "element", and the 6.0 candidate returns False through
        ''' "photoshp.exe".
        ''' </summary>
        Friend Shared Function UseScripting() As Boolean
            ' InStr returns the 1-based position of the match or 0, and OrElse treats any nonzero
            ' position as True.
            If InStr(1, LCase(PSPath), "photoshp.exe") OrElse InStr(1, LCase(PSPath), "element") Then
                'don't use scripting for your program
                Return False
            ElseIf Not IO.File.Exists(PSPath) Then
                Return False
            End If


            If InStr(1, LCase(PSPath), "photoshop.exe") Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Opens a raw file through the Camera Raw plug-in and returns the resulting document, or
        ''' Nothing on failure. Versions below 8 get a plain Open, and with bBatch False the
        ''' executable is only launched with the file. In batch mode the file opens twice: once with
        ''' dialogs to capture the user's settings, once silently with those settings.
        ''' </summary>
        Private Shared Function OpenRawImage(ByVal PSApp As Photoshop.Application, ByVal FilePath As String, Optional ByVal bBatch As Boolean = False) As Photoshop.Document
            'Add command to open file properly.
            Dim camconst As Integer = PSApp.CharIDToTypeID("null")
            ' Type IDs used as descriptor keys: the null key carries the file path and the As key
            ' carries the Camera Raw settings object, while Opn is the event passed to
            ' ExecuteAction.
            Dim Asconst As Integer = PSApp.CharIDToTypeID("As  ")
            Dim CameraRaw As Integer = PSApp.StringIDToTypeID("Adobe Camera Raw")
            Dim PSDoc As Photoshop.Document
            Dim PSDoc2 As Photoshop.Document

            Try
                If PSApp Is Nothing Then
                    dpLog("No Photoshop Object", "", True)
                    Return Nothing
                End If

                ' PSVersion returns 0 when the version cannot be read, so an unreadable version
                ' also takes this plain-open path.
                If PSVersion() < 8 Then
                    'no camera raw dialog...
                    ActivatePS()
                    Try
                        PSDoc = PSApp.Open(FilePath)
                    Catch ex As Exception
                        PSDoc = Nothing
                    End Try
                    Return PSDoc

                End If

                Dim options As New Photoshop.RawFormatOpenOptions()
                With options
                    .BitsPerChannel = 8
                End With

                Dim d, dRawDialog As Photoshop.ActionDescriptor

                If bBatch = False Then
                    ActivatePS()
                    Try
                        If PSPath <> "" Then
                            ' The executable path and the file are each wrapped in double quotes,
                            ' so paths with spaces reach the command line as single arguments.
                            ' Without a known path, the file itself is shelled.
                            Shell("""" & PSPath & """ """ & FilePath & """", AppWinStyle.NormalFocus)
                        Else
                            Shell(FilePath, AppWinStyle.NormalFocus)
                        End If
                        ' No document is opened through COM on this path, so Nothing is returned.
                        Return PSDoc
                    Catch exS As Exception
                        Try
                            DP.RunImage(FilePath, True)
                        Catch
                            Shell(FilePath, AppWinStyle.NormalFocus)
                        End Try
                        Return Nothing
                    End Try
                End If

                d = New Photoshop.ActionDescriptor
                dRawDialog = New Photoshop.ActionDescriptor

                d.PutPath(camconst, FilePath) ' Destinaton FileName

                Dim dRaw As Photoshop.ActionDescriptor
                dRaw = New Photoshop.ActionDescriptor
                ' The first open shows all dialogs so the user can adjust the Camera Raw settings.
                ' When the plug-in was used, the returned descriptor holds those settings under
                ' the As key.
                dRaw = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), d, Photoshop.PsDialogModes.psDisplayAllDialogs)

                If dRaw.HasKey(Asconst) Then
                    dRawDialog = dRaw.GetObjectValue(Asconst)
                End If

                'Close document now
                PSDoc2 = PSApp.ActiveDocument
                ' The document from the interactive open is discarded unsaved; only its captured
                ' settings are kept.
                PSDoc2.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)

                d = New Photoshop.ActionDescriptor

                d.PutPath(camconst, FilePath) 'Original File Name

                ' The second open passes the captured settings back under the As key and shows no
                ' dialogs, so the file opens with the settings just chosen.
                d.PutObject(Asconst, CameraRaw, dRawDialog) 'Return it to a good flat tiff file

                dRaw = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), d, Photoshop.PsDialogModes.psDisplayNoDialogs)

                ' The result is taken from ActiveDocument, which relies on the silent open having
                ' made the new document active.
                PSDoc2 = PSApp.ActiveDocument


            Catch ex As Exception
                dpEx(ex, "Failure launching Raw image using Photoshop", True)
                Return Nothing
            End Try

            Return PSDoc2

        End Function

        ''' <summary>
        ''' Converts every image in the sorted list and returns how many converted without error,
        ''' e.g. 10 images with 2 failures returns 8. Progress is reported before each image as the
        ''' percentage of images already done.
        ''' </summary>
        Friend Shared Function ConvertImages(ByVal Images As SortedList, ByVal Conversion As Submissions.DP_Submission_Settings, ByVal ProgCallback As RalroMex.frmConvertRaw.ProgressCallback) As Integer
            Dim cErrorCount As Integer = 0

            ProgCallback.Invoke("Starting image conversion.", 0)
            Dim tImage As clImage
            Dim sFilePath As String
            Dim dRawDialog As Photoshop.ActionDescriptor

            ' With sample mode on, one interactive open captures Camera Raw settings that are
            ' reused for the whole batch. With it off, dRawDialog stays Nothing and raw files open
            ' with no supplied settings.
            If Conversion.bUseSampleImage Then
                If Conversion.bUseFirstImage Then
                    ' GetByIndex(0) requires a non-empty list. When HasRaw(False) returns a path,
                    ' that path is used as the sample instead of the image's own.
                    tImage = CType(Images.GetByIndex(0), clImage)
                    If tImage.HasRaw(False) <> "" Then
                        sFilePath = tImage.HasRaw(False)
                    Else
                        sFilePath = tImage.sFullPath
                    End If
                Else
                    ' An empty path leaves the file key out of the open descriptor in
                    ' GetConversionSettings.
                    sFilePath = ""
                End If
                ActivatePS()
                dRawDialog = GetConversionSettings(sFilePath)
            End If

            Dim iStep As Integer = 0

            For Each tImage In Images.Values

                If tImage.IsRaw() Then
                    ' The percentage is computed before the image is converted. With 8 images, the
                    ' fourth has iStep 3, so 3 / 8 * 100 = 37.5, which CInt rounds to 38.
                    ProgCallback.Invoke("Converting Raw image: " & tImage.sTitle, CInt(iStep / Images.Count * 100))
                Else
                    If tImage.HasRaw(False) <> "" Then
                        ProgCallback.Invoke("Converting Raw image: " & System.IO.Path.GetFileName(tImage.HasRaw(False)), CInt(iStep / Images.Count * 100))
                    Else
                        ProgCallback.Invoke("Converting other image: " & tImage.sTitle, CInt(iStep / Images.Count * 100))
                    End If
                End If

                ' Any nonzero code from ConvertImage (-100, -200 or -300) counts as one error, and
                ' the loop moves on to the next image.
                If ConvertImage(tImage, dRawDialog, Conversion) <> 0 Then
                    cErrorCount += 1
                End If

                iStep += 1

            Next

            Return Images.Count - cErrorCount

        End Function

        ''' <summary>
        ''' Opens one image, resizes it if limits are set, saves it into the destination folder as
        ''' JPEG or TIFF, and closes it. Returns 0 on success, -100 when the application object
        ''' cannot be reached, -200 when no active document exists after a raw open, and -300 for
        ''' any other failure.
        ''' </summary>
        Private Shared Function ConvertImage(ByVal tImage As clImage, ByVal dRawDialog As Photoshop.ActionDescriptor, ByVal Conversion As Submissions.DP_Submission_Settings) As Integer
            'Load the image for conversion according to the settings
            Dim PSVersion As Integer
            Dim PSUnits As Photoshop.PsUnits

            Dim NewFilename As String

            'Get the version of photoshop
            Try
                ' The version is read from its first character, e.g. "7.0" gives 7. The read also
                ' probes the COM connection before any work starts.
                PSVersion = Val(Left(PSApp.Version, 1))
            Catch ex As Exception
                dpEx(ex, "Unable to activate Photoshop Application Object", True)
                Return -100
            End Try

            ' An empty or unrecognised unit string leaves PSUnits at its default value, which is
            ' then passed to FitImage.
            If Conversion.Units <> "" Then
                Select Case Conversion.Units
                    Case "Pixels"
                        PSUnits = Photoshop.PsUnits.psPixels
                    Case "Inches"
                        PSUnits = Photoshop.PsUnits.psInches
                    Case "Centimeters"
                        PSUnits = Photoshop.PsUnits.psCM
                End Select
            End If

            Dim camconst As Integer
            Dim Asconst As Integer

            Dim d As Photoshop.ActionDescriptor
            d = New Photoshop.ActionDescriptor

            camconst = PSApp.CharIDToTypeID("null")
            Asconst = PSApp.CharIDToTypeID("As  ")
            Dim CameraRaw As Integer
            CameraRaw = PSApp.StringIDToTypeID("Adobe Camera Raw")
            Dim psDoc As Photoshop.Document

            Try
                Dim ImageFile As String
                ' The file opened is the raw file when HasRaw(False) returns one, otherwise the
                ' image itself. The output name is always based on sFullPath, so IMG_01.raw paired
                ' with IMG_01.jpg writes IMG_01.tif for a TIFF format.
                If tImage.HasRaw(False) <> "" Then
                    ImageFile = tImage.HasRaw(False)
                Else
                    ImageFile = tImage.sFullPath
                End If

                'Get the new filename we want
                Select Case Conversion.eFormat
                    Case Submissions.DP_Image_Format.DP_EXIF_JPEG
                        NewFilename = System.IO.Path.GetFileNameWithoutExtension(tImage.sFullPath) & ".jpg"
                    Case Submissions.DP_Image_Format.DP_TIFF_CMYK, Submissions.DP_Image_Format.DP_TIFF_RGB, Submissions.DP_Image_Format.DP_TIFF_CMYK_COMPRESSED, Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED
                        NewFilename = System.IO.Path.GetFileNameWithoutExtension(tImage.sFullPath) & ".tif"
                End Select

                ' Output path inside the destination folder, e.g. folder C:\Out and image
                ' D:\Shoot\IMG_01.jpg in JPEG format give C:\Out\IMG_01.jpg.
                Dim sTIFFFile As String = System.IO.Path.Combine(Conversion.sDestinationFolder, NewFilename)

                d.PutPath(camconst, ImageFile) 'Destination file name

                ' When batch settings were captured, they are attached under the As key so the raw
                ' file opens with them.
                If Not dRawDialog Is Nothing Then d.PutObject(Asconst, CameraRaw, dRawDialog) 'return to tiff

                Dim dRaw As Photoshop.ActionDescriptor

                'Open the image file
                If tImage.IsRaw() OrElse tImage.HasRaw(False) <> "" Then

                    ' Raw input is opened through the action with no dialogs so the batch runs
                    ' unattended. The new document is then taken from ActiveDocument.
                    dRaw = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), d, Photoshop.PsDialogModes.psDisplayNoDialogs)
                    Try
                        psDoc = PSApp.ActiveDocument ' "Result"  'We hope it's here... maybe?
                    Catch ex As Exception
                        dpEx(ex, "Document closed before we could convert", False)
                        psDoc = Nothing
                        Return -200
                    End Try

                Else
                    psDoc = PSApp.Open(tImage.sFullPath)
                End If

                ' Resizing happens only when at least one limit is positive, and fitSize treats a
                ' non-positive limit as unconstrained.
                If Conversion.MaxHeight > 0 OrElse Conversion.MaxWidth > 0 Then
                    'Fit Image may better handle image size requirements
                    FitImage(psDoc, Conversion.MaxWidth, Conversion.MaxHeight, PSUnits, Conversion.lDPI)
                End If

                If Not psDoc Is Nothing Then

                    ' The destination folder is created on demand before saving.
                    If Not IO.Directory.Exists(IO.Path.GetDirectoryName(sTIFFFile)) Then IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sTIFFFile))

                    'Save the file as either a tif or jpg
                    Select Case Conversion.eFormat
                        Case Submissions.DP_Image_Format.DP_EXIF_JPEG
                            Dim JPEGOptions As New Photoshop.JPEGSaveOptions
                            With JPEGOptions
                                ' Baseline JPEG with the colour profile embedded and the
                                ' configured quality.
                                .FormatOptions = Photoshop.PsFormatOptionsType.psStandardBaseline
                                .EmbedColorProfile = True
                                .Quality = Conversion.lQuality
                            End With
                            psDoc.SaveAs(sTIFFFile, JPEGOptions)
                        Case Submissions.DP_Image_Format.DP_TIFF_RGB, Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED
                            Dim TIFFOptions As New Photoshop.TiffSaveOptions
                            With TIFFOptions
                                .EmbedColorProfile = True
                                .Layers = False
                                ' Plain RGB TIFF is saved uncompressed and the compressed variant
                                ' with LZW; layers are not kept in either.
                                If Conversion.eFormat = Submissions.DP_Image_Format.DP_TIFF_RGB Then
                                    .ImageCompression = Photoshop.PsTiffEncodingType.psNoTIFFCompression
                                Else
                                    .ImageCompression = Photoshop.PsTiffEncodingType.psTiffLZW
                                End If
                            End With
                            psDoc.SaveAs(sTIFFFile, TIFFOptions)
                    End Select

                    ' The open document is discarded unsaved because SaveAs has already written
                    ' the converted copy.
                    psDoc.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)

                End If

            Catch ex As Exception
                dpEx(ex, "Failure in converting image: " & tImage.sFullPath, True)
                ' On failure the open document is closed without saving so it does not stay open
                ' during the next image. Errors from the close itself are ignored.
                If Not psDoc Is Nothing Then
                    Try
                        psDoc.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)
                    Catch
                    End Try
                End If
                Return -300
            End Try

            Return 0

        End Function

        ''' <summary>
        ''' Runs the open action with all dialogs so the user chooses Camera Raw settings on a
        ''' sample file, closes the opened document unsaved, and returns the settings object found
        ''' under the As key. When the result has no such key the fresh empty descriptor is
        ''' returned; when the open throws, the result is Nothing.
        ''' </summary>
        Private Shared Function GetConversionSettings(Optional ByVal FilePath As String = "") As Photoshop.ActionDescriptor
            Dim d As New Photoshop.ActionDescriptor

            Dim psDoc As Photoshop.Document

            'Add command to open file properly.
            Dim camconst As Integer = PSApp.CharIDToTypeID("null")
            Dim Asconst As Integer = PSApp.CharIDToTypeID("As  ")
            Dim CameraRaw As Integer = PSApp.StringIDToTypeID("Adobe Camera Raw")

            If FilePath <> "" Then
                d.PutPath(camconst, FilePath) ' Destinaton FileName
            End If

            Dim dRawDialog, dRaw As Photoshop.ActionDescriptor
            dRawDialog = New Photoshop.ActionDescriptor
            Try
                dRaw = PSApp.ExecuteAction(PSApp.CharIDToTypeID("Opn "), d, Photoshop.PsDialogModes.psDisplayAllDialogs)
            Catch ex As Exception
                dpEx(ex, "Failed getting sample image settings", True)
                Return Nothing
            End Try

            If Not dRaw Is Nothing Then
                If dRaw.HasKey(Asconst) Then
                    dRawDialog = dRaw.GetObjectValue(Asconst)
                End If
            End If

            'Close document now
            psDoc = PSApp.ActiveDocument
            psDoc.Close(Photoshop.PsSaveOptions.psDoNotSaveChanges)

            If Not dRawDialog Is Nothing Then
                Return dRawDialog
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Resizes the document to fit MaxWidth by MaxHeight in the given units and resolution,
        ''' using bicubic resampling. Limits above 100 inches or 250 centimetres end the method
        ''' without a change.
        ''' </summary>
        Private Shared Sub FitImage(ByVal oDoc As Photoshop.Document, ByVal MaxWidth As Integer, ByVal MaxHeight As Integer, ByVal DocUnits As Photoshop.PsUnits, ByVal DocDPI As Integer)
            'Sets the document to fit a certain size
            Dim OldUnits As Photoshop.PsUnits = PSApp.Preferences.RulerUnits
            Dim resample As Photoshop.PsResampleMethod = Photoshop.PsResampleMethod.psBicubic

            If DocUnits = Photoshop.PsUnits.psInches Then
                If MaxWidth > 100 OrElse MaxHeight > 100 Then
                    Exit Sub 'Something wrong.
                End If
            End If

            If DocUnits = Photoshop.PsUnits.psCM Then
                If MaxWidth > 250 OrElse MaxHeight > 250 Then
                    Exit Sub 'Something wrong.
                End If
            End If

            Try
                ' Ruler units are switched so that Width and Height are read, and ResizeImage
                ' applied, in the same units as the limits. For example, a 10 by 8 inch document
                ' with limits of 5 by 5 becomes 5 by 4. The Finally block restores the user's
                ' units even when resizing fails.
                PSApp.Preferences.RulerUnits = DocUnits
                Dim newimage As Size = fitSize(CInt(oDoc.Width), CInt(oDoc.Height), MaxWidth, MaxHeight)
                oDoc.ResizeImage(newimage.Width, newimage.Height, DocDPI, resample)
            Catch ex As Exception
                dpEx(ex, "Failed to resize image in Photoshop", True)
            Finally
                'reset the application's ruler units to whatever they were.
                PSApp.Preferences.RulerUnits = OldUnits
            End Try

        End Sub

        ''' <summary>
        ''' Scales width and height by one factor so the result fits the limits while keeping the
        ''' aspect ratio; a non-positive limit leaves that side unconstrained. For 4000 by 3000 with
        ''' limits of 1600 by 1600, 3000/4000 = 0.75 is not above 1600/1600 = 1, so width controls
        ''' and scale = 0.4, giving 1600 by 1200.
        ''' </summary>
        Friend Shared Function fitSize(ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iMaxW As Integer, ByVal iMaxH As Integer) As Size
            'Simple function that returns the new image size
            Dim fNewSize As Boolean

            'Compare the ratios... to see which is the larger scale factor...
            If iMaxW <= 0 Then
                ' With no width limit, height controls, and with no height limit, width controls.
                ' When both are set, the side with the relatively larger ratio controls, so
                ' neither limit is exceeded.
                fNewSize = True
            ElseIf iMaxH <= 0 Then
                fNewSize = False
            ElseIf iHeight / iWidth > iMaxH / iMaxW Then 'MaxHeight is the controlling factor
                fNewSize = True
            Else 'MaxWidth controls...
                fNewSize = False
            End If

            Dim scale As Double
            If fNewSize Then
                ' The scale may exceed 1, so smaller images are enlarged to the limit, e.g. 800 by
                ' 600 with limits of 1600 by 1600 becomes 1600 by 1200.
                scale = iMaxH / iHeight
            Else
                scale = iMaxW / iWidth
            End If

            ' CInt rounds each scaled side to the nearest integer, with halves going to the even
            ' value.
            Dim s As New Size(CInt(iWidth * scale), CInt(iHeight * scale))
            Return s

        End Function

        ''' <summary>
        ''' Finds the main window by class and title, then restores it and brings it to the
        ''' foreground. A zero handle means no window was found, and nothing is done. Failures are
        ''' passed to dpEx and not rethrown.
        ''' </summary>
        Private Shared Sub ActivatePS()
            Dim ret As Integer
            Try
                ret = winCode.FindWindow("Photoshop", "Adobe Photoshop")

                If ret Then
                    winCode.ShowWindow(ret, 9)
                    winCode.SetForeGroundWindow(ret)
                    'Can try other options if necessary
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to activate Photoshop", False)
            End Try

        End Sub

        ''' <summary>
        ''' Version 7 always rotates the canvas by -iRotate degrees. Later versions rotate only when
        ''' iRotate is nonzero, and versions below 7 or an unreadable version (0) never rotate.
        ''' </summary>
        Private Shared Sub AutoRotate(ByVal FileName As String, ByVal docRef As Photoshop.Document, ByVal iRotate As Integer)
            If PSVersion() = 7 OrElse (PSVersion() > 7 AndAlso iRotate) Then
                'Autorotate succeeds in PS7, but fails in PS8?
                Dim rdeg As Double
                rdeg = -1 * iRotate  'iRotate == 1 is 90 degree clockwise * -1 for counterclockwise
                docRef.RotateCanvas(rdeg)
            End If
        End Sub


        ''' <summary>
        ''' Returns the integer part of the reported version, e.g. "8.0" gives 8, or 0 when the
        ''' version cannot be read. Each call queries the application again through PSApp.
        ''' </summary>
        Private Shared Function PSVersion() As Integer
            Dim iPSVersion As Integer
            'Get the version of photoshop
            Try
                iPSVersion = Fix(Val(PSApp.Version))
            Catch ex As Exception
                dpEx(ex, "Failed to get Photoshop Version number.", True)
                Return 0
            End Try
            Return iPSVersion

        End Function

    End Class
End Module
