' Defines the image-format, submission-preset and submission-settings types, and manages the
' folder that holds submissions. AddSubmission creates one submission folder, adds it to the
' second group of the main form's project navigation bar and raises the global submission count.
' getSubmissionsDir uses the configured submission folder when it exists. Otherwise it falls back
' to a "Submissions" folder under the working directory, creates that folder and saves its path
' back into the settings.
Option Strict On
Option Explicit On 
Module Submissions
    ''' <summary>
    ''' Caches the fallback path, which is built from the working directory on first use when the
    ''' configured folder is missing.
    ''' </summary>
    Dim pSubmissionsDir As String

    Public Enum DP_Image_Format

        DP_EXIF_JPEG = 0
        DP_TIFF_RGB = 1
        DP_PSD = 2
        DP_PNG = 3
        DP_J2K = 4
        DP_TIFF_CMYK = 5
        DP_TIFF_CMYK_COMPRESSED = 6
        DP_TIFF_RGB_COMPRESSED = 7
        DP_TGA = 8
    End Enum
    Public Enum DP_Submission
        DP_Submission_Custom = 0
        DP_Submission_PowerPoint_1024 = 1
        DP_Submission_PowerPoint_800 = 2
        DP_Submission_Web = 3
    End Enum
    ''' <summary>
    ''' Holds the options for one submission output: size, DPI, sharpening, file format, web gallery
    ''' layout, colour profile, watermark, quality and destination.
    ''' </summary>
    Public Structure DP_Submission_Settings
        Dim sName As String
        Dim sDescription As String
        Dim bBatch As Boolean
        Dim lResize As Integer
        Dim lDPI As Integer
        Dim lSharpenAmount As Integer
        Dim fSharpenRadius As Single
        Dim lSharpenThreshhold As Integer
        Dim iEXIF As Short
        Dim eFormat As Submissions.DP_Image_Format
        Dim bWeb As Boolean
        Dim iThumbnailSize As Short
        Dim bPreview As Boolean
        Dim iRows As Short
        Dim iCols As Short
        Dim sWebTemplate As String
        Dim sConvertToProfile As String
        Dim sWatermark As String
        Dim lQuality As Integer
        Dim bSharpenAdaptive As Boolean
        Dim bInterpolateLanczos As Boolean
        Dim bAutoLevel As Boolean
        Dim bCopyRaw As Boolean
        Dim sDestinationFolder As String
        Dim bUseSampleImage As Boolean
        Dim bUseFirstImage As Boolean
        Dim Units As String
        Dim MaxWidth As Integer
        Dim MaxHeight As Integer
    End Structure


    ''' <summary>
    ''' Returns Nothing, after telling the user, when the folder already exists; otherwise it
    ''' returns the new item from ItemCreate. True is passed so the stats label updates at once.
    ''' </summary>
    Function AddSubmission(ByRef sDirName As String) As DevExpress.XtraNavBar.NavBarItem
        Dim nShoot As DevExpress.XtraNavBar.NavBarGroup
        Dim dDirInfo As System.IO.DirectoryInfo
        ' Groups(1) is the second group, where new submission items are added.
        nShoot = fMain.cProjects.Groups(1)
        'First create the directory.
        If (System.IO.Directory.Exists(sDirName)) Then
            MsgBox("Error:  The Submission you asked to create already exists!")
        Else
            dDirInfo = System.IO.Directory.CreateDirectory(sDirName)
            ' Then add the entry to the appropriate place in the list view on the form!
            AddSubmission = ItemCreate(fMain.cProjects, nShoot, dDirInfo, 2)

            gStats.AddSubmission(True)
        End If
    End Function


    ''' <summary>
    ''' Once the fallback is chosen it is written into sSubmissionDir, so later calls take the first
    ''' branch while that folder exists.
    ''' </summary>
    Public Function getSubmissionsDir() As String
        If (System.IO.Directory.Exists(dpSettings_Renamed.sSubmissionDir)) Then
            getSubmissionsDir = dpSettings_Renamed.sSubmissionDir
        Else
            If pSubmissionsDir = "" Then
                pSubmissionsDir = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "Submissions")
            End If
            If Not System.IO.Directory.Exists(pSubmissionsDir) Then
                Dim dNewDir As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(pSubmissionsDir)
            End If

            getSubmissionsDir = pSubmissionsDir
            dpSettings_Renamed.sSubmissionDir = pSubmissionsDir
        End If
    End Function

End Module
