' Runs the main form's startup: reads registry settings into dpSettings_Renamed, resets the docked
' window layout, binds the image list, roots the folder tree, applies the saved sort, builds the
' toolbars and lists, and sets the color-management mode. Each stage sits in its own Try, so a
' failure is passed to dpEx and the later stages still run. InitWindowMenu is called by the load
' right after doWindowReset and pulls docked panels back onto the primary screen when only one
' screen is attached. Boolean options are stored as strings, and only an exact "True" counts as
' on.
#Region "Imports"

Imports System.IO
Imports System.Math
Imports System.Drawing.Printing

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports EvreVan

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Class Variables"

#End Region

#Region "Form Events"

#Region "Form Load"

    ''' <summary>
    ''' The order matters: settings are read first, then the layout is reset, then restoreWindow
    ''' runs a second time, so whatever it applies comes after the reset. The tree, sort, toolbars
    ''' and color mode are set only after the image list is bound.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim lsPriority As String
        Dim lnPriority As Short
        Dim lsColorMode As String

        tracePrint("Beginning of Main Load")

        gfMooseMode = False

        Try
            restoreWindow()
            comImagePreview.Visible = True
            ctlDirTree.Visible = True
            ImgList.Visible = True

            ImgList.ScrollIncrement = 0 - 1
            ImgList.ScrollControl = 1
            Dim lsZoom As String
            ' Each option is compared as a string with a default for a missing key. Background
            ' display defaults to on and the Canon, card-express and subcategory options default
            ' to off. A stored "true" in lower case does not match "True", so it reads as off.
            If GetSetting(dpLicense_Renamed.AppName, "Settings", "EnableBackGroundDisplay", "True") = "True" Then
                dpSettings_Renamed.EnableBackGroundDisplay = "True"
            Else
                dpSettings_Renamed.EnableBackGroundDisplay = "False"
            End If
            'PatchID:1234
            If GetSetting(dpLicense_Renamed.AppName, "Settings", "use_canon_sdk", "False") = "True" Then
                dpSettings_Renamed.bUseCanon = True
            Else
                dpSettings_Renamed.bUseCanon = False
            End If
            'PatchID:1234
            If GetSetting(dpLicense_Renamed.AppName, "Settings", "load_card_express", "False") = "True" Then
                dpSettings_Renamed.bLoadCardExpress = True
            Else
                dpSettings_Renamed.bLoadCardExpress = False
            End If
            If GetSetting(dpLicense_Renamed.AppName, "Settings", "use_recycle_bin", "True") = "True" Then
                dpSettings_Renamed.bUseRecycleBin = True
            Else
                dpSettings_Renamed.bUseRecycleBin = False
            End If
            If GetSetting(dpLicense_Renamed.AppName, "Settings", "display_subcategories", "False") = "True" Then
                dpSettings_Renamed.bDisplaySubCategories = True
            Else
                dpSettings_Renamed.bDisplaySubCategories = False
            End If

            ' Val reads the leading number and ignores trailing text, so "2x" gives 2 and "abc"
            ' gives 0. dpSetPreviewSizes is called only after all of these settings have been
            ' stored.
            lsZoom = GetSetting(dpLicense_Renamed.AppName, "Settings", "image_display_quality", "0")
            dpSettings_Renamed.ImageDisplayQuality = Val(lsZoom)
            Call dpSetPreviewSizes()


        Catch ex As Exception
            dpEx(ex, "Setting Window State", True)
        End Try

        Try

            If False Then
                Select Case MessageBox.Show(Me, "Do you wish to restore your previous window locations? " & _
                                                                "No is the standard behavior, Cancel resets.", _
                                                                "Windows", MessageBoxButtons.YesNoCancel, _
                                                                MessageBoxIcon.Question, _
                                                                MessageBoxDefaultButton.Button2)
                    Case Windows.Forms.DialogResult.Yes
                        barMGR.RestoreFromRegistry(barMGR.RegistryPath)
                    Case Windows.Forms.DialogResult.No
                        doWindowReset("User")
                        InitWindowMenu()
                    Case Windows.Forms.DialogResult.Cancel
                        InitWindowMenu()
                End Select
            Else
                ' This is the branch that runs. If dpDefaultLayout returns a non-empty path and no
                ' file exists there yet, the current bar layout is written to it before the reset.
                ' An existing file is never overwritten, and a save failure is logged without
                ' stopping the reset.
                dpLog("Before Window Reset", "", False)
                'PatchID:1085       PatchDate:2006.05.22
                Try
                    Dim lsPath As String
                    lsPath = dpDefaultLayout()
                    If Not lsPath Is Nothing Then
                        If lsPath <> "" AndAlso Not File.Exists(lsPath) Then
                            barMGR.SaveToXml(lsPath)
                        End If
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error pre-saving software default layout", False)
                End Try


                ' InitWindowMenu runs after the reset, so the panel positions the reset produced
                ' are checked against the screen.
                doWindowReset("User")
                dpLog("After Window Reset", "", False)
                InitWindowMenu()
            End If
        Catch ex As Exception
            dpEx(ex, "Error restoring window state.", True)
        End Try

        Try
            ' Any exception from this second restore is discarded without logging.
            restoreWindow()
        Catch
        End Try

        Try
            ctlRasterView.AutoUpdate = False

            Try
                comImagePreview.Enabled = True
                comImagePreview.Centered = True
            Catch ex As Exception
                dpEx(ex, "Error setting preview properties.", True)
            End Try

            tracePrint("Before setting background image")
            Try
            Catch ex As Exception
                dpEx(ex, "Setting Background image", True)
            End Try
            tracePrint("After setting background image")

            Try
                ' Binds the pubImages collection to the ImgList control, passing this form as the
                ' owner.
                pubImages.BindToDisplay(ImgList, Me)
            Catch ex As Exception
                dpEx(ex, "Binding to Display", True)
            End Try

            tracePrint("After binding to display")

            Try
                iccInitProfiles()
                InitToolTips()
            Catch ex As Exception
                dpEx(ex, "calling init profiles", True)
            End Try
            tracePrint("After InitProfiles")

            ' The cabinet folder is written back before the existence check below. If that folder
            ' is missing, the old value is saved, while the fallback to the startup path is kept
            ' only in memory.
            Try
                'PatchID:1125
                SaveSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_dir", dpSettings_Renamed.sFileCabinetDir)
            Catch ex As Exception
                'No Need to Log, it's not a error that affects program execution.
            End Try

            Try
                Dim sLocSetting As String
                sLocSetting = dpSettings_Renamed.sFileCabinetMulti

                ' sFileCabinetMulti chooses the tree root with case-sensitive matches. "True"
                ' roots at drives, "Network" at the network, and "Desktop" at the desktop. Any
                ' other value uses the cabinet folder as the base when it exists and falls back to
                ' drives when it does not.
                If sLocSetting = "True" Then
                    'show whole tree
                    Try
                        fMain.ctlDirTree.BaseFolder.CSIDL = TPTxCSIDL.csidlDrives
                    Catch ex As Exception
                        dpEx(ex, "Unable to set base of tree to Drives", True)
                    End Try
                Else
                    If sLocSetting = "Network" Then
                        Try
                            fMain.ctlDirTree.BaseFolder.CSIDL = TPTxCSIDL.csidlNetwork
                        Catch ex As Exception
                            dpEx(ex, "Unable to set base of tree to Network", True)
                        End Try
                        ' For "Network", the current folder is selected here and selected again by
                        ' the call below.
                        setDirTree(dpSettings_Renamed.sFileCabinetDir, "Current")
                    Else
                        If sLocSetting = "Desktop" Then
                            Try
                                fMain.ctlDirTree.BaseFolder.CSIDL = TPTxCSIDL.csidlDesktop
                            Catch ex As Exception
                                dpEx(ex, "Unable to set base of tree to Desktop", True)
                            End Try
                        Else
                            'if setting none or none of the above then set it to its starting value
                            Try
                                If Directory.Exists(dpSettings_Renamed.sFileCabinetDir) Then
                                    setDirTree(dpSettings_Renamed.sFileCabinetDir, "Base")
                                Else
                                    fMain.ctlDirTree.BaseFolder.CSIDL = TPTxCSIDL.csidlDrives
                                End If
                            Catch ex As Exception
                                dpEx(ex, "Unable to set base of tree to Folder in Else Clause", True)
                            End Try
                        End If
                    End If
                End If

                'PatchID:1125  Moved set based on window location setting so that we open 
                'to our current file
                If Directory.Exists(dpSettings_Renamed.sFileCabinetDir) Then
                    ' Whatever the root, the cabinet folder is then selected as current if it
                    ' exists. Otherwise the setting is replaced by the startup path without moving
                    ' the tree.
                    setDirTree(dpSettings_Renamed.sFileCabinetDir, "Current")
                Else
                    dpSettings_Renamed.sFileCabinetDir = Application.StartupPath
                End If
            Catch ex As Exception
                dpEx(ex, "Setting folder location for: " & dpSettings_Renamed.sFileCabinetDir, True)
            End Try
            tracePrint("After setdirtree")

            Me.Text = dpLicense_Renamed.AppName & "Image files of: " & dpLicense_Renamed.UserName

            ' Str(0) yields " 0", which Val reads as 0. The Double from Val is narrowed to Short,
            ' so "3.5" becomes 4. A value outside the Short range throws, which jumps to the outer
            ' Catch and skips every step after it.
            lsPriority = GetSetting(dpLicense_Renamed.AppName, "Settings", "LightTableSort", Str(0))
            lnPriority = Val(lsPriority)

            sortTable(lnPriority, False)

            tracePrint("After sorting table")

            Try
                Me.ImgList.AsynchCellRequests = True
            Catch ex As Exception
                dpEx(ex, "Setting async", True)
            End Try
            tracePrint("Before initbar in Main Load")

            Try
                InitBar()

                ' The update check runs unless the option is exactly "True". It shares a Try with
                ' InitBar, so an InitBar failure also skips the check.
                If GetSetting(dpLicense_Renamed.AppName, "Settings", "disable_update_check", "False") <> "True" Then
                    dpUtil.Web.PingHome(True)
                Else
                    dpLog("Didn't check for updates due to user option to disable.", "", True)
                End If
            Catch ex As Exception
                dpEx(ex, "Initializing Toolbars", True)
            End Try

            Try
                ' Categories, priorities and warnings each have their own Try, so one failing does
                ' not block the others.
                initCategories()
            Catch ex As Exception
                dpEx(ex, "Initializing Categories", True)
            End Try
            Try
                initPriorities()
            Catch ex As Exception
                dpEx(ex, "Initializing Priorities", True)
            End Try
            Try
                frmWarning.init()
            Catch ex As Exception
                dpEx(ex, "Initializing Warnings", True)
            End Try


            ' ColorCorrectMode defaults to "Off". Each case presses the matching toolbar button
            ' and sets the preview's color flag. The separate viewer is touched only when
            ' fImagePreview exists. "Proof" sets only the embedded preview. An unrecognized value
            ' presses no button and leaves both flags as they were.
            dpSettings_Renamed.sColorCorrect = GetSetting(dpLicense_Renamed.AppName, "ICC", "ColorCorrectMode", "Off")
            lsColorMode = dpSettings_Renamed.sColorCorrect
            Select Case lsColorMode
                Case "Off"
                    btnColorMgmtOff.Down = True
                    comImagePreview.ColorManage = False
                    If Not fImagePreview Is Nothing Then
                        fImagePreview.ctlImageViewer.ColorManage = False
                    End If
                Case "ICC"
                    btnColorMgmtMonitor.Down = True
                    comImagePreview.ColorManage = True
                    If Not fImagePreview Is Nothing Then
                        fImagePreview.ctlImageViewer.ColorManage = True
                    End If
                Case "Proof"
                    btnColorMgmtProof.Down = True
                    comImagePreview.ColorManage = True
            End Select


            ' The idle timer is left disabled when the load finishes.
            ctlIdleTimer.Enabled = False
            tracePrint("After where we call the Idle Timer")
        Catch ex As Exception
            dpEx(ex, "Error loading main form", True)
        End Try
    End Sub

