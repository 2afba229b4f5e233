' Shows the shooting statistics held in the global gStats object as formatted labels, and lets the
' user reset them after a yes/no prompt or refresh them. Every button handler and the load handler
' end by calling displayStats, so the labels track gStats' current values. A shared default
' instance gives one reusable form. Closing the form sets the main form's statistics-window button
' back to up.
Option Strict Off
Option Explicit On
Friend Class frmStats
	Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmStats
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' The flag is only true while DefInstance builds a form, so that construction becomes
            ' the default; otherwise a form becomes default only when it is the entry point's
            ' class.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    ' Any exception from the entry-point lookup is swallowed, leaving the default
                    ' instance unset.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As frmStats
        Get
            ' A disposed form cannot be shown again, so a fresh one replaces it here.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmStats()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmStats)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub btnReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReset.Click
        'reset the statistics gathering

        Dim I As Integer
        I = MsgBox("Are you sure you want to reset your shooting statistics?", MsgBoxStyle.YesNo)
        If I = MsgBoxResult.Yes Then
            gStats.Reset_Renamed()
        End If
        ' This runs even when the user answers No, so the labels are redrawn with unchanged
        ' values.
        displayStats()

    End Sub

    Private Sub Command1_Click()

    End Sub

    Private Sub btnUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUpdate.Click
        'Update the statistics gathering
        gStats.Update()
        displayStats()
    End Sub

    Private Sub frmStats_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Text = "Shooting stats for: " & dpLicense_Renamed.UserName
        displayStats()
    End Sub

    Private Sub frmStats_Closed(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Closed
        fMain.btnStatisticsWindow.Down = False
    End Sub

    Public Sub displayStats()

        lblNFiled.Text = Format(gStats.NFiled, "###,##0")
        lblNDeleted.Text = Format(gStats.NDeleted, "###,##0")
        lblNSubmitted.Text = Format(gStats.NSubmitted, "###,##0")
        lblNLoaded.Text = Format(gStats.NLoaded, "###,##0")
        lblPKeeper.Text = gStats.PKeeperCaption()
        lblNSubmissions.Text = Format(gStats.NSubmissions, "##0")
        lblNShoots.Text = Format(gStats.NShoots, "##0")
        lblNUnfiled.Text = Format(gStats.NUnfiled, "###,##0")
        lblNActive.Text = Format(gStats.NActive, "###,##0")
        ' The three folder-size labels are cleared on every refresh rather than filled from
        ' gStats.
        lblFCSize.Text = ""
        lblNFCFolders.Text = ""
        lblNFCImages.Text = ""

        ' The "d" format shows the reset date in the short date form.
        lblSince.Text = "Shooting data since: " & Format(gStats.dateReset, "d")
    End Sub
End Class
