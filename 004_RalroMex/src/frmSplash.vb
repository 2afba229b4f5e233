' Shows the program's file version and license state at startup and decides which buttons the user
' can press. The Load handler reads the license object, fills the labels, and hides or relabels
' buttons. The Closing handler cancels every close until bOkaytoClose is set. Only a passing demo
' check and the timer set that flag, and the timer runs only after init is called. Two paths end
' the whole process with End instead of closing the form.
Option Strict Off
Option Explicit On

Public Class frmSplash
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Read by the Closing handler and False until a path is allowed to dismiss the form, so the
    ''' close box and Alt+F4 do nothing before then.
    ''' </summary>
    Private bOkaytoClose As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnBuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBuy.Click
        Dim url As String
        url = "http://www.photosoftware.example/dp/purchase.htm"
        webBrowseURL(url)
    End Sub

    Private Sub btnSerialNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSerialNumber.Click
        ' TopMost is dropped so the license dialog, owned by this form, is not hidden behind it;
        ' GotFocus sets it back afterwards.
        Me.TopMost = False
        frmLicense.DefInstance.ShowDialog(Me)
    End Sub

    Private Sub cmdDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemo.Click
        ' When the trial check fails this ends the application outright, so with zero days left
        ' the button relabelled "Exit" in Load quits rather than continuing.
        If dpTrialOkay() Then
            bOkaytoClose = True
            Me.Close()
        Else
            MsgBox("Your trial period has expired. Please purchase a license.")
            End
        End If
    End Sub

    Private Sub ctlTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlTimer.Tick
        Try
            ' The timer is stopped before closing so a second tick cannot fire against a form that
            ' is already closing.
            ctlTimer.Enabled = False
            bOkaytoClose = True
            Me.Close()
        Catch ex As System.Exception
            dpEx(ex, "Error in timer on splash screen", False)
        End Try
    End Sub

    Private Sub frmSplash_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.GotFocus
        Me.TopMost = True
    End Sub

    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        resCode.tracePrint("In splash form load")
        Dim x As Integer
        Dim sVersion As String
        Dim MyProductID As Byte()

        ReDim MyProductID(128)
        Try
            sVersion = CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart)
            sVersion = sVersion & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart
            sVersion = sVersion & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart
            sVersion = sVersion & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FilePrivatePart
            Me.lblVersion.Text = sVersion

            If dpLicense_Renamed.UserName <> "" Then
                Me.lblLicenseTo.Text = "Photographer: " & dpLicense_Renamed.UserName
            Else
                Me.lblLicenseTo.Text = "Unregistered Evaluation Copy"
            End If
            ' A key that validated (it sets an edition) with a time limit of 0 means a full
            ' license. All three buttons are hidden, so only the timer can close the form.
            If dpLicense_Renamed.Version <> dpVersion.DP_VERSION_NONE AndAlso dpLicense_Renamed.TimeLimit = 0 Then

                Me.lblDaysLeft.Text = "Licensed version."
                Me.lblLicenseTo.Text = "Licensed to: " & dpLicense_Renamed.UserName
                Me.cmdDemo.Visible = False
                Me.btnBuy.Visible = False
                Me.btnSerialNumber.Visible = False
                If (dpLicense_Renamed.Version = dpVersion.DP_VERSION_STANDARD) Then
                    Me.lblDaysLeft.Text = "Licensed Standard Version."
                ElseIf (dpLicense_Renamed.Version = dpVersion.DP_VERSION_PRO) Then
                    Me.lblDaysLeft.Text = "Licensed Professional Version."
                Else
                    Me.lblDaysLeft.Text = "Licensed Version."

                End If

                dpLog("Loading Splash form", "", False)
            Else

                ' Only reached for unlicensed or time-limited keys; -1 is treated as an unlimited
                ' demo and terminates the program.
                Select Case (dpLicense_Renamed.DaysLeft)
                    Case -1
                        MsgBox("Unlimited demo licenses not allowed. Please contact your distributor")
                        End

                    Case 0
                        Me.lblDaysLeft.Text = "Evaluation period has ended."
                        Me.lblLicenseTo.Text = "Please purchase a license."
                        Me.cmdDemo.Text = "Exit"
                    Case Else
                        ' Str puts a leading space before a non-negative number, so 12 days
                        ' becomes " 12 days left in your trial.".
                        Me.lblDaysLeft.Text = Str(dpLicense_Renamed.DaysLeft) & " days left in your trial."
                        Me.lblLicenseTo.Text = "Evaluation for: " & dpLicense_Renamed.UserName
                End Select
            End If
            ' Set after the labels and buttons are configured so the splash stays above other
            ' windows at startup.
            Me.TopMost = True

        Catch ex As System.Exception
            dpEx(ex, "Error loading Splash screen", True)
        End Try

    End Sub

    ''' <summary>
    ''' Call this before showing the form; it starts a 2000 ms countdown after which the tick closes
    ''' the splash whatever the license state.
    ''' </summary>
    Friend Sub init()
        ctlTimer.Enabled = True
        ctlTimer.Interval = 2000
    End Sub

    Private Sub frmSplash_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not bOkaytoClose Then
            ' Nothing resets the flag, so once it is set every later close succeeds.
            e.Cancel = True
        End If
    End Sub
End Class
