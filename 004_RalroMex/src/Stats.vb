Public Class Stats
    ''' <summary>
    ''' These are backing fields for the properties below. Only NLoaded, NDeleted, NFiled and
    ''' NSubmitted are saved across runs; the rest start at zero and are set by Update.
    ''' </summary>
    Private mvarNLoaded As Integer
    Private mvarNFiled As Integer
    Private mvarNDeleted As Integer
    Private mvarNSubmitted As Integer
    Private mvarNFCFolders As Integer
    Private mvarNFCImages As Integer
    Private mvarNSubmissions As Integer
    Private mvarNShoots As Integer
    Private mvarNUnfiled As Integer
    Private mvarNActive As Integer

    ''' <summary>
    ''' Holds the time the lifetime totals were last zeroed by Reset_Renamed. It is Friend, so only
    ''' code in this assembly can read or set it.
    ''' </summary>
    Friend Property dateReset() As Date
        Get
            dateReset = mvardateReset
        End Get
        Set(ByVal Value As Date)
            mvardateReset = Value
        End Set
    End Property

    Private mvardateReset As Date
    Public Property NActive() As Integer
        Get
            NActive = mvarNActive
        End Get
        Set(ByVal Value As Integer)
            mvarNActive = Value
        End Set
    End Property
    Public Property NUnfiled() As Integer
        Get
            NUnfiled = mvarNUnfiled
        End Get
        Set(ByVal Value As Integer)
            mvarNUnfiled = Value
        End Set
    End Property
    Public Property NShoots() As Integer
        Get
            NShoots = mvarNShoots
        End Get
        Set(ByVal Value As Integer)
            mvarNShoots = Value
        End Set
    End Property
    Public Property NSubmissions() As Integer
        Get
            NSubmissions = mvarNSubmissions
        End Get
        Set(ByVal Value As Integer)
            mvarNSubmissions = Value
        End Set
    End Property
    Public Property NFCImages() As Integer
        Get
            NFCImages = mvarNFCImages
        End Get
        Set(ByVal Value As Integer)
            mvarNFCImages = Value
        End Set
    End Property
    Public Property NFCFolders() As Integer
        Get
            NFCFolders = mvarNFCFolders
        End Get
        Set(ByVal Value As Integer)
            mvarNFCFolders = Value
        End Set
    End Property


    Public Property NSubmitted() As Integer
        Get
            NSubmitted = mvarNSubmitted
        End Get
        Set(ByVal Value As Integer)
            mvarNSubmitted = Value
        End Set
    End Property


    Public Property NDeleted() As Integer
        Get
            NDeleted = mvarNDeleted
        End Get
        Set(ByVal Value As Integer)
            mvarNDeleted = Value
        End Set
    End Property


    Public Property NFiled() As Integer
        Get
            NFiled = mvarNFiled
        End Get
        Set(ByVal Value As Integer)
            mvarNFiled = Value

        End Set
    End Property

    Public Property NLoaded() As Integer
        Get
            NLoaded = mvarNLoaded
        End Get
        Set(ByVal Value As Integer)
            mvarNLoaded = Value

        End Set
    End Property

    Public Sub CreateSubmission()
    End Sub

    ''' <summary>
    ''' Each submitted image also counts as active, so one call raises both NSubmitted and NActive
    ''' and, with bUpdate, refreshes both labels.
    ''' </summary>
    Public Sub ImageSubmit(ByRef bUpdate As Boolean)
        NSubmitted = NSubmitted + 1
        If (bUpdate) Then
            If (frmStats.DefInstance.Visible) Then
                ' Str puts a leading space before non-negative numbers, unlike the Format calls
                ' used for the folder-derived labels.
                frmStats.DefInstance.lblNSubmitted.Text = Str(NSubmitted)
            End If
        End If
        AddActive(1, bUpdate)
    End Sub
    Public Sub ImageFile(ByRef bUpdate As Boolean)
        NFiled = NFiled + 1
        If (bUpdate) Then
            If (frmStats.DefInstance.Visible) Then
                frmStats.DefInstance.lblNFiled.Text = Str(NFiled)
                frmStats.DefInstance.lblPKeeper.Text = PKeeperCaption()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns PKeeper's fraction into a percentage; for example 0.75 formats as "75%", and the -1
    ''' result becomes "N/A".
    ''' </summary>
    Public Function PKeeperCaption() As String
        Dim myCaption As Single
        myCaption = PKeeper()
        If (myCaption >= 0) Then
            PKeeperCaption = Format(myCaption, "##%")

        Else
            PKeeperCaption = "N/A"
        End If
    End Function


    ''' <summary>
    ''' Returns the share of loaded images that were not deleted, using the counts of the global
    ''' gStats instance. Example: 200 loaded and 50 deleted gives 1 - 50/200 = 0.75. With nothing
    ''' loaded, or with deletions equal to or above loads, it returns -1, which also keeps the
    ''' division from running with a zero divisor.
    ''' </summary>
    Public Function PKeeper() As Single
        If (NLoaded > 0 And NLoaded > NDeleted) Then
            PKeeper = 1 - (gStats.NDeleted / gStats.NLoaded)
        Else
            PKeeper = -1
        End If
    End Function

    Public Sub ImageDelete(ByRef bUpdate As Boolean)
        NDeleted = NDeleted + 1
        If (bUpdate) Then
            If (frmStats.DefInstance.Visible) Then
                frmStats.DefInstance.lblNDeleted.Text = Str(NDeleted)
                frmStats.DefInstance.lblPKeeper.Text = PKeeperCaption()
            End If
        End If
    End Sub

    Public Sub ImageLoad(ByRef bUpdate As Boolean)
        NLoaded = NLoaded + 1
        If (bUpdate) Then
            If (frmStats.DefInstance.Visible) Then
                frmStats.DefInstance.lblNLoaded.Text = Str(NLoaded)
                frmStats.DefInstance.lblPKeeper.Text = PKeeperCaption()
            End If
        End If
    End Sub
    Public Sub AddSubmission(ByRef bUpdate As Boolean)
        NSubmissions = NSubmissions + 1
        If (bUpdate) Then
            If (frmStats.DefInstance.Visible) Then
                frmStats.DefInstance.lblNSubmissions.Text = Format(NSubmissions, "###")
            End If
        End If
    End Sub
    Public Sub AddShoot(ByRef bUpdate As Boolean)
        NShoots = NShoots + 1
        If (bUpdate) Then
            If (frmStats.DefInstance.Visible) Then
                frmStats.DefInstance.lblNShoots.Text = Format(NShoots, "###")
            End If
        End If
    End Sub
    ''' <summary>
    ''' lCount is added as given, so a negative count lowers the total. The "###,###" format shows
    ''' 1234 as "1,234".
    ''' </summary>
    Public Sub AddUnfiled(ByRef lCount As Integer, ByRef bUpdate As Boolean)
        NUnfiled = NUnfiled + lCount
        If (bUpdate) Then
            If (frmStats.DefInstance.Visible) Then
                frmStats.DefInstance.lblNUnfiled.Text = Format(NUnfiled, "###,###")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Like AddUnfiled, this adds any Integer to NActive. ImageSubmit passes 1 and Update passes a
    ''' submission folder's file count.
    ''' </summary>
    Public Sub AddActive(ByRef lCount As Integer, ByRef bUpdate As Boolean)
        NActive = NActive + lCount
        If (bUpdate) Then
            If (frmStats.DefInstance.Visible) Then
                frmStats.DefInstance.lblNActive.Text = Format(NActive, "###,###")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zeroes only the four saved totals and stamps the reset time; the folder-derived counts are
    ''' left for Update to recompute.
    ''' </summary>
    Public Sub Reset_Renamed()
        NDeleted = 0
        NFiled = 0
        NSubmitted = 0
        NLoaded = 0
        dateReset = Now

    End Sub

    ''' <summary>
    ''' Val turns each stored string into a number, so a missing key falls back to "0" and the
    ''' leading space Str adds when saving is ignored. A missing reset date defaults to the current
    ''' time.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        NLoaded = Val(GetSetting(dpLicense_Renamed.AppName, "Stats", "NLoaded", "0"))
        NDeleted = Val(GetSetting(dpLicense_Renamed.AppName, "Stats", "NDeleted", "0"))
        NFiled = Val(GetSetting(dpLicense_Renamed.AppName, "Stats", "NFiled", "0"))
        NSubmitted = Val(GetSetting(dpLicense_Renamed.AppName, "Stats", "NSubmitted", "0"))
        dateReset = GetSetting(dpLicense_Renamed.AppName, "Stats", "dateReset", Now)

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Writes the saved totals and the reset date to the same keys Class_Initialize_Renamed reads,
    ''' so they carry over to the next run.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        SaveSetting(dpLicense_Renamed.AppName, "Stats", "NLoaded", Str(NLoaded))
        SaveSetting(dpLicense_Renamed.AppName, "Stats", "NDeleted", Str(NDeleted))
        SaveSetting(dpLicense_Renamed.AppName, "Stats", "NFiled", Str(NFiled))
        SaveSetting(dpLicense_Renamed.AppName, "Stats", "NSubmitted", Str(NSubmitted))
        SaveSetting(dpLicense_Renamed.AppName, "Stats", "dateReset", Format(dateReset))
    End Sub
    ''' <summary>
    ''' Recomputes the folder-derived counts from scratch; zeroing them first keeps repeated calls
    ''' from adding up. Each subfolder of the shoot directory is one shoot, and its top-level files
    ''' count as unfiled. Each subfolder of the submissions directory is one submission, and its
    ''' files count as active. False is passed so labels are not refreshed for every folder.
    ''' </summary>
    Public Sub Update()
        Dim bDir As System.IO.DirectoryInfo
        Dim cDir As System.IO.DirectoryInfo
        Dim dDir() As System.IO.DirectoryInfo

        NShoots = 0
        NSubmissions = 0
        NActive = 0
        NUnfiled = 0

        ' The wait cursor is shown while both folder trees are scanned and is restored at the end.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If (System.IO.Directory.Exists(dpSettings_Renamed.sShootDir)) Then
            ' Update Number of Shoots in status bar.
            bDir = New System.IO.DirectoryInfo(dpSettings_Renamed.sShootDir)
            dDir = bDir.GetDirectories
            For Each cDir In dDir
                gStats.AddShoot(False)
                gStats.AddUnfiled(cDir.GetFiles.Length, False)

            Next

        End If

        ' For stats update number of submissions and active submitted files
        If (System.IO.Directory.Exists(getSubmissionsDir)) Then
            ' getSubmissionsDir is called again here; it returns the configured folder or the one
            ' it created under the working directory.
            bDir = New System.IO.DirectoryInfo(getSubmissionsDir)
            dDir = bDir.GetDirectories

            For Each cDir In dDir
                gStats.AddSubmission(False)
                gStats.AddActive(cDir.GetFiles.Length, False)
            Next
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

End Class
