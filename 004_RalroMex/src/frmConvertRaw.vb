' Drives a wizard that converts a sorted list of selected images into JPEG or TIFF, listing each
' image's raw file where it has one. Checkbox states are read from and written to per-form
' application settings under "<control name>_Checked" keys. This happens for the form's direct
' child controls and for check edits added or removed later. Named option controls also go through
' GetDefault on construction and SetDefault on close. The welcome page lists the images and
' records the first image's folder, and the options pages collect format, destination and resize
' choices. The Go page's Next button then fills a settings record and hands it to
' PSUtil.PS.ConvertImages, with SetProgress as the progress callback.
Option Explicit On 

Public Class frmConvertRaw
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Restore checkboxes from registry
        Dim ctl As Control
        ' Only the form's direct child controls are visited, so a check edit nested inside a
        ' wizard page or other container is not reached. Stored text such as "True" is turned back
        ' into a Boolean with CType, and "False" is used when no setting exists.
        For Each ctl In Me.Controls
            If TypeOf (ctl) Is DevExpress.XtraEditors.CheckEdit Then
                Dim sChecked As String = GetSetting(dpLicense_Renamed.AppName, Me.Name, ctl.Name & "_Checked", "False")
                CType(ctl, DevExpress.XtraEditors.CheckEdit).Checked = CType(sChecked, Boolean)
            End If
        Next ctl
        ' Each option control is passed to GetDefault with its own fallback, for example txtDPI
        ' with "300" and txtSubFolder with "Converted"; chkJPEG is the only checkbox given a true
        ' fallback.
        GetDefault(chkUseDP, "")
        GetDefault(chkUsePS, "")
        GetDefault(chkJPEG, Boolean.TrueString)
        GetDefault(chkOtherFolder, "")
        GetDefault(chkResize, "")
        GetDefault(chkSampleImage, "")
        GetDefault(chkFirstImage, "")
        GetDefault(chkSubFolder, "")
        GetDefault(chkTIFF, "")
        GetDefault(chkTIFFLZW, "")
        GetDefault(txtDPI, "300")
        GetDefault(txtHeight, "2000")
        GetDefault(txtJPEGQuality, "10")
        GetDefault(txtOtherFolder, "")
        GetDefault(txtSubFolder, "Converted")
        GetDefault(txtWidth, "2000")
    End Sub

