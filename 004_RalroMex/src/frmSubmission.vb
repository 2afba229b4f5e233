' Drives a form for sending the current image set out as a submission: it converts, resizes,
' sharpens and watermarks the images, and can optionally build web gallery pages from them.
' Callers must set ImageCollection first and then call Init. Init fills the format, template,
' submission and image lists and restores the last choices from saved settings. SaveState writes
' those choices back for the next Init. Submission templates are held in an array whose positions
' match the entries of cmbSubmissions, so choosing an entry applies the template at the same
' index. Saving a template writes an INI file and appends it to both the array and the combo box.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports AxEvreVan
Imports RalroMex.DP
Imports RalroMex.Submissions


Partial Friend Class frmSubmission
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Parallel to cmbSubmissions: the template at position i is the one applied when combo entry i
    ''' is selected, so both must grow together.
    ''' </summary>
    Private SubmissionTemplateArray() As DP_Submission_Settings
    ''' <summary>
    ''' Images to submit, keyed by the SortedList; Init reads its values as clImage items in key
    ''' order.
    ''' </summary>
    Private mvarCollection As SortedList
    ''' <summary>
    ''' Only raised by the Stop button; nothing in this form clears it or stops work directly.
    ''' </summary>
    Private bCancel As Boolean 'cancel
    ''' <summary>
    ''' Created only when a font name has been saved; SaveState skips saving fonts while this is
    ''' Nothing.
    ''' </summary>
    Private fontWatermark As Drawing.Font 'Watermark Font
    ''' <summary>
    ''' Set to yellow each time a saved watermark font is loaded.
    ''' </summary>
    Private fontColor As Drawing.Color 'Watermark Color

    Public WithEvents cmbSubmissions As System.Windows.Forms.ComboBox
    Public WithEvents lstWebTemplates As System.Windows.Forms.ComboBox
    Public WithEvents txtColumns As System.Windows.Forms.TextBox
    Public WithEvents txtRows As System.Windows.Forms.TextBox
    Public WithEvents chkPreview As System.Windows.Forms.CheckBox
    Public WithEvents txtThumbnailSize As System.Windows.Forms.TextBox
    Public WithEvents chkWebPages As System.Windows.Forms.CheckBox
    Public WithEvents lblColumns As System.Windows.Forms.Label
    Public WithEvents lblRows As System.Windows.Forms.Label
    Public WithEvents lblThumbnailSize As System.Windows.Forms.Label
    Public WithEvents _optDest_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optDest_2 As System.Windows.Forms.RadioButton
    Public WithEvents ctlSubmissions As System.Windows.Forms.ComboBox
    Public WithEvents _txtDestFolder_1 As System.Windows.Forms.TextBox
    Public WithEvents txtSharpenThreshhold As System.Windows.Forms.TextBox
    Public WithEvents txtSharpenRadius As System.Windows.Forms.TextBox
    Public WithEvents chkConvertFormat As System.Windows.Forms.CheckBox
    Public WithEvents chkDPI As System.Windows.Forms.CheckBox
    Public WithEvents txtMaxSize As System.Windows.Forms.TextBox
    Public WithEvents chkResize As System.Windows.Forms.CheckBox
    Public WithEvents lstFileFormats As System.Windows.Forms.ListBox
    Public WithEvents txtDPI As System.Windows.Forms.TextBox
    Public WithEvents chkConvert As System.Windows.Forms.CheckBox
    Public WithEvents txtSharpenAmount As System.Windows.Forms.TextBox
    Public WithEvents chkPhotoInfo As System.Windows.Forms.CheckBox
    Public WithEvents lblSharpening As System.Windows.Forms.Label
    Public WithEvents lblThreshhold As System.Windows.Forms.Label
    Public WithEvents lblRadius As System.Windows.Forms.Label
    Public WithEvents lblAmount As System.Windows.Forms.Label

    ''' <summary>
    ''' Must be assigned before Init, which refuses to run when this is Nothing.
    ''' </summary>
    Friend Property ImageCollection() As SortedList
        Get
            ImageCollection = mvarCollection
        End Get
        Set(ByVal Value As SortedList)
            mvarCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets the user choose a destination folder and offers to create it if it is missing; the
    ''' chosen path goes into txtDestFolder(1).
    ''' </summary>
    Private Sub btnFolderLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFolderLocation.Click
        Dim Index As Short = btnFolderLocation.GetIndex(eventSender)
        Dim lResponse As Integer


        ctlFolderBrowse.BaseFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDesktop
        ctlFolderBrowse.Title = "Select folder to create Submission:"

        ' The handler is set only after the browser is configured, so an error from showing the
        ' browser ends the sub quietly.
        On Error GoTo ErrHandler

        ctlFolderBrowse.CtlShow()


        ' An empty path means nothing was chosen, and the text box is left as it was.
        If ctlFolderBrowse.SelectedFolder.PathName <> "" Then
            ' Dir with vbDirectory returns a non-empty name only when the folder already exists.
            If Dir(ctlFolderBrowse.SelectedFolder.PathName, vbDirectory) <> "" Then
                txtDestFolder(1).Text = ctlFolderBrowse.SelectedFolder.PathName
            Else
                lResponse = VB.MsgBox("The folder you've selected: " & ctlFolderBrowse.SelectedFolder.PathName & " does not exist. Would you like " & dpLicense_Renamed.AppName & " to create it?", MsgBoxStyle.YesNo)
                If lResponse = MsgBoxResult.Yes Then
                    ' The folder is created before its path is shown, so the text box never names
                    ' a folder the user refused to create.
                    dpMkDir(ctlFolderBrowse.SelectedFolder.PathName)
                    txtDestFolder(1).Text = ctlFolderBrowse.SelectedFolder.PathName
                Else
                    Exit Sub
                End If
            End If
        End If
        Exit Sub

ErrHandler:
        'User pressed the Cancel button
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "CreatingSubmissionswithRalroMex")
    End Sub

    ''' <summary>
    ''' Writes each image title in the list to a new temporary .txt file, one per line, and opens
    ''' that file in whatever program the system uses for text files.
    ''' </summary>
    Private Sub btnImageList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnImageList.Click
        Dim tmpStr As String
        Dim sFile As FileStream
        Dim ListPos As Integer
        Dim sStream As StreamWriter
        Dim sFileName As String

        sFileName = dpTempFile("txt", "")
        sFile = New FileStream(sFileName, FileMode.Create)
        sStream = New StreamWriter(sFile)

        For ListPos = 0 To lstImages.Items.Count - 1
            sStream.WriteLine(GetItemString(lstImages, ListPos))
            tmpStr = tmpStr & GetItemString(lstImages, ListPos) & VB.Chr(13)
        Next ListPos

        ' The writer is closed before the file is opened, so the full list is flushed to disk
        ' before another program reads it.
        sStream.Close()
        sFile.Close()

        ' Only the launch is covered by the handler; an error while writing the temporary file is
        ' not caught here.
        On Error GoTo ErrHandler

        RunFile(sFileName, False)

        Exit Sub

ErrHandler:
        'No associated application
    End Sub

    ''' <summary>
    ''' Saves the current settings as a new .sub template in the user's templates\submissions folder
    ''' and makes it the selected template.
    ''' </summary>
    Private Sub btnSaveSubmission_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSaveSubmission.Click
        Dim dlg As New SaveFileDialog
        Dim newSubmission As DP_Submission_Settings
        Dim aTemplates() As DP_Submission_Settings
        Dim CurrentIndex As Short
        Dim i As Long

        dlg.DefaultExt = ".sub"
        dlg.Title = "Save Submission Template as..."
        dlg.Filter = "As Submission (*.sub)|*.sub"
        dlg.InitialDirectory = Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\submissions")
        dlg.ShowDialog()
        ' FileName stays empty when the dialog is cancelled, so nothing is saved or added.
        If dlg.FileName <> "" Then

            newSubmission = GetSubmission()
            ' The template takes the file's base name, e.g. a path ending in Portfolio.sub gives
            ' the name Portfolio.
            newSubmission.sName = Path.GetFileNameWithoutExtension(dlg.FileName)
            newSubmission.sDescription = "User-created Submission Template"

            SaveSubmission(newSubmission, dlg.FileName)

            ' Grows the array by one while keeping the existing templates, so the new template
            ' lands at the next index.
            ReDim Preserve SubmissionTemplateArray(UBound(SubmissionTemplateArray) + 1)
            SubmissionTemplateArray(UBound(SubmissionTemplateArray)) = newSubmission
            cmbSubmissions.Items.Insert(UBound(SubmissionTemplateArray), newSubmission.sName)
            ' Selecting the new entry raises SelectedIndexChanged, which applies this template
            ' through SetSubmission.
            cmbSubmissions.SelectedIndex = UBound(SubmissionTemplateArray)
        Else
            'Cancel
        End If
    End Sub
    ''' <summary>
    ''' Writes every template setting as a key in the [RalroMex] section of the INI file sFileName.
    ''' Each call's result is assigned to Result and then overwritten by the next, so none is
    ''' checked.
    ''' </summary>
    Private Sub SaveSubmission(ByRef oUserSave As DP_Submission_Settings, ByRef sFileName As String)
        'Save GUI Settings
        Dim Result As Integer
        ' The stored Name comes from the file name, not from oUserSave.sName, and Description is
        ' always written empty.
        Result = iniKeySet(sFileName, "RalroMex", "Name", CStr(Path.GetFileNameWithoutExtension(sFileName)))
        Result = iniKeySet(sFileName, "RalroMex", "Description", "")
        ' CShort turns a VB Boolean into -1 for True and 0 for False, so flags are stored as those
        ' numbers; Format with an empty pattern gives the value's plain text.
        Result = iniKeySet(sFileName, "RalroMex", "BatchFlag", Format(CShort(oUserSave.bBatch), ""))
        Result = iniKeySet(sFileName, "RalroMex", "ImageSize", Format(oUserSave.lResize, ""))
        Result = iniKeySet(sFileName, "RalroMex", "ImageDPI", Format(oUserSave.lDPI, ""))
        Result = iniKeySet(sFileName, "RalroMex", "SharpeningAmount", Format(oUserSave.lSharpenAmount, ""))
        Result = iniKeySet(sFileName, "RalroMex", "SharpeningRadius", Format(oUserSave.fSharpenRadius, ""))
        Result = iniKeySet(sFileName, "RalroMex", "SharpeningThreshhold", Format(oUserSave.lSharpenThreshhold, ""))
        Result = iniKeySet(sFileName, "RalroMex", "EXIF_Data", Format(oUserSave.iEXIF, ""))
        ' Adaptive sharpening and Lanczos interpolation are stored by name; any other choice is
        ' stored as an empty value.
        If oUserSave.bSharpenAdaptive Then
            Result = iniKeySet(sFileName, "RalroMex", "SharpeningType", "Adaptive")
        Else
            Result = iniKeySet(sFileName, "RalroMex", "SharpeningType", "")
        End If
        If oUserSave.bInterpolateLanczos Then
            Result = iniKeySet(sFileName, "RalroMex", "InterpolationType", "Lanczos")
        Else
            Result = iniKeySet(sFileName, "RalroMex", "InterpolationType", "")
        End If
        If oUserSave.eFormat = DP_Image_Format.DP_EXIF_JPEG Then 'Present this as jpeg for ini structure
            ' The EXIF JPEG format is written as its enum number with a leading "0", so its text
            ' differs from the plain number stored for every other format.
            Result = iniKeySet(sFileName, "RalroMex", "FileFormat", "0" & Format(oUserSave.eFormat, "")) 'DP_EXIF_JPEG
        Else
            Result = iniKeySet(sFileName, "RalroMex", "FileFormat", Format(oUserSave.eFormat, ""))
        End If
        Result = iniKeySet(sFileName, "RalroMex", "GenerateHTML", Format(CShort(oUserSave.bWeb), ""))
        Result = iniKeySet(sFileName, "RalroMex", "ThumbnailSize", Format(oUserSave.iThumbnailSize, ""))
        Result = iniKeySet(sFileName, "RalroMex", "WebTemplate", oUserSave.sWebTemplate)
        Result = iniKeySet(sFileName, "RalroMex", "Rows", Format(oUserSave.iRows, ""))
        Result = iniKeySet(sFileName, "RalroMex", "Cols", Format(oUserSave.iCols, ""))
        Result = iniKeySet(sFileName, "RalroMex", "ShowPreview", Format(CShort(oUserSave.bPreview), ""))
        Result = iniKeySet(sFileName, "RalroMex", "ConvertToProfile", oUserSave.sConvertToProfile)
        Result = iniKeySet(sFileName, "RalroMex", "Watermark", oUserSave.sWatermark)
    End Sub


    Private Sub btnStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStop.Click
        bCancel = True
    End Sub

    ''' <summary>
    ''' Hides rather than closes the form, so the instance and its fields stay available when it is
    ''' shown again.
    ''' </summary>
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Enables or disables all the conversion controls together, following the Convert check box.
    ''' </summary>
    Private Sub chkConvert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkConvert.CheckStateChanged
        If chkConvert.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            chkResize.Enabled = False
            txtMaxSize.Enabled = False
            chkDPI.Enabled = False
            chkPhotoInfo.Enabled = False
            lstFileFormats.Enabled = False
            txtDPI.Enabled = False
            txtSharpenAmount.Enabled = False
            txtSharpenRadius.Enabled = False
            txtSharpenThreshhold.Enabled = False
            chkConvertFormat.Enabled = False
            lblPixels.Enabled = False
            lblAmount.Enabled = False
            lblRadius.Enabled = False
            lblThreshhold.Enabled = False
            lblSharpening.Enabled = False
        Else
            chkResize.Enabled = True
            chkResize.Enabled = True
            txtMaxSize.Enabled = True
            chkDPI.Enabled = True
            chkPhotoInfo.Enabled = True
            lstFileFormats.Enabled = True
            txtDPI.Enabled = True
            txtSharpenAmount.Enabled = True
            txtSharpenRadius.Enabled = True
            txtSharpenThreshhold.Enabled = True
            chkConvertFormat.Enabled = True
            lblPixels.Enabled = True
            lblAmount.Enabled = True
            lblThreshhold.Enabled = True
            lblRadius.Enabled = True
            lblSharpening.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the web gallery controls together, following the Web Pages check box.
    ''' </summary>
    Private Sub chkWebPages_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWebPages.CheckStateChanged
        If chkWebPages.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            txtThumbnailSize.Enabled = False
            txtRows.Enabled = False
            txtColumns.Enabled = False
            chkPreview.Enabled = False
            lstWebTemplates.Enabled = False
            lblRows.Enabled = False
            lblColumns.Enabled = False
            lblThumbnailSize.Enabled = False
        Else
            txtThumbnailSize.Enabled = True
            txtRows.Enabled = True
            txtColumns.Enabled = True
            chkPreview.Enabled = True
            lstWebTemplates.Enabled = True
            lblRows.Enabled = True
            lblColumns.Enabled = True
            lblThumbnailSize.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the template whose array index matches the selected combo entry.
    ''' </summary>
    Private Sub cmbSubmissions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSubmissions.SelectedIndexChanged
        SetSubmission(CShort(cmbSubmissions.SelectedIndex))
    End Sub

    ''' <summary>
    ''' Typing in or picking from the submission list switches the destination to the second option,
    ''' so that option follows the user's latest action.
    ''' </summary>
    Private Sub ctlSubmissions_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlSubmissions.TextChanged
        _optDest_2.Checked = True
    End Sub

    Private Sub ctlSubmissions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlSubmissions.SelectedIndexChanged
        _optDest_2.Checked = True
    End Sub

    ''' <summary>
    ''' Prepares the form for the current image set and returns True only when every step finishes.
    ''' It returns False after a message box when there are no images or the web template folder is
    ''' missing. A failure caught by the outer Try is reported and also leaves the result False.
    ''' </summary>
    Friend Function Init() As Boolean
        Dim li As clImage
        Dim sPath As String
        Dim bDouble As Boolean
        Dim bItalics As Boolean
        Dim bUnderline As Boolean
        Dim lSize As Integer

        Dim NewDir As System.IO.FileInfo
        Dim dirInfo As System.IO.DirectoryInfo

        Dim ctlItem As DevExpress.XtraNavBar.NavBarGroup
        Dim subItem As DevExpress.XtraNavBar.NavBarItem
        Dim imItem As DevExpress.XtraNavBar.NavBarItemLink
        Dim subItems As DevExpress.XtraNavBar.NavLinkCollection
        Dim i As Integer
        Dim lCount As Short


        Try
            If Not mvarCollection Is Nothing Then
                ' A collection that exists but is empty is turned away only while the form is
                ' visible; while hidden, Init continues with an empty image list.
                If Me.Visible And mvarCollection.Count = 0 Then
                    MsgBox("Please open a folder or shoot or select images before using the Submit Images command.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Init = False : Exit Function
                End If
            Else
                MsgBox("Please open a folder or shoot or select images before using the Submit Images command.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                Init = False : Exit Function
            End If


            LoadWindowPosition(Me)

            ' List positions 0 and 1 are always present, positions 2 to 7 only in the Pro edition,
            ' and position 8 only for one specific licensed user name in Pro.
            lstFileFormats.Items.Clear()
            lstFileFormats.Items.Insert(0, "JPEG")
            lstFileFormats.Items.Insert(1, "TIFF")
            If DP.dpIsPro Then
                lstFileFormats.Items.Insert(2, "Photoshop")
                lstFileFormats.Items.Insert(3, "PNG")
                lstFileFormats.Items.Insert(4, "JPEG 2000")
                lstFileFormats.Items.Insert(5, "TIFF-CMYK")
                lstFileFormats.Items.Insert(6, "TIFF, CMYK Compressed")
                lstFileFormats.Items.Insert(7, "TIFF, RGB Compressed")
            End If
            If dpLicense_Renamed.UserName = "Sam T. Placeholder" And DP.dpIsPro Then
                lstFileFormats.Items.Insert(8, "Targa TGA")
            End If

            ' Both branches leave Convert enabled and unchecked; the Pro branch enables Photo
            ' Info, the other branch disables it. The following line then unchecks Photo Info in
            ' both cases.
            If DP.dpIsPro Then
                chkConvert.Enabled = True
                chkPhotoInfo.Enabled = True
                chkConvert.CheckState = System.Windows.Forms.CheckState.Unchecked
            Else
                chkConvert.CheckState = System.Windows.Forms.CheckState.Unchecked
                chkConvert.Enabled = True
                chkPhotoInfo.CheckState = System.Windows.Forms.CheckState.Unchecked
                chkPhotoInfo.Enabled = False
            End If
            chkPhotoInfo.CheckState = System.Windows.Forms.CheckState.Unchecked

            'Initialize Software Template List to Submission List
            Try
                Dim ogroup As New DevExpress.XtraNavBar.NavBarGroup
                Dim oItem As New DevExpress.XtraNavBar.NavBarItem

                If Not ctlSubmissions.Items.Count = 0 Then
                    ctlSubmissions.Items.Clear()
                End If


                ' Submission names are the non-empty captions of the item links in the second
                ' group of the main form's project bar.
                subItems = fMain.cProjects.Groups.Item(1).ItemLinks
                For Each imItem In subItems
                    If Not imItem.Item.Caption Is Nothing Then
                        ctlSubmissions.Items.Add(imItem.Item.Caption)
                    End If
                Next imItem

                'Init Image List
                lstImages.Items.Clear()

                For Each li In mvarCollection.Values
                    If Not li.sTitle Is Nothing Then
                        lstImages.Items.Add(li.sTitle)
                    End If
                Next li
            Catch ex As Exception
                dpEx(ex, "Loading Submissions into Submission form", True)
            End Try

            ' This must fill SubmissionTemplateArray before the loop below reads its bounds.
            initSubmissionTemplates()
            cmbSubmissions.Items.Clear()
            For i = LBound(SubmissionTemplateArray) To UBound(SubmissionTemplateArray)
                If Not SubmissionTemplateArray(i).sName Is Nothing Then
                    ' Entries are inserted at the template's own index, which keeps combo
                    ' positions in step with array positions.
                    cmbSubmissions.Items.Insert(i, SubmissionTemplateArray(i).sName)
                End If
            Next i
            ' Selecting entry 0 raises SelectedIndexChanged, which applies the first template to
            ' the controls before any saved choice is restored.
            cmbSubmissions.SelectedIndex = 0

            sPath = Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\web")
            If Not Directory.Exists(sPath) Then
                MsgBox("Unable to find your submission template folder: " & sPath & ". Please copy your submission templates there.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                Init = False : Exit Function
            End If

            dirInfo = New System.IO.DirectoryInfo(sPath)

            lstWebTemplates.Items.Clear()
            For Each NewDir In dirInfo.GetFiles()
                ' A web template is a pair of files, "<name>-table.htm" and "<name>-Page.htm". The
                ' table file is matched in any letter case, and its last 10 characters
                ' ("-table.htm") are removed to get the name, e.g. Gallery-Table.htm gives
                ' Gallery. The name is listed only if the matching page file also exists.
                If InStr(1, LCase(NewDir.Name), "-table.htm") > 0 Then
                    Dim sNewDir As String
                    sNewDir = VB.Left(NewDir.Name, Len(NewDir.Name) - 10)
                    If File.Exists(Path.Combine(sPath, sNewDir & "-Page.htm")) Then
                        If Not sNewDir Is Nothing Then
                            lstWebTemplates.Items.Add(sNewDir)
                            lCount = lCount + 1
                        End If
                    End If
                End If
            Next NewDir
            ' The first template is selected only when at least one was found, because setting
            ' index 0 on an empty list would fail.
            If lCount > 0 Then lstWebTemplates.SelectedIndex = 0


            ' Saved selections are restored only after the lists are filled, so they can match
            ' existing entries and replace the defaults chosen above.
            dpRestoreList(ctlSubmissions, "Settings", "Sub_Submission")

            dpRestoreList(cmbSubmissions, "Settings", "Sub_SavedSub")

            dpRestoreList(lstWebTemplates, "Settings", "Sub_WebGallery")
            _txtDestFolder_1.Text = VB.GetSetting(dpLicense_Renamed.AppName, "Settings", "Sub_DestFolder", "")

            'Fonts
            Dim sFontName As String
            Dim lFontSize As Integer
            Dim fStyle As System.Drawing.FontStyle

            sFontName = VB.GetSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontName", "")
            ' A missing size setting falls back to 18; the style settings are stored as "True" or
            ' "False" text and are converted to Boolean because Option Strict is off.
            lFontSize = CInt(VB.GetSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontSize", "18"))
            bDouble = VB.GetSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontB", "True")
            bItalics = VB.GetSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontI", "False")
            bUnderline = VB.GetSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontU", "False")
            If sFontName <> "" Then
                fStyle = 0
                ' Bold replaces the zero style outright, and italic and underline are OR-ed onto
                ' it; e.g. bold plus italic gives Bold Or Italic.
                If bDouble = True Then fStyle = System.Drawing.FontStyle.Bold
                If bItalics = True Then fStyle = fStyle Or System.Drawing.FontStyle.Italic
                If bUnderline = True Then fStyle = fStyle Or System.Drawing.FontStyle.Underline
                fontWatermark = New System.Drawing.Font(sFontName, lFontSize, fStyle, Drawing.GraphicsUnit.Point)
                fontColor = Drawing.Color.Yellow
                lblWatermarkFont.Text = displayFont(fontWatermark)
            End If

            'Setting Option radio button
            Select Case CShort(Val(VB.GetSetting(dpLicense_Renamed.AppName, "Settings", "Sub_SubOption", "-1")))
                ' The default "-1" and a saved 0 both match no action, so neither destination
                ' option is forced and the designer's state stays.
                Case 0
                Case 1
                    _optDest_1.Checked = True
                Case 2
                    _optDest_2.Checked = True
            End Select

            Init = True

        Catch ex As Exception
            dpEx(ex, "Loading Submissions", True)
        End Try
    End Function

    ''' <summary>
    ''' Stores the form's choices under the same setting keys that Init reads back, then saves the
    ''' window position.
    ''' </summary>
    Private Sub SaveState()
        VB.SaveSetting(dpLicense_Renamed.AppName, "Settings", "Sub_DestFolder", txtDestFolder(1).Text)
        ' Submission and saved-template names are stored only when an entry is selected; otherwise
        ' the earlier stored value stays.
        If ctlSubmissions.SelectedIndex >= 0 Then
            VB.SaveSetting(dpLicense_Renamed.AppName, "Settings", "Sub_Submission", GetItemString(ctlSubmissions, ctlSubmissions.SelectedIndex))
        End If
        If cmbSubmissions.SelectedIndex >= 0 Then
            VB.SaveSetting(dpLicense_Renamed.AppName, "Settings", "Sub_SavedSub", GetItemString(cmbSubmissions, cmbSubmissions.SelectedIndex))
        End If
        VB.SaveSetting(dpLicense_Renamed.AppName, "Settings", "Sub_WebGallery", GetItemString(lstWebTemplates, lstWebTemplates.SelectedIndex))

        ' Only options 1 and 2 are ever written, so when neither is checked the previously stored
        ' option is kept.
        If _optDest_1.Checked = True Then
            VB.SaveSetting(dpLicense_Renamed.AppName, "Settings", "Sub_SubOption", CStr(1))
        End If
        If _optDest_2.Checked = True Then
            VB.SaveSetting(dpLicense_Renamed.AppName, "Settings", "Sub_SubOption", CStr(2))
        End If

        ' Save Custom Fonts
        ' Watermark Font
        If Not fontWatermark Is Nothing Then
            If fontWatermark.Name <> "" Then
                With fontWatermark
                    VB.SaveSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontName", .Name)
                    ' Size and the style flags are written as text (e.g. "18", "True"), which
                    ' matches what Init converts back when it loads the font.
                    VB.SaveSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontSize", .Size.ToString)
                    VB.SaveSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontB", .Bold.ToString)
                    VB.SaveSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontI", .Italic.ToString)
                    VB.SaveSetting(dpLicense_Renamed.AppName, "Fonts", "Submit-FontU", .Underline.ToString)
                End With
            End If
        End If

        SaveWindowPosition(Me)
    End Sub

End Class
