#Region "Imports"

Imports System.IO
Imports atalaImgCtrl
Imports System.Management
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports DevExpress.XtraEditors

#End Region

Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form

#Region "Declarations"

	' keeps track of whether this form is active (even if not visible)

	Public Enum DPProfiles
		Profile_Mode1 = 0
		Profile_Mode2 = 1
		Profile_D1 = 2
		Profile_other = 3
		Profile_X_RAW = 4
		Profile_D1_RAW = 5
		Profile_Monitor = 6
		profile_printer = 7
		Profile_H_RAW = 8
		Profile_1D = 9
	End Enum

#End Region

#Region "Check Box Display"

	''' <summary>
	''' The off/on declarations for checkboxes with info icon on image display screen.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub chkGlyph_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkGlyphEXIF.CheckedChanged, chkGlyphIPTC.CheckedChanged, chkGlyphGPS.CheckedChanged, chkGlyphLog.CheckedChanged, chkGlyphEComp.CheckedChanged, chkGlyphFlash.CheckedChanged, chkGlyphAudio.CheckedChanged, chkGlyphRaw.CheckedChanged

		Dim chk As CheckBox = DirectCast(sender, CheckBox)

		' if initializing combos, don't process
		If bInitializing Then Exit Sub

		' Save state
		If Not chk.Tag Is Nothing And Not chk.Tag = "" Then SaveSetting(dpLicense_Renamed.AppName, "Display", "InfoIcon_" & chk.Tag, CStr(chk.CheckState))
		' Shared by all glyph checkboxes. Tag picks the flag. The setting is saved as the
		' CheckState number, so Checked is stored as "1" under InfoIcon_<Tag>. A Tag with no
		' Case below is saved but sets no flag.
		Select Case chk.Tag

			Case "EXIF"
				' Only Checked turns the flag on. Indeterminate counts as off.
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphEXIF = True Else dpSettings_Renamed.bGlyphEXIF = False

			Case "IPTC"
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphIPTC = True Else dpSettings_Renamed.bGlyphIPTC = False

			Case "GPS"
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphGPS = True Else dpSettings_Renamed.bGlyphGPS = False

			Case "Log"
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphLog = True Else dpSettings_Renamed.bGlyphLog = False

			Case "Tone"
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphTone = True Else dpSettings_Renamed.bGlyphTone = False

			Case "Flash"
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphFlash = True Else dpSettings_Renamed.bGlyphFlash = False

			Case "EComp"
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphEComp = True Else dpSettings_Renamed.bGlyphEComp = False

			Case "Audio"
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphAudio = True Else dpSettings_Renamed.bGlyphAudio = False

			Case "Raw"
				If chk.CheckState = CheckState.Checked Then dpSettings_Renamed.bGlyphRaw = True Else dpSettings_Renamed.bGlyphRaw = False

		End Select

	End Sub

#End Region

	Private Sub editLogo_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles editLogo.ButtonClick

		Dim UserPref As OpenFileDialog

		Select Case e.Button.Kind
			Case DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis
				UserPref = New OpenFileDialog
				' Set up dialog default values
				UserPref.Filter = "Image Files|*.*;*.jpg;*.tif;*.gif"
				UserPref.CheckFileExists = True
				UserPref.CheckPathExists = True
				UserPref.Title = "Select Logo / Watermark image for " & dpLicense_Renamed.AppName
				If UserPref.ShowDialog.Equals(DialogResult.OK) Then
					' Any exception here is swallowed, which can leave the text box and the
					' saved Logo setting out of step.
					Try
						' Store what's found in Edit box and check for path
						If File.Exists(UserPref.FileName) Then
							' Only the file name is shown. The full path is what gets saved.
							editLogo.Text = Path.GetFileName(UserPref.FileName)
							' Save info for use as print option
							SaveSetting(dpLicense_Renamed.AppName, "UserInfo", "Logo", UserPref.FileName)
						Else
							editLogo.Text = "(no logo set)"
							SaveSetting(dpLicense_Renamed.AppName, "UserInfo", "Logo", "")
						End If
					Catch
					End Try
				End If
			' An empty Logo setting means no logo. Delete clears both the display and the
			' saved path.
			Case DevExpress.XtraEditors.Controls.ButtonPredefines.Delete
				editLogo.Text = "(no logo set)"
				SaveSetting(dpLicense_Renamed.AppName, "UserInfo", "Logo", "")
		End Select

	End Sub

	Private Sub slideNEFSharpen_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles slideNEFSharpen.ValueChanged

		Dim sld As TrackBar = CType(sender, TrackBar)
		' The label shows the value as a percentage, so 75 becomes "75%". Nothing is saved
		' here.
		lblSharp.Text = sld.Value.ToString & "%"

	End Sub

#Region "Font"

	Private Sub btnLTFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLTFont.Click

		Using dlgFont As New FontDialog

		' Cancel leaves the font, the list captions and the saved settings unchanged.
		If dlgFont.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
		If Not dlgFont.Font Is Nothing Then
			dpSettings_Renamed.LTFont = dlgFont.Font
		End If

		' If the dialog returned no font, the previous LTFont is applied and saved again, so
		' LTFont must already be set.
		pubImages.ImgList.CaptionFont = dpSettings_Renamed.LTFont.Name
		' The caption size is rounded to a whole number, so 11.5 becomes 12, but the saved
		' size keeps the fraction.
		pubImages.ImgList.CaptionFontSize = CShort(dpSettings_Renamed.LTFont.Size)
		SaveSetting(dpLicense_Renamed.AppName, "Display", "LTFontName", dpSettings_Renamed.LTFont.Name)
		SaveSetting(dpLicense_Renamed.AppName, "Display", "LTFontSize", dpSettings_Renamed.LTFont.Size.ToString)
		lblLTFont.Text = dpSettings_Renamed.LTFont.Name & " " & dpSettings_Renamed.LTFont.Size.ToString
		End Using

	End Sub

#End Region

#Region "USE_CANON "

	Private Sub chkUseCanonSDK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseCanonSDK.CheckedChanged


	End Sub

#End Region

#Region "Liberty"

	''' <summary>
	''' Manually set desired directory for Liberty
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>can be the same as the Dig or PS working folder
	'''  This is also the folder setting that will be used by the rescan option
	'''  in the Options form</remarks>
	Private Sub btnLibertyFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLibertyFolder.Click

		' Capture monitored hot folder for Liberty
		ctlFolderBrowser.BaseFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDESKTOP
		ctlFolderBrowser.Title = "Select the folder which will be monitored for Liberty files."
		' Preselects the current folder in the browser when one is set.
		If Me.lblLibertyFolder.Text <> "" Then ctlFolderBrowser.SelectedFolder.PathName = Me.lblLibertyFolder.Text
		If ctlFolderBrowser.CtlShow Then
			' If an invalid value is input into the browse directory dialog then exit
			If ctlFolderBrowser.SelectedFolder.PathName = "" Then Exit Sub
			' A folder that doesn't exist leaves the label and the saved setting unchanged.
			If Directory.Exists(ctlFolderBrowser.SelectedFolder.PathName) Then
				Me.lblLibertyFolder.Text = ctlFolderBrowser.SelectedFolder.PathName
				SaveSetting(dpLicense_Renamed.AppName, "Liberty", "Monitored Folder", ctlFolderBrowser.SelectedFolder.PathName)
			End If

		Else
		End If

	End Sub

#End Region

	Private Sub frmOptions_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

		' The position is saved on every close, before the form is marked inactive.
		SaveWindowPosition(CType(Me, Form)) ' Save window position
		bActive = False 'note that form is inactive

	End Sub

End Class
