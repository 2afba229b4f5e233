' Manages ICC colour profiles for camera images: it resolves profile file paths from saved
' settings, loads profile files into strings, embeds a profile into an image through the EXIF
' control, and picks the input, proof and output profiles for a colour transform. iccInitProfiles
' fills the path fields of dpSettings_Renamed, then ICCLoadProfiles reads the files into the
' shared iccStruct. ICCAddProfile uses iccStruct to tag an image by camera model and colour space.
' For display or output, iccGetProfiles chooses the profiles and a result code, and
' iccSetCorrectionTransform passes them to the control and records them in currentTransform.
' Default paths are built from dpSettings_Renamed.sProfileDir, so that setting needs a value
' before iccInitProfiles runs.
Option Strict Off
Option Explicit On 
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ColorManagement

Public Module ICC

    ''' <summary>
    ''' Upper limit in bytes for a profile file; both readers reject larger files with a message
    ''' rather than truncating them.
    ''' </summary>
    Private Const DP_ICC_MAX_SIZE = 512000
    ''' <summary>
    ''' Holds the contents of the loaded profile files as strings. iccInitProfiles fills it, and
    ''' ICCAddProfile reads it to tag images.
    ''' </summary>
    Public iccStruct As exifCode.eICCStruct
    ''' <summary>
    ''' Records the profiles last passed successfully to the control's colour transform. It is
    ''' cleared whenever the transform is turned off or fails.
    ''' </summary>
    Private currentTransform As imgCode.imgDisplayInfo

    ''' <summary>
    ''' With Pack 1 and a ByValArray of SizeConst DP_ICC_MAX_SIZE, the array marshals inline as
    ''' exactly 512000 bytes rather than as a pointer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure fixedBuf
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=DP_ICC_MAX_SIZE)> Public byteArray() As Byte
    End Structure
    Private fBuffer As fixedBuf

    ''' <summary>
    ''' For each profile key, the default path is computed first and then passed to GetSetting, so
    ''' the default is used only when the "Profiles" section has no saved value. Afterwards, the
    ''' subset of paths that are real profile files is read into iccStruct.
    ''' </summary>
    Public Sub iccInitProfiles()
        Dim sDefault As String
        Dim sDefaultName As String

        ' Only the D1X mode, D1, 1D, Other and Working paths are loaded into memory later; the
        ' RAW, monitor, printer and web paths are kept only as file names for iccGetProfiles.
        sDefaultName = "ICC_D1X_MODE1"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_D1X_MODE1 = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1X_MODE1", sDefault)

        sDefaultName = "ICC_D1X_MODE2"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_D1X_MODE2 = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1X_MODE2", sDefault)

        sDefaultName = "ICC_D1"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_D1 = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1", sDefault)

        sDefaultName = "ICC_1D"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_1D = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_1D", sDefault)

        sDefaultName = "ICC_D1_RAW"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_D1_RAW = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1_RAW", sDefault)

        sDefaultName = "ICC_D1X_RAW"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_D1X_RAW = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1X_RAW", sDefault)

        sDefaultName = "ICC_D1H_RAW"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_D1H_RAW = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_D1H_RAW", sDefault)

        sDefaultName = "ICC_OTHER"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_Other = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_OTHER", sDefault)

        sDefaultName = "ICC_MONITOR"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_MONITOR = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_MONITOR", sDefault)

        sDefaultName = "ICC_PRINTER"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_PRINTER = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_PRINTER", sDefault)

        sDefaultName = "ICC_WEB"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_WEB = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_WEB", sDefault)

        sDefaultName = "ICC_WORKING"
        sDefault = iccDefaultProfile(sDefaultName)
        dpSettings_Renamed.sICC_WORKING = GetSetting(dpLicense_Renamed.AppName, "Profiles", "ICC_WORKING", sDefault)

        ' This must come after the assignments above, because ICCLoadProfiles reads the paths they
        ' set.
        ICCLoadProfiles(iccStruct)
    End Sub

    ''' <summary>
    ''' Returns 1 when a profile was written, -1 when the control rejected the write, and 0 on every
    ''' other path, because the function falls off its end with Short's default. That covers missing
    ''' profiles, unknown models, gated-off cameras and caught exceptions.
    ''' </summary>
    Public Function ICCAddProfile(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef iccStruct As exifCode.eICCStruct, _
        ByRef sImageName As String) As Short


        Try

            ' When EXIF metadata is absent, no tagging is tried; only a log entry is written.
            If Not (eStruct.EXIF Is Nothing) Then
                'no ICC profile create based on the metadata information
                Select Case UCase(Trim(eStruct.EXIF.Model))

                    ' For these Nikon models, the colour space decides the profile: MODE1 and
                    ' MODE3 use the Mode 1 profile, and any other value, including empty, uses the
                    ' Mode 2 profile.
                    Case "NIKON D1X", "NIKON D1H", "NIKON D100", "NIKON D2H", "NIKON D70", "NIKON D2HS", "NIKON D2X"

                        Select Case UCase(Trim(eStruct.EXIF.ColorSpace))

                            ' Both the Nothing check and the length check are needed, because
                            ' iccSetProfileString reads sPtr.Length and would fail on Nothing.
                            Case "MODE1", "MODE3"
                                If Not (iccStruct.cD1X_Mode1_Profile Is Nothing) AndAlso Len(iccStruct.cD1X_Mode1_Profile) > 0 Then
                                    If Not iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode1_Profile) Then
                                        MsgBox("Error tagging MODE1 image: " & sImageName & " with ICC profile.", vbInformation)
                                        Return -1
                                    End If
                                    Return 1
                                Else
                                    dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 1/3 profile", True)
                                End If

                            Case Else
                                If Not (iccStruct.cD1X_Mode2_Profile Is Nothing) AndAlso Len(iccStruct.cD1X_Mode2_Profile) > 0 Then
                                    If Not iccSetProfileString(ctlEXIF, iccStruct.cD1X_Mode2_Profile) Then
                                        MsgBox("Error tagging MODE2 image: " & sImageName & " with ICC profile.", vbInformation)
                                        Return -1
                                    End If
                                    Return 1
                                Else
                                    dpLog("Unable to ICC tag: " & sImageName, " due to no D1X/H Mode 2 profile", True)
                                End If
                        End Select

                    ' D1 images are tagged only when the "ICC" setting profile_d1_images parses to
                    ' a nonzero number. A missing key gives "0", and Val of "0" is 0, so tagging
                    ' is off by default.
                    Case "NIKON D1"
                        Dim dInt As Double
                        dInt = Val(GetSetting(dpLicense_Renamed.AppName, "ICC", "profile_d1_images", "0"))

                        If dInt <> 0 Then
                            If Not (iccStruct.cD1Profile Is Nothing) AndAlso Len(iccStruct.cD1Profile) > 0 Then
                                If Not iccSetProfileString(ctlEXIF, iccStruct.cD1Profile) Then
                                    MsgBox("Error tagging Nikon D1 image: " & sImageName & " with ICC profile.", vbInformation)
                                    Return -1
                                End If
                                Return 1
                            Else
                                dpLog("Unable to ICC tag: " & sImageName, " due to no D1 profile", True)
                            End If

                        End If

                    ' Each Case block has its own scope, so this dInt does not clash with the one
                    ' declared for the D1. The gate key here is profile_1d_images.
                    Case "CANON EOS-1D", "CANON EOS D30", "CANON EOS D60"
                        Dim dInt As Double
                        dInt = Val(GetSetting(dpLicense_Renamed.AppName, "ICC", "profile_1d_images", "0"))
                        If dInt <> 0 Then
                            ' Len of a Nothing string is 0 in Visual Basic, so this one test
                            ' guards both Nothing and empty before iccSetProfileString.
                            If Len(iccStruct.c1D_Profile) > 0 Then
                                If Not iccSetProfileString(ctlEXIF, iccStruct.c1D_Profile) Then
                                    MsgBox("Error tagging Canon 1D image: " & sImageName & " with ICC profile.", vbInformation)
                                    Return -1
                                End If
                                Return 1
                            Else
                                dpLog("Unable to ICC tag: " & sImageName, " due to no Canon profile", True)
                            End If
                        End If

                    ' An unrecognised model is logged and the function returns 0, so callers
                    ' cannot tell it apart from a camera whose profile is missing.
                    Case Else
                        dpLog("Found unknown camera model to tag with ICC profile. ", eStruct.EXIF.Model, True)

                End Select
            Else
                dpLog("Found existing ICC profile for: ", sImageName, True)
            End If

        Catch ex As Exception
            ' Exceptions are logged, not rethrown, and the caller receives 0.
            dpLog("Error adding profile to image: " & sImageName, ex.ToString, True)
        End Try

    End Function
    ''' <summary>
    ''' The D1H Mode 1 and Mode 2 fields are read from the D1X setting paths, so the D1H and D1X
    ''' fields end up with the same bytes. A field is left unchanged when its file is missing, empty
    ''' or too large.
    ''' </summary>
    Public Function ICCLoadProfiles(ByRef iccStruct As exifCode.eICCStruct) As Boolean


        ICCReadProfileString(iccStruct.cD1X_Mode1_Profile, dpSettings_Renamed.sICC_D1X_MODE1)
        ICCReadProfileString(iccStruct.cD1X_Mode2_Profile, dpSettings_Renamed.sICC_D1X_MODE2)
        ICCReadProfileString(iccStruct.cD1H_Mode1_Profile, dpSettings_Renamed.sICC_D1X_MODE1)
        ICCReadProfileString(iccStruct.cD1H_Mode2_Profile, dpSettings_Renamed.sICC_D1X_MODE2)

        ICCReadProfileString(iccStruct.cD1Profile, dpSettings_Renamed.sICC_D1)
        ICCReadProfileString(iccStruct.c1D_Profile, dpSettings_Renamed.sICC_1D)
        ICCReadProfileString(iccStruct.cOtherProfile, dpSettings_Renamed.sICC_Other)
        ICCReadProfileString(iccStruct.cWorkingProfile, dpSettings_Renamed.sICC_WORKING)

    End Function
    ''' <summary>
    ''' Reads a whole profile file into sBuffer through a free file number. It returns True only
    ''' after a read, and False when the file is empty, too large or fails; a missing file also
    ''' gives False, through Exit Function.
    ''' </summary>
    Private Function ICCReadProfileString(ByRef sBuffer As String, ByRef sFileName As String) As Boolean
        On Error GoTo READ_ERR
        Dim ICCProfile As Short
        Dim lSize As Integer

        If System.IO.File.Exists(sFileName) Then
            ICCProfile = FreeFile()
            FileOpen(ICCProfile, sFileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Default)
            lSize = LOF(ICCProfile)
            ' A zero-length file is closed and rejected, so sBuffer keeps its earlier value.
            If lSize > 0 Then

                'check to make sure profile doesn't exceed max size allowed
                If lSize > DP_ICC_MAX_SIZE Then
                    ' With the usual comma grouping, the first Format renders 512000 as "512,000";
                    ' the second, with an empty format, renders it as "512000".
                    MsgBox("You've specified a profile: " & sFileName & " that is over " & Format(DP_ICC_MAX_SIZE, "###,###") & _
                    " bytes in size. " & dpLicense_Renamed.AppName & " only supports custom profiles up to: " & Format(DP_ICC_MAX_SIZE, "") & " bytes. Larger profiles " & _
                    "can't be used for auto-tagging.")
                    FileClose(ICCProfile)
                    Return False
                End If

                ' The buffer is first filled with lSize NUL characters, so FileGet reads into a
                ' string already as long as the file.
                sBuffer = New String(Chr(0), lSize)

                FileGet(ICCProfile, sBuffer, , False)
                FileClose(ICCProfile)
                Return True

            Else
                FileClose(ICCProfile)
                Return False
            End If
        End If
        Exit Function
' Any error closes the file number and returns False. If the error happens before FileOpen,
' ICCProfile is still 0.
READ_ERR:
        FileClose(ICCProfile)
        Return False
    End Function
    ''' <summary>
    ''' Byte-array counterpart of ICCReadProfileString, with the same size cap and the same result
    ''' on each path.
    ''' </summary>
    Private Function ICCReadProfile(ByRef cArray() As Byte, ByRef sFileName As String) As Boolean
        On Error GoTo READ_ERR
        Dim ICCProfile As Short
        Dim lSize As Integer

        If System.IO.File.Exists(sFileName) Then
            ICCProfile = FreeFile()
            FileOpen(ICCProfile, sFileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Default)
            lSize = LOF(ICCProfile)
            If lSize > 0 Then

                'check to make sure profile doesn't exceed max size allowed
                If lSize > DP_ICC_MAX_SIZE Then
                    MsgBox("You've specified a profile: " & sFileName & " that is over " & Format(DP_ICC_MAX_SIZE, "###,###") & _
                    " bytes in size. " & dpLicense_Renamed.AppName & " only supports custom profiles up to: " & Format(DP_ICC_MAX_SIZE, "") & " bytes. Larger profiles " & _
                    "can't be used for auto-tagging.")
                    ICCReadProfile = False
                    FileClose(ICCProfile)
                    Return ICCReadProfile
                End If

                ' The upper bound is one less than the file length, so a 3144-byte file gives
                ' indices 0 to 3143 and FileGet fills the array exactly.
                ReDim cArray(LOF(ICCProfile) - 1)

                FileGet(ICCProfile, cArray)
                ICCReadProfile = True
            Else
                ICCReadProfile = False
            End If
            FileClose(ICCProfile)
        End If

        Exit Function
READ_ERR:
        ICCReadProfile = False
        FileClose(ICCProfile)
        Exit Function
    End Function
    ''' <summary>
    ''' Maps a profile key to the default path in the profile directory. The monitor key asks the
    ''' system for the screen profile, the printer key gives an empty string, and an unknown key
    ''' falls through to the Case Else with nothing assigned, so it returns Nothing.
    ''' </summary>
    Public Function iccDefaultProfile(ByRef sIndex As String) As String

        Select Case sIndex

            Case "ICC_D1X_MODE1"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "sRGB Color Space Profile.icm")
            Case "ICC_D1X_MODE2"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "AdobeRGB1998.icc")
            Case "ICC_D1"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "NTSC1953.icc")
            Case "ICC_D1_RAW"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "d1.dat")
            Case "ICC_D1X_RAW"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "none.icm")
            Case "ICC_D1H_RAW"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "none.icm")
            Case "ICC_1D"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "AdobeRGB1998.icc")
            Case "ICC_OTHER"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "sRGB Color Space Profile.icm")
            Case "ICC_MONITOR"
                iccDefaultProfile = iccGetMonitorProfile()
            Case "ICC_WEB"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "sRGB Color Space Profile.icm")
            Case "ICC_PRINTER"
                iccDefaultProfile = ""
            Case "ICC_WORKING"
                iccDefaultProfile = IO.Path.Combine(dpSettings_Renamed.sProfileDir, "AdobeRGB1998.icc")
            Case Else


        End Select

    End Function
    ''' <summary>
    ''' Fills useProfiles with the input, proof and output profile paths for one image and output
    ''' target. It returns 1 when both input and output are set, -1 when they are set and a
    ''' RAW-specific input profile exists, and 0 otherwise.
    ''' </summary>
    Friend Function iccGetProfiles(ByRef useProfiles As imgCode.imgDisplayInfo, ByRef eStruct As imageDB.ImageMetaData, _
                ByRef eImageFileType As imgCode.imageFileType) As Short

        Dim sPrinterProfile As String
        Dim sInputProfile As String

        ' Input, delete flag and proof are always reset. The output is kept only for Printer and
        ' Web, because for those targets the caller supplies the output profile.
        useProfiles.bDeleteInputProfile = False
        useProfiles.inputProfile = ""

        ' Not binds more loosely than =, so each test reads as Not (outputType = "Printer").
        If Not useProfiles.outputType = "Printer" And Not useProfiles.outputType = "Web" Then
            useProfiles.outputProfile = ""
        End If
        useProfiles.proofProfile = ""

        ' The first Select only chooses a candidate output in sPrinterProfile; the
        ' colour-correction mode below decides whether that candidate is used.
        Select Case useProfiles.outputType
            Case "Web"              'output is to a web image
                If useProfiles.outputProfile <> "" Then
                    sPrinterProfile = useProfiles.outputProfile
                Else
                    If System.IO.File.Exists(dpSettings_Renamed.sICC_WEB) Then
                        sPrinterProfile = dpSettings_Renamed.sICC_WEB
                    End If
                End If

            ' A printer profile that the caller chose but that does not exist on disk leaves the
            ' candidate empty, which makes the "ICC" mode return 0.
            Case "Printer"          'output is to a printer
                'only use printer output profile for printer output
                If System.IO.File.Exists(useProfiles.outputProfile) Then
                    sPrinterProfile = useProfiles.outputProfile
                    useProfiles.proofProfile = ""
                Else
                    sPrinterProfile = ""
                    useProfiles.proofProfile = ""
                End If

            Case "Working"          'output is working
                sPrinterProfile = dpSettings_Renamed.sICC_WORKING

            Case "File"
                sPrinterProfile = dpSettings_Renamed.sICC_WORKING

            Case "Monitor"          'output is monitor
                If System.IO.File.Exists(dpSettings_Renamed.sICC_MONITOR) Then sPrinterProfile = dpSettings_Renamed.sICC_MONITOR

            Case Else

        End Select

        ' "Off" ends with 0 before any input profile is chosen. An sColorCorrect value other than
        ' the three listed skips this step and keeps whatever output the reset above left.
        Select Case dpSettings_Renamed.sColorCorrect
            Case "Off"
                Return 0                'no color correction

            ' For example, with output type Monitor and an existing monitor profile file, the
            ' monitor path becomes the output; if that file is missing, the result is 0.
            Case "ICC"              'use color transform or correction
                If System.IO.File.Exists(sPrinterProfile) Then
                    useProfiles.outputProfile = sPrinterProfile
                    useProfiles.proofProfile = ""
                Else
                    Return 0
                End If

            Case "Proof"
                ' Proofing applies only to monitor output. The configured printer profile becomes
                ' the proof profile and the monitor profile the output. For other output types the
                ' profile the first Select chose becomes the output when its file exists, as under
                ' ICC.
                If useProfiles.outputType = "Monitor" Then
                    If System.IO.File.Exists(dpSettings_Renamed.sICC_PRINTER) Then useProfiles.proofProfile = dpSettings_Renamed.sICC_PRINTER Else useProfiles.proofProfile = ""
                    If System.IO.File.Exists(sPrinterProfile) Then useProfiles.outputProfile = sPrinterProfile Else Return 0
                ElseIf System.IO.File.Exists(sPrinterProfile) Then
                    useProfiles.outputProfile = sPrinterProfile
                End If
        End Select

        'determine the one profile to convert input profile to
        Select Case eImageFileType

            ' An embedded profile is preferred. iccJPEGProfile writes it to a temporary file, so
            ' bDeleteInputProfile tells the caller to remove that file afterwards.
            Case imgCode.imageFileType.dp_image_file_NikonJPEG, imgCode.imageFileType.dp_image_file_NikonTIFF
                sInputProfile = iccJPEGProfile(eStruct)        'check to see if there's a memory profile
                If sInputProfile <> "" Then
                    useProfiles.inputProfile = sInputProfile
                    useProfiles.bDeleteInputProfile = True
                Else
                    ' Example: a Nikon JPEG in MODE2 with no embedded profile uses the Mode 2 path
                    ' when that file exists, else the working profile. MODE1 and MODE3 fall back
                    ' to the web profile instead.
                    Select Case eStruct.EXIF.ColorSpace           'no memory profile, use the mode profile
                        Case "MODE2"
                            If System.IO.File.Exists(dpSettings_Renamed.sICC_D1X_MODE2) Then
                                useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_MODE2
                            Else
                                useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                            End If

                        Case "MODE1", "MODE3"
                            If System.IO.File.Exists(dpSettings_Renamed.sICC_D1X_MODE1) Then
                                useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_MODE1
                            Else
                                useProfiles.inputProfile = dpSettings_Renamed.sICC_WEB
                            End If

                        Case Else       'no specific mode profile, use the default profile for image type
                            Select Case eStruct.EXIF.Model
                                Case "NIKON D1"
                                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1
                                Case "CANON EOS-1D", "CANON EOS D30", "CANON EOS D60"
                                    useProfiles.inputProfile = dpSettings_Renamed.sICC_1D
                                Case Else
                                    useProfiles.inputProfile = ""
                            End Select

                    End Select
                End If

            ' For Canon RAW and cache images, the path is assigned without checking that the file
            ' exists; iccSetCorrectionTransform checks existence before building a transform.
            Case imgCode.imageFileType.dp_image_file_1DRaw
                useProfiles.inputProfile = dpSettings_Renamed.sICC_1D

            Case imgCode.imageFileType.dp_image_file_CanonJPEG
                sInputProfile = iccJPEGProfile(eStruct)
                If sInputProfile <> "" Then
                    useProfiles.inputProfile = sInputProfile
                    useProfiles.bDeleteInputProfile = True
                Else
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_1D
                End If

            Case imgCode.imageFileType.dp_image_file_d1raw
                If System.IO.File.Exists(dpSettings_Renamed.sICC_D1_RAW) Then
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1_RAW
                    ' The function is named iccGetProfiles, and Visual Basic names are
                    ' case-insensitive, so this sets the implicit result variable to True, which
                    ' is -1 as a Short. The final test below reads it back.
                    ICCGetProfiles = True
                Else
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                End If

            Case imgCode.imageFileType.dp_image_file_d1xraw
                If System.IO.File.Exists(dpSettings_Renamed.sICC_D1X_RAW) Then
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_RAW
                    ICCGetProfiles = True
                ElseIf System.IO.File.Exists(dpSettings_Renamed.sICC_D1X_MODE2) Then
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_MODE2
                Else
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                End If

            Case imgCode.imageFileType.dp_image_file_d1hraw, imgCode.imageFileType.dp_image_file_d100raw
                If System.IO.File.Exists(dpSettings_Renamed.sICC_D1H_RAW) Then
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1H_RAW
                    ICCGetProfiles = True
                ElseIf System.IO.File.Exists(dpSettings_Renamed.sICC_D1X_MODE2) Then
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_D1X_MODE2
                Else
                    useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                End If

            Case imgCode.imageFileType.dp_image_file_JPEG, imgCode.imageFileType.dp_image_file_TIF
                sInputProfile = iccJPEGProfile(eStruct)
                If sInputProfile <> "" Then
                    useProfiles.inputProfile = sInputProfile
                    useProfiles.bDeleteInputProfile = True
                Else
                    useProfiles.inputProfile = ""
                End If

            Case imgCode.imageFileType.dp_image_file_Cache
                useProfiles.inputProfile = dpSettings_Renamed.sICC_WORKING
                useProfiles.bDeleteInputProfile = False

        End Select

        ' And evaluates all its operands. For example, a D1X RAW with an existing RAW profile and
        ' an output set returns -1, and the same image without the RAW profile but with the Mode 2
        ' file returns 1.
        If useProfiles.inputProfile <> "" And useProfiles.outputProfile <> "" And ICCGetProfiles = False Then
            Return 1
        ElseIf useProfiles.inputProfile <> "" And useProfiles.outputProfile <> "" And ICCGetProfiles = True Then
            Return -1       'no transform needed
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Turns the control's colour transform on with the given profiles when input and output are
    ''' both set and exist on disk; otherwise it turns it off. The result is True only when the
    ''' control accepts the profiles.
    ''' </summary>
    Friend Function iccSetCorrectionTransform(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef useProfiles As imgCode.imgDisplayInfo, _
                        ByRef eImageFileType As imgCode.imageFileType) As Boolean

        On Error GoTo TRANSFORM_ERR

        Dim lReturn As Integer

        If useProfiles.inputProfile <> "" And useProfiles.outputProfile <> "" And System.IO.File.Exists(useProfiles.inputProfile) _
            And System.IO.File.Exists(useProfiles.outputProfile) Then

            ' The condition above already ensures that input and output are non-empty, so only the
            ' proof line can change anything. It passes a null string instead of an empty one when
            ' there is no proof profile.
            If useProfiles.inputProfile = "" Then useProfiles.inputProfile = vbNullString
            If useProfiles.proofProfile = "" Then useProfiles.proofProfile = vbNullString
            If useProfiles.outputProfile = "" Then useProfiles.outputProfile = vbNullString

            lReturn = ctlEXIF.SetColorTransform(1, useProfiles.inputProfile, useProfiles.proofProfile, useProfiles.outputProfile)

            ' Any nonzero result counts as success, and only then are the profiles recorded in
            ' currentTransform. On failure currentTransform is cleared, so it never names a
            ' transform the control rejected.
            If Not lReturn = 0 Then
                currentTransform.inputProfile = useProfiles.inputProfile
                currentTransform.outputProfile = useProfiles.outputProfile
                currentTransform.proofProfile = useProfiles.proofProfile
                Return True
            Else
                currentTransform.inputProfile = ""
                currentTransform.outputProfile = ""
                currentTransform.proofProfile = ""
                Return False
            End If
        End If

        ' When the profiles are missing, the same call with 0 and empty names is made, and the
        ' function returns False by default.
        lReturn = ctlEXIF.SetColorTransform(0, "", "", "")
        currentTransform.inputProfile = ""
        currentTransform.outputProfile = ""
        currentTransform.proofProfile = ""

        Exit Function

