''' <summary>
''' What the program has set up before any job runs (IniInit and Main, behind the licence check),
''' here on a temporary working folder and a settings key of the tests' own, once per run.
''' </summary>
Friend Module Program
    Friend ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ralromex-tests-" & Guid.NewGuid().ToString("N"))
    Private bStarted As Boolean

    Friend Sub Start()
        If bStarted Then Return
        bStarted = True
        Directory.CreateDirectory(Root)
        MessageBoxes.CloseStray()
        ' A settings key of the run's own: runs at the same time share the settings store.
        DP.dpLicense_Renamed.AppName = Path.GetFileName(Root)
        DP.dpSettings_Renamed.sWorkingDir = Root
        DP.dpSettings_Renamed.JPEGQuality = 80
        ' The folders IniInit puts under the working folder.
        DP.dpSettings_Renamed.sShootDir = Path.Combine(Root, "shoots")
        DP.dpSettings_Renamed.sSubmissionDir = Path.Combine(Root, "submissions")
        DP.dpSettings_Renamed.sPreviewDir = Path.Combine(Root, "image_previews")
        DP.dpSettings_Renamed.sCacheDir = Path.Combine(DP.dpSettings_Renamed.sPreviewDir, "image_cache")
        DP.dpSettings_Renamed.sTemplateDir = Path.Combine(Root, "templates")
        DP.dpSettings_Renamed.sProfileDir = Path.Combine(Root, "profiles")
        DP.dpSettings_Renamed.sFileCabinetDir = Path.Combine(Root, "cabinet")
        Using boxes As New MessageBoxes
            DP.DPDB = New clDB()
            DP.DPDB.init()
            boxes.AssertNone()
        End Using
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf Finish
    End Sub

    ''' <summary>
    ''' Copies a folder the program ships beside it (with its sub-folders) into the working folder,
    ''' leaving the files already there.
    ''' </summary>
    Friend Sub CopyShipped(ByVal sFolder As String)
        Dim sBin As String = Path.GetDirectoryName(GetType(Program).Assembly.Location)
        For Each sFile As String In Directory.GetFiles(Path.Combine(sBin, sFolder), "*", SearchOption.AllDirectories)
            Dim sTo As String = Path.Combine(Root, sFile.Substring(sBin.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(sTo))
            If Not File.Exists(sTo) Then File.Copy(sFile, sTo)
        Next
    End Sub

    Private Sub Finish(ByVal sender As Object, ByVal e As EventArgs)
        Try
            DeleteSetting(DP.dpLicense_Renamed.AppName)
        Catch ex As ArgumentException ' nothing was saved
        End Try
        Directory.Delete(Root, True)
    End Sub

    ''' <summary>What Main creates after IniInit, for the jobs that reach the main window.</summary>
    Friend Sub StartMain()
        Start()
        If resCode.fMain IsNot Nothing Then Return
        ' The working folder holds the layouts the program ships beside it, which the window loads.
        CopyShipped("layouts")
        Using boxes As New MessageBoxes
            imgCode.pubImages = New clImgView
            imgCode.pubCache = New clICache
            resCode.fMain = New frmMain
            resCode.gStats = New Stats
            boxes.AssertNone()
        End Using
    End Sub

    ''' <summary>Closes the main window as the program does on leaving, with the windows it owns.</summary>
    Friend Sub EndMain()
        ' The program's one main window keeps its grid for the background painting for good; the next one's grid is
        ' to be painted instead, and work begun for this grid is to stop.
        Background.backgroundLightTableAbort()
        GetType(Background).GetField("m_LightTable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        resCode.fMain.Dispose()
        resCode.fMain = Nothing
    End Sub

    ''' <summary>A copy of a data file, as sAs, in a folder under the working folder.</summary>
    Friend Function CopyData(ByVal sName As String, ByVal sFolder As String, Optional ByVal sAs As String = "") As String
        Dim sDir As String = Path.Combine(Root, sFolder)
        Directory.CreateDirectory(sDir)
        Dim sFile As String = Path.Combine(sDir, If(sAs = "", sName, sAs))
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), "data", sName), sFile)
        Return sFile
    End Function
End Module