#End Region

    ''' <summary>
    ''' Keyed list of clImage values supplied from outside the form; pgWelcome_Load and
    ''' pgGo_NextButtonClick read its Count, so it must be set before the wizard shows those pages.
    ''' </summary>
    Friend Images As SortedList
    ''' <summary>
    ''' Settings record filled by doConversion and read afterwards by pgGo_NextButtonClick for the
    ''' destination label.
    ''' </summary>
    Private pConvert As Submissions.DP_Submission_Settings
    ''' <summary>
    ''' Signature ConvertImages uses to report progress; SetProgress matches it.
    ''' </summary>
    Public Delegate Sub ProgressCallback(ByVal ImageName As String, _
        ByVal Percentage As Integer)
    ''' <summary>
    ''' Perform the conversion of raw files.
    ''' </summary>
    ''' <returns>0 = fail; >0 = number of successful conversions</returns>
    ''' <remarks></remarks>
    Private Function doConversion() As Integer
        ' Works through format, destination, the sample and first image flags, then optional
        ' resizing. It returns 0 early with a message if no format or destination is chosen, or if
        ' the user declines to create the other folder.
        pConvert = Nothing
        Dim cbProgress As New ProgressCallback(AddressOf SetProgress)

        ' Set the conversion options
        If chkJPEG.Checked Then
            pConvert.eFormat = Submissions.DP_Image_Format.DP_EXIF_JPEG
            ' Quality is kept only when strictly between 2 and 13; "8" gives 8, while "15", "2" or
            ' non-numeric text (Val gives 0) fall back to 10.
            If Val(txtJPEGQuality.Text) > 2 And Val(txtJPEGQuality.Text) < 13 Then
                pConvert.lQuality = CInt(Val(txtJPEGQuality.Text))
            Else : pConvert.lQuality = 10
            End If
        ElseIf chkTIFF.Checked Then
            ' The LZW checkbox only picks between compressed and uncompressed TIFF RGB, and is
            ' ignored when JPEG is checked because that branch is tested first.
            If chkTIFFLZW.Checked Then pConvert.eFormat = Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED Else pConvert.eFormat = Submissions.DP_Image_Format.DP_TIFF_RGB
        Else
            MsgBox("No conversion format set")
            Return 0
        End If

        ' What destination folder
        If chkSubFolder.Checked Then
            ' The subfolder sits under lblImageSource, which pgWelcome_Load sets to the first
            ' image's directory, and it is created without asking.
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(lblImageSource.Text, txtSubFolder.Text)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(lblImageSource.Text, txtSubFolder.Text))
            End If
            pConvert.sDestinationFolder = System.IO.Path.Combine(lblImageSource.Text, txtSubFolder.Text)
        ElseIf chkOtherFolder.Checked Then
            If Not System.IO.Directory.Exists(txtOtherFolder.Text) Then
                ' Unlike the subfolder, another folder is created only after the user answers Yes;
                ' any other answer ends with 0 conversions.
                Select Case MsgBox("Destination folder: " & txtOtherFolder.Text & " does not exist. Would you like to create it?", MsgBoxStyle.YesNo)
                    Case MsgBoxResult.Yes : System.IO.Directory.CreateDirectory(txtOtherFolder.Text)
                    Case Else : Return 0
                End Select
            End If
            pConvert.sDestinationFolder = txtOtherFolder.Text
        Else : MsgBox("No destination set") : Return 0
        End If

        ' Sample image
        If chkSampleImage.Checked Then pConvert.bUseSampleImage = True Else pConvert.bUseSampleImage = False
        ' First image
        If chkFirstImage.Checked Then pConvert.bUseFirstImage = True Else pConvert.bUseFirstImage = False

        ' Basic resize options
        If chkResize.Checked Then
            ' Val reads leading digits, so "2000px" yields 2000 and empty text yields 0.
            pConvert.MaxWidth = CInt(Val(txtWidth.Text))
            pConvert.MaxHeight = CInt(Val(txtHeight.Text))
            ' An empty units choice falls back to "Pixels"; DPI falls back to 300 only when the
            ' box is empty, so non-numeric text becomes 0 through Val.
            If cmbUnits.EditValue <> "" Then pConvert.Units = CStr(cmbUnits.EditValue) Else pConvert.Units = "Pixels"
            If txtDPI.Text <> "" Then pConvert.lDPI = CInt(Val(txtDPI.Text)) Else pConvert.lDPI = 300
        End If
        ' The value ConvertImages returns becomes the count shown by pgGo_NextButtonClick.
        doConversion = PSUtil.PS.ConvertImages(Images, pConvert, cbProgress)
        ' make sure that PS isn't now the active application
        Me.Activate()
    End Function
    Public Sub SetProgress(ByVal labelText As String, ByVal Percentage As Integer)
        ' An empty label or a percentage outside 0 to 100, such as -1, leaves that control
        ' untouched, so a caller can update just one of them. Refresh repaints the form at once,
        ' letting progress appear while the conversion call is still running.
        If labelText <> "" Then lblProgress.Text = labelText
        If Percentage >= 0 AndAlso Percentage <= 100 Then ctlProgress.EditValue = Percentage
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Enables the quality field and its label only while the sending checkbox is checked.
    ''' </summary>
    Private Sub chkJPEG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim chk As DevExpress.XtraEditors.CheckEdit
        chk = CType(sender, DevExpress.XtraEditors.CheckEdit)
        If chk.Checked Then
            lblJPEGQuality.Enabled = True
            txtJPEGQuality.Enabled = True
        Else
            lblJPEGQuality.Enabled = False
            txtJPEGQuality.Enabled = False
        End If
    End Sub

    Private Sub wizConvertRaw_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizConvertRaw.CancelButtonClick
        Me.Close()
    End Sub
    Private Sub pgGo_FinishButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgGo.FinishButtonClick
    End Sub
    Private Sub pgGo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgGo.Load
        ' Choose Engine label
        If chkUseDP.Checked Then
            ' Any state other than chkUseDP checked is summarised as the Photoshop engine;
            ' chkUsePS is not consulted.
            lblSummaryEngine.Text = "Do Raw file conversion using RalroMex built-in engine."
        Else
            lblSummaryEngine.Text = "Do Raw file conversion using Adobe Photoshop CS engine."
        End If

        ' Choose output
        If chkJPEG.Checked Then
            ' If neither format is checked, the options label keeps its previous text.
            lblSummaryOptions.Text = "Convert images to JPEG format."
        ElseIf chkTIFF.Checked Then
            lblSummaryOptions.Text = "Convert images to TIFF format."
        End If
    End Sub

    Private Sub pgGo_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgGo.NextButtonClick
        ' With nothing selected the wizard closes instead of converting.
        If Images.Count <= 0 Then
            MsgBox("Please select images before proceeding.")
            Me.Close()
            Exit Sub
        End If
        Dim numImages As Integer = 0
        numImages = doConversion()
        lblCount.Text = numImages.ToString & " images converted."
        ' pConvert is read after doConversion, so the label shows whatever destination had been
        ' set before any early return.
        lblDest.Text = "Images are available in: " & pConvert.sDestinationFolder
    End Sub

    Private Sub chkResize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkResize.CheckedChanged
        ' Only the height and width boxes follow the resize checkbox; txtDPI and cmbUnits stay as
        ' they are.
        If CType(sender, DevExpress.XtraEditors.CheckEdit).Checked Then
            txtHeight.Enabled = True
            txtWidth.Enabled = True
        Else
            txtHeight.Enabled = False
            txtWidth.Enabled = False
        End If
    End Sub


    Private Sub pgEnd_FinishButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgEnd.FinishButtonClick
        Me.Close()
    End Sub

    Private Sub pgOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgOptions.Load
        ' Resets the unit choice to the first entry each time the options page loads, so
        ' doConversion sees that entry unless the user changes it.
        cmbUnits.SelectedIndex = 0
    End Sub

    Private Sub pgWelcome_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgWelcome.Load
        If Images.Count > 0 Then
            lstImages.Items.Clear()
            Dim image As clImage
            For Each image In Images.GetValueList
                ' Shows the raw file's name when HasRaw(False) returns a path, otherwise the image
                ' title.
                If image.HasRaw(False) <> "" Then
                    lstImages.Items.Add(System.IO.Path.GetFileName(image.HasRaw(False)))
                Else
                    lstImages.Items.Add(image.sTitle)
                End If
            Next image
            ' The first value in key order sets the source folder later used for the subfolder
            ' destination.
            image = CType(Images.GetValueList()(0), clImage)
            Dim imagePath As String = image.sFullPath
            lblImageSource.Text = System.IO.Path.GetDirectoryName(imagePath)
        Else
            MsgBox("Please select images before starting conversion wizard")
        End If
    End Sub

    Private Sub frmConvertRaw_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmConvertRaw_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Save checkboxes in registry
        Dim ctl As Control
        ' Runs when MyBase.OnClosing in OnClosing raises Closing, so it comes after every
        ' SetDefault call there.
        For Each ctl In Me.Controls
            If TypeOf (ctl) Is DevExpress.XtraEditors.CheckEdit Then
                Dim sChecked As String = CType(ctl, DevExpress.XtraEditors.CheckEdit).Checked.ToString
                SaveSetting(dpLicense_Renamed.AppName, Me.Name, ctl.Name & "_Checked", sChecked)
            End If
        Next ctl
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        ' Restores a check edit's stored state as soon as it is added directly to the form, with
        ' the same key and "False" fallback as the constructor.
        If TypeOf (e.Control) Is DevExpress.XtraEditors.CheckEdit Then
            Dim sChecked As String = GetSetting(dpLicense_Renamed.AppName, Me.Name, e.Control.Name & "_Checked", "False")
            CType(e.Control, DevExpress.XtraEditors.CheckEdit).Checked = CType(sChecked, Boolean)
        End If
    End Sub

    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        If TypeOf (e.Control) Is DevExpress.XtraEditors.CheckEdit Then
            ' Saves a check edit's state under its key when it is removed from the form.
            Dim sChecked As String = CType(e.Control, DevExpress.XtraEditors.CheckEdit).Checked.ToString
            SaveSetting(dpLicense_Renamed.AppName, Me.Name, e.Control.Name & "_Checked", sChecked)
        End If
    End Sub

    ''' <summary>
    ''' Hands the controls GetDefault received in the constructor to SetDefault, then calls the base
    ''' method, which raises Closing and so triggers frmConvertRaw_Closing.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        'Save checkboxes in registry
        SetDefault(chkUseDP)
        SetDefault(chkUsePS)
        SetDefault(chkJPEG)
        SetDefault(chkOtherFolder)
        SetDefault(chkResize)
        SetDefault(chkSampleImage)
        SetDefault(chkFirstImage)
        SetDefault(chkSubFolder)
        SetDefault(chkTIFF)
        SetDefault(chkTIFFLZW)
        SetDefault(txtDPI)
        SetDefault(txtHeight)
        SetDefault(txtJPEGQuality)
        SetDefault(txtOtherFolder)
        SetDefault(txtSubFolder)
        SetDefault(txtWidth)
        MyBase.OnClosing(e)
    End Sub

#Region "Help handlers"
    ''' <summary>
    ''' Every page's help button opens the same "Converting Raw" topic.
    ''' </summary>
    Private Sub pgWelcome_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgWelcome.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub
    Private Sub pgOptions_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgOptions.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    Private Sub pgImages_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgImages.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    Private Sub pgGo_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgGo.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    Private Sub pgEnd_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgEnd.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub
#End Region

End Class