' Errors are reported through dpError, and the function returns False.
TRANSFORM_ERR:
        dpError("Creating Color Transform")

    End Function
    ''' <summary>
    ''' Fills the combo box with a first fixed entry followed by the name of every file in the
    ''' system colour directory, with no filter on extension. When no directory is found, only the
    ''' fixed entry is added.
    ''' </summary>
    Public Function iccLoadPrinterProfiles(ByRef lstControl As System.Windows.Forms.ComboBox) As Boolean

        Dim sDir As IO.DirectoryInfo
        Dim sFile As IO.FileInfo

        lstControl.Items.Clear()
        lstControl.Items.Add("Use Printer's Color Management")

        Dim sPPDefaultPrinter As String
        Dim sPath As String = iccGetColorDirectory()
        If Not sPath = "" Then

            sPPDefaultPrinter = Trim(sPath)

            'list profiles
            sDir = New IO.DirectoryInfo(sPath)
            For Each sFile In sDir.GetFiles
                lstControl.Items.Add(sFile.Name)
            Next

        End If

        ' Index 0 is always the fixed first entry, so the default selection is to leave colour
        ' management to the printer.
        lstControl.SelectedIndex = 0

    End Function
    ''' <summary>
    ''' Asks Windows for the colour directory through GetColorDirectory. The empty machine name
    ''' refers to the local machine.
    ''' </summary>
    Public Function iccGetColorDirectory() As String

        Dim lReturn As Integer
        Dim szProfile As String
        Dim lSize As Integer
        Dim szPrinterProfile As String

        ' The buffer holds 260 characters, the usual Windows path limit, and lSize tells the API
        ' how much room it has.
        szProfile = New String(vbNullChar, 260)

        szPrinterProfile = ""

        lSize = 260

        lReturn = GetColorDirectory(szPrinterProfile, szProfile, lSize)

        If lReturn Then
            ' A nonzero result means success. Trailing NULs that the API left unused in the buffer
            ' are removed before the path is returned.
            Return szProfile.TrimEnd(New Char() {vbNullChar})
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Copies an image's colour profile into a temporary .icm file next to the image and returns
    ''' that file's path, or "" when it cannot. iccGetProfiles marks the returned file for deletion
    ''' by the caller.
    ''' </summary>
    Public Function iccJPEGProfile(ByRef estruct As imageDB.ImageMetaData) As String

        Dim iccMsg As New StringBuilder(12000)

        Dim ICCFile As String

        Try
            ' The Atalasoft ColorProfile is built from the image's own file path. Any exception,
            ' such as an image without a readable profile, is caught below and returns "".
            Dim acp As Atalasoft.Imaging.ColorManagement.ColorProfile = New Atalasoft.Imaging.ColorManagement.ColorProfile(estruct.FullPath)

            If acp IsNot Nothing Then

                ' The temporary name comes from dpTempFile with the extension and the image's
                ' folder, so the image's folder must be writable.
                ICCFile = dpTempFile("icm", Path.GetDirectoryName(estruct.FullPath))

                ' Saving profile to file
                acp.Save(ICCFile)

                If System.IO.File.Exists(ICCFile) Then
                    Return ICCFile
                Else
                    ' Can't save the working profile.
                    Return ""
                End If
            Else
                ' ICC Profile not found.
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Returns the raw profile data held by the EXIF control as a string, not a file name. When the
    ''' data is empty or an error occurs, the function exits without assigning, so the result is
    ''' Nothing.
    ''' </summary>
    Public Function iccJPEGProfileMemory(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl) As String

        On Error GoTo PROBLEM

        Dim sName As String

        If ctlEXIF.ICCProfileExists Then
            sName = ctlEXIF.ICCProfileGetDataVBString
            If Len(sName) Then
                Return sName
            Else
                Exit Function
            End If
        Else
            Return ""
        End If

PROBLEM:
        Exit Function

    End Function
    ''' <summary>
    ''' Writes a profile held as a string into the image loaded in the EXIF control, and creates a
    ''' profile block first when the image has none. sPtr must not be Nothing, because sPtr.Length
    ''' is read.
    ''' </summary>
    Public Function iccSetProfileString(ByRef ctlexif As DPEXIFLib.DPEXIFCtrl, ByRef sPtr As String) As Boolean
        Dim lReturn As Integer

        If ctlexif.ICCProfileExists = False Then
            lReturn = ctlexif.ICCProfileCreate
        End If

        lReturn = ctlexif.ICCProfileSetDataVBString(sPtr, sPtr.Length)
        ' Success means the control reports writing exactly as many characters as the string
        ' holds; for example, a 3144-character profile must return 3144.
        If lReturn = sPtr.Length Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns the screen profile name from Atalasoft's ColorProfile; iccDefaultProfile uses it as
    ''' the default for the ICC_MONITOR setting.
    ''' </summary>
    Function iccGetMonitorProfile() As String
        Dim sName As String

        sName = ColorProfile.GetScreenProfileName()
        Return sName

    End Function
End Module
