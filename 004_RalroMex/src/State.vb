''' <summary>
''' Keeps dialog settings and window geometry in module-level structures that are read from and
''' written to the per-user settings store under the application name. The two load routines fill
''' stFileDialog and stGetPhotoDialog from stored values, falling back to fixed defaults when a key
''' is absent. SaveWindowPosition and LoadWindowPosition key each form's geometry by its Name in the
''' "Positions" section, so a form must keep the same non-empty Name across runs. On load, the
''' stored position is clamped so the form lands inside one screen.
''' </summary>
Public Module State
    Public gHistograms As Boolean

    'file dialog settings
    Structure stateFileDialog
        Dim sSubmission As String
        Dim iMoveCopyOption As Short
        Dim iRenameOption As Short
        Dim iDestOption As Short
        Dim iFormat As Short
        Dim lDPI As Integer
        Dim lPixels As Integer
        Dim tWindowPos As stateWindowSettings
    End Structure

    Structure stateGetPhotoDialog
        Dim sDrive As String
        Dim sDirectory As String
        Dim bDirectoryOnly As Boolean
        Dim bParanoid As Boolean
        Dim bHurry As Boolean
        Dim sShoot As String
        Dim tWindowPos As stateWindowSettings
    End Structure

    Public stFileDialog As stateFileDialog
    Public stGetPhotoDialog As stateGetPhotoDialog

    Structure stateWindowSettings
        Dim WindowState As Short
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Width As Integer
        Dim Height As Integer
    End Structure

    Public stPreviewDialog As stateWindowSettings
    Public stFindDialog As stateWindowSettings

    Public Sub stFileDialogLoad()
        ' Absent keys give -1 through the default text; Val returns 0 for stored text that does
        ' not start with a number.
        stFileDialog.iRenameOption = Val(GetSetting(dpLicense_Renamed.AppName, "TransientSettings", "RenameIndex", "-1"))
        stFileDialog.iMoveCopyOption = Val(GetSetting(dpLicense_Renamed.AppName, "TransientSettings", "MoveCopyIndex", "-1"))
        stFileDialog.iFormat = Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "FormatIndex", "-1"))
        stFileDialog.lDPI = Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "DPI", "300"))
        stFileDialog.lPixels = Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "Scale", "2000"))
        ' This call passes the key "TransientSettings" in the "Settings" section, and its default
        ' text has no leading digits, so an absent key gives 0.
        stFileDialog.iDestOption = Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "TransientSettings", "FileDestination"))
        ' The submission is not read from the store; it is blank after every load.
        stFileDialog.sSubmission = ""
    End Sub
    Public Sub stFileDialogsave(ByVal fFileDialog As frmFileDialog)
    End Sub

    Public Sub stGetPhotoDialogLoad()
        stGetPhotoDialog.sDrive = GetSetting(dpLicense_Renamed.AppName, "Settings", "GetPhotoDrive", "d:")
        stGetPhotoDialog.sDirectory = GetSetting(dpLicense_Renamed.AppName, "Settings", "GetPhotoDirectory", "")
        ' CBool throws on stored text that is neither a Boolean word nor a number, so a
        ' hand-edited value here stops the load.
        stGetPhotoDialog.bDirectoryOnly = CBool(GetSetting(dpLicense_Renamed.AppName, "Settings", "GetPhotoDirectoryOnly", "False"))
        stGetPhotoDialog.bHurry = CBool(GetSetting(dpLicense_Renamed.AppName, "Settings", "InaHurry", "False"))
        stGetPhotoDialog.bParanoid = CBool(GetSetting(dpLicense_Renamed.AppName, "Settings", "Paranoid", "False"))
        stGetPhotoDialog.sShoot = GetSetting(dpLicense_Renamed.AppName, "Settings", "Shoot", "False")
    End Sub

    Public Sub SaveWindowPosition(ByRef frmName As System.Windows.Forms.Form)
        '[Positions]
        Dim sPosName As String
        ' A form with an empty Name would share keys with every other unnamed form, so nothing is
        ' saved for it.
        If frmName.Name <> "" Then
            sPosName = frmName.Name
        Else
            Exit Sub
        End If
        'Create registry name
        'Get the position only if form is normal
        'if form is minimized or maximized only
        'save the new window state
        If frmName.WindowState = FormWindowState.Normal Then
            SaveSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-Left", Format(frmName.Left))
            SaveSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-Top", Format(frmName.Top))
            SaveSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-Width", Format(frmName.Width))
            SaveSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-Height", Format(frmName.Height))
            SaveSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-WindowState", Format(frmName.WindowState))
        Else
            'save the current win-state
            SaveSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-WindowState", Format(frmName.WindowState))
        End If
    End Sub

    Public Sub LoadWindowPosition(ByRef frmName As System.Windows.Forms.Form)
        Dim iFromLeft, iFromTop As Integer
        Dim sPosName As String
        Dim statusPos As Integer
        Dim rect As New System.Drawing.Rectangle
        Dim x As Integer
        Dim y As Integer

        If frmName.Name <> "" Then
            sPosName = frmName.Name
        Else
            Exit Sub
        End If
        statusPos = Val(GetSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-WindowState", Format(FormWindowState.Normal)))
        ' Only the three known state values are applied; any other stored number leaves the form's
        ' current state.
        If statusPos = FormWindowState.Normal Or statusPos = FormWindowState.Minimized Or statusPos = FormWindowState.Maximized Then
            frmName.WindowState = statusPos
        End If
        ' A minimized or maximized form keeps its own bounds, so the stored position is used only
        ' in the Normal state.
        If frmName.WindowState = FormWindowState.Normal Then
            iFromLeft = Val(GetSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-Left", "0"))
            iFromTop = Val(GetSetting(dpLicense_Renamed.AppName, "Positions", sPosName & "-Top", "0"))

            ' GetBounds picks the screen that holds the largest part of the stored rectangle.
            rect = System.Windows.Forms.Screen.GetBounds(New System.Drawing.Rectangle(New System.Drawing.Point(iFromLeft, iFromTop), New System.Drawing.Size(frmName.Width, frmName.Height)))

            ' Clamping example: on a screen spanning 0 to 1920 with a form 800 wide, a stored left
            ' of 1500 becomes Min(1500, 1120) = 1120. Max is applied last, so a form wider than
            ' the screen aligns to the screen's left edge.
            x = Math.Max(Math.Min(iFromLeft, rect.Right - frmName.Width), rect.Left)
            y = Math.Max(Math.Min(iFromTop, rect.Bottom - frmName.Height), rect.Top)

            ' Only the location comes from the store; the form keeps its current width and height.
            frmName.DesktopBounds = New System.Drawing.Rectangle(New System.Drawing.Point(x, y), New System.Drawing.Size(frmName.Width, frmName.Height))
        End If
    End Sub

End Module