#End Region

#End Region

#Region "Init Window Menu"

    ''' <summary>
    ''' IsInitializing is set True for the whole method and set False again at the end. Docks are
    ''' moved only when one screen or fewer is reported. A dock whose Left is past the primary
    ''' screen's right edge, or whose Top is past its height, is moved near the top-left corner. For
    ''' example, on a 1920-pixel-wide primary screen, a cDockProjects.Left of 2500 becomes Left +
    ''' 100.
    ''' </summary>
    Friend Sub InitWindowMenu()
        'let everything know that an initialization is taking place
        IsInitializing = True

        'if only 1 screen, ensure that all screens are on current screen
        If Screen.AllScreens.Length <= 1 Then
            ' The file cabinet is the only dock that shows a message and is placed 400 pixels in.
            ' Only its Left is checked. The other docks have both Left and Top checked and are
            ' moved without a message.
            If cDockFileCabinet.Left > Screen.PrimaryScreen.Bounds.Right Then
                MsgBox("File cabinet was placed off current screen. Resetting")
                cDockFileCabinet.Left = Screen.PrimaryScreen.Bounds.Left + 400
            End If

            If cDockProjects.Left > Screen.PrimaryScreen.Bounds.Right Then
                cDockProjects.Left = Screen.PrimaryScreen.Bounds.Left + 100
            End If
            If cDockProjects.Top > Screen.PrimaryScreen.Bounds.Height Then
                cDockProjects.Top = Screen.PrimaryScreen.Bounds.Top + 100
            End If
            If cDockPreview.Left > Screen.PrimaryScreen.Bounds.Right Then
                cDockPreview.Left = Screen.PrimaryScreen.Bounds.Left + 100
            End If
            If cDockPreview.Top > Screen.PrimaryScreen.Bounds.Height Then
                cDockPreview.Top = Screen.PrimaryScreen.Bounds.Top + 100
            End If
            If cDockSBS1.Left > Screen.PrimaryScreen.Bounds.Right Then
                cDockSBS1.Left = Screen.PrimaryScreen.Bounds.Left + 100
            End If
            If cDockSBS1.Top > Screen.PrimaryScreen.Bounds.Height Then
                cDockSBS1.Top = Screen.PrimaryScreen.Bounds.Top + 100
            End If
            If cDockInfo.Left > Screen.PrimaryScreen.Bounds.Right Then
                cDockInfo.Left = Screen.PrimaryScreen.Bounds.Left + 100
            End If
            If cDockInfo.Top > Screen.PrimaryScreen.Bounds.Height Then
                cDockInfo.Top = Screen.PrimaryScreen.Bounds.Top + 100
            End If


        End If

        IsInitializing = False
    End Sub

#End Region


End Class
