' Collects a user name and serial number, checks them through dpLicenseInfo against the shared
' dpLicense_Renamed record, and on success stores both with SaveSetting under the application's
' "Options" section. After a valid entry it refreshes the labels on frmAbout's default instance.
' When TimeLimit is zero it also updates fSplash if that form is showing; otherwise a message box
' names the evaluation edition. The load handler fills the text boxes from the same shared record,
' so the form reopens with its current values. DefInstance keeps one reusable instance of the form
' and rebuilds it once it has been disposed.
Friend Partial Class frmLicense
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Backing field for UpgradeMode; when it is True, the splash screen update after a valid entry
	''' is skipped.
	''' </summary>
	Private mvar_mode As Boolean
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmLicense
	Private Shared m_InitializingDefInstance As Boolean
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			' DefInstance's getter sets this flag while it constructs, so the object being built
			' becomes the default instance directly.
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' EntryPoint can be Nothing, for example in a library, so reading DeclaringType
				' could throw; the Catch ignores that and leaves no default instance.
				Try 
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	Public Shared Property DefInstance() As frmLicense
		Get
			' A disposed form cannot be shown again, so a fresh one is built and stored.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmLicense()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmLicense)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 	
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	
	Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        ' The trimmed name is replaced below by the raw text whenever the box is non-empty, so "
        ' Ann " is kept as "  Ann ". The serial is trimmed and upper-cased, so " ab-12 " becomes
        ' "AB-12".
        dpLicense_Renamed.UserName = Trim(Me.txtUserName.Text)
        dpLicense_Renamed.SN = UCase(Trim(Me.txtSN(0).Text))
		If Len(Me.txtUserName.Text) > 0 Then
            dpLicense_Renamed.UserName = Me.txtUserName.Text
		End If
        ' The record is passed in next to its own fields; its TimeLimit and Version are read
        ' afterwards to pick the messages below.
        If dpLicenseInfo(dpLicense_Renamed.SN, dpLicense_Renamed.UserName, dpLicense_Renamed) Then
			'valid code:
            SaveSetting(dpLicense_Renamed.AppName, "Options", "zoom_string_2", dpLicense_Renamed.SN)
            SaveSetting(dpLicense_Renamed.AppName, "Options", "user_info_name", dpLicense_Renamed.UserName)
			
			
			'update the UI elements and inform user.
            Try
                ' Any failure while updating the about box is swallowed, so the settings already
                ' saved and the steps that follow are not affected.
                frmAbout.DefInstance.lblSerialNumber.Text = "SN#: " & dpLicense_Renamed.SN
                'set the name on the window:
                If dpLicense_Renamed.TimeLimit > 0 Then
                    'limited time version:
                    If dpLicense_Renamed.Version = dpVersion.DP_VERSION_PRO Then

                        frmAbout.DefInstance.lblLicensee.Text = "(un-licensed Pro edition evaluation copy)"
                    ElseIf dpLicense_Renamed.Version = dpVersion.DP_VERSION_STANDARD Then

                        frmAbout.DefInstance.lblLicensee.Text = "(un-licensed Standard evaluation copy)"
                    Else
                        frmAbout.DefInstance.lblLicensee.Text = "(un-licensed evaluation copy)"
                    End If
                Else
                    'display name:
                    frmAbout.DefInstance.lblLicensee.Text = "Licensed to: " & dpLicense_Renamed.UserName
                End If
            Catch e As Exception

            End Try
            ' A zero TimeLimit takes the licensed path; any other value shows an evaluation
            ' message instead.
            If dpLicense_Renamed.TimeLimit = 0 Then
                If Not fSplash Is Nothing Then
                    With fSplash
                        If dpLicense_Renamed.Version = dpVersion.DP_VERSION_PRO Then
                        Else
                        End If
                        If UpgradeMode Then
                            'the splash screen is gone, nothing else to do.
                        Else
                            'reset the text & display state for the next run

                            If .Visible = True Then ' just cycle forward
                                ' Only a visible splash is changed: it hides btnBuy and cmdDemo
                                ' and starts ctlTimer with a 300 ms interval.
                                .lblLicenseTo.Text = "Licensed to: " & dpLicense_Renamed.UserName
                                If dpLicense_Renamed.Version = dpVersion.DP_VERSION_PRO Then
                                    .lblDaysLeft.Text = "Professional Version"
                                ElseIf dpLicense_Renamed.Version = dpVersion.DP_VERSION_STANDARD Then
                                    .lblDaysLeft.Text = "Standard Version"
                                Else
                                    .lblDaysLeft.Text = "Demo or Other Version"
                                End If
                                .btnBuy.Visible = False
                                .cmdDemo.Visible = False
                                .ctlTimer.Enabled = True
                                .ctlTimer.Interval = 300
                                .cmdDemo.Text = "Waiting..."
                            End If
                        End If
                    End With
                End If
            Else
                'not full version:
                If dpLicense_Renamed.Version = dpVersion.DP_VERSION_PRO Then
                    ' Every version other than Pro, not only Standard, gets the Standard wording.
                    MsgBox(dpLicense_Renamed.AppName & ", Professional edition evaluation for: " & dpLicense_Renamed.UserName, MsgBoxStyle.Information)
                Else
                    MsgBox(dpLicense_Renamed.AppName & ", Standard edition evaluation for: " & dpLicense_Renamed.UserName, MsgBoxStyle.Information)
                End If
			End If
			' The form closes only after a valid entry; an invalid one leaves it open so the user
			' can try again.
			Me.Close()
		Else
            MessageBox.Show(Me, "The license you have entered is not valid. Please re-enter it or cancel.", _
                "Invalid License", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
	End Sub
	
	Public Property UpgradeMode() As Boolean
		Get
			UpgradeMode = mvar_mode
		End Get
		Set(ByVal Value As Boolean)
			mvar_mode = Value
		End Set
	End Property
	Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        txtUserName.Text = dpLicense_Renamed.UserName
        ' txtSN is indexed like a control array, and only element 0 holds the serial.
        txtSN(0).Text = dpLicense_Renamed.SN
	End Sub
End Class
