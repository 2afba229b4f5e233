' Holds the application's global state and its startup entry point. Main shows a wait dialog and
' quits if dpPrevInstance reports another instance. It then hooks the exception and
' assembly-resolve handlers and reads the command line to set trace mode. Next it builds the image
' viewer, cache, main form, global Stats and splash form, and runs the main form's message loop.
' When the loop ends it saves the JPEG_RAW setting, cleans the cache and disconnects the database,
' and the Finally block closes clCanon. The handlers and tracePrint send everything through dpLog
' and dpEx.
Option Strict Off
Option Explicit On 
Imports DevExpress.XtraNavBar
Module resCode

    ''' <summary>
    ''' Set only through TraceMode; it decides which of two dpLog calls tracePrint makes.
    ''' </summary>
    Public bTraceMode As Boolean
    Public gStats As Stats
    Public fMain As frmMain
    Public fSplash As frmSplash
    ''' <summary>
    ''' While this is True, both exception handlers only log the message instead of passing the
    ''' exception to dpEx.
    ''' </summary>
    Public bExiting As Boolean = False

    ''' <summary>
    ''' Windows Forms needs the single-threaded apartment on its startup thread.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        dpStartTicks()
        dpLog("BEGINNING OF MAIN SUBROUTINE", "", True)
        Dim CurDomain As AppDomain
        Dim aWait as new DevExpress.Utils.WaitDialogForm("Loading Cache")

        aWait.Text = "Starting RalroMex3"
        ' New window specially for going through the loading of the cache & dealing with extras
        aWait.SetCaption("Loading Cache")
        aWait.Show()
        dpLog("AFTER STARTING OF MAIN SUBROUTINE", "", True)
        ' The instance check runs before any handler, form or global object is set up, so a second
        ' instance ends with only the wait dialog created.
        If (dpPrevInstance()) Then
            MsgBox("You can only run one instance of RalroMex 3 at a time. This is a second instance so it will exit.", _
                MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "Second Instance of RalroMex")
            End
        End If
        dpLog("After verifying there is no previous instance.", "", True)

        CurDomain = AppDomain.CurrentDomain
        ' ThreadException receives exceptions left unhandled on the Windows Forms thread while
        ' Application.Run is active; UnhandledException receives others that nothing catches.
        AddHandler CurDomain.UnhandledException, AddressOf dpErrorHandler
        Dim aHandler as ResolveEventHandler
        aHandler = new ResolveEventHandler(AddressOf dpAssemblyResolve)

        AddHandler CurDomain.AssemblyResolve, aHandler
        AddHandler Application.ThreadException, AddressOf dpThreadErrorHandler

        ' A failure while logging app information is swallowed so that startup goes on.
        Try
            dpLogAppInfo(curDomain)
        Catch e As Exception
        End Try


        Dim loDirectory As IO.DirectoryInfo

        Try
            loDirectory = New IO.DirectoryInfo("C:\windows\system32")
        Catch ex As Exception
        End Try

        Try

            Dim bTrace As Boolean
            Dim lCount As Integer


            ' Only the exact argument "trace", in any letter case, turns tracing on. Any other
            ' non-empty command line is shown to the user and leaves tracing off.
            If (Command() <> "") Then
                If LCase(Command()) = "trace" Then
                    MsgBox("Turning Trace mode on, check dpevent.log for trace. Command line: " & Command())
                    bTrace = True
                    TraceMode(bTrace)
                Else
                    MsgBox("Command line is: " & Command())
                    bTrace = False
                    TraceMode(bTrace)
                End If
            Else
                bTrace = False
                TraceMode(bTrace)
            End If
            dpLog("After reading command line", "", True)


            ' The first wait dialog is closed before IniInit, and a second one is shown while the
            ' catalog and cache load.
            aWait.Dispose()
            Call IniInit()
            aWait = New DevExpress.Utils.WaitDialogForm("Loading Catalog & Cache")
            aWait.Text = "Starting RalroMex3"
            ' New window specially for going through the loading of the cache & dealing with extras
            aWait.SetCaption("Loading Cache")
            aWait.Show()

            tracePrint("Before init of imgview")
            ' A failure creating pubImages is reported and startup continues. The cache, main form
            ' and stats that follow have no local Try, so their exceptions go to the outer Catch.
            Try
                pubImages = New clImgView
            Catch e As Exception
                dpEx(e, "Initializing ImgView for Pub Images.", True)
            End Try
            tracePrint("Before init of cache")

            pubCache = New clICache
            fMain = New frmMain
            tracePrint("before creating stats")

            ' Building Stats loads the saved totals from settings, and the Submissions and Stats
            ' code reach it through this global.
            gStats = New Stats

            aWait.Dispose()

            tracePrint("before creating Splash form")

            fSplash = New frmSplash

            tracePrint("Before imginit()")
            imgInit()
            tracePrint("Before Splash form load")

            ' With dpDoLicense the splash is shown modeless so startup continues behind it;
            ' otherwise ShowDialog blocks until the splash closes.
            If (dpDoLicense) Then
                Try
                    fSplash.init()
                Catch e As Exception
                    dpEx(e, "Exception in initializing Splash form.", True)
                End Try
                fSplash.Show()
                dpDoEvents()
            Else

                fSplash.ShowDialog()
            End If

            dpImaging.Init()


            tracePrint("Before loading main")

            dpDoEvents()

            Try
                ' Blocks until the main form closes; everything after this is shutdown work.
                System.Windows.Forms.Application.Run(fMain)

            Catch e As Exception
                dpEx(e, "Error in main window loop", False)
            End Try
            Try
                ' The JPEG_RAW choice is stored as "1" or "0" under the "Settings" section.
                If (dpSettings_Renamed.bJPEGRaw) Then
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "JPEG_RAW", "1")
                Else
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "JPEG_RAW", "0")
                End If
                ' A cache-cleaning failure is caught on its own so the database is still
                ' disconnected.
                Try
                    pubCache.CleanCache()
                Catch e As Exception
                    dpEx(e, "Error cleaning cache", False)
                End Try
                dpLog("Before disconnecting database", "", True)
                DPDB.dbSession.Disconnect()
                dpLog("After disconnecting database", "", True)
            Catch e As Exception
                dpEx(e, "Error purging deleted objects or disconnecting.", False)
                ' Only when dpIsGALNORIA is set is the user told to run compact and repair on the
                ' catalog.
                If (dpIsGALNORIA) Then
                    MsgBox("GALNORIA: There are orphan objects in your RalroMex image catalog. Please run the Catalog->Tools->Compact & Repair command the next time you use RalroMex.")

                End If
            End Try
            tracePrint("RalroMex Ending!")

        Catch e As Exception
            dpEx(e, "in Main Window Loop", True)
        Finally
            ' Finally runs after both a normal exit and a caught failure, so clCanon is closed
            ' either way.
            clCanon.Close()

        End Try
    End Sub


    ''' <summary>
    ''' Copies the flag into bTraceMode; it is taken ByRef but never changed.
    ''' </summary>
    Private Sub TraceMode(ByRef bMode As Boolean)
        If (bMode) Then
            bTraceMode = True

        Else
            bTraceMode = False
        End If
    End Sub

    ''' <summary>
    ''' Every trace message is logged either way; trace mode only changes the category text and the
    ''' last argument passed to dpLog.
    ''' </summary>
    Public Function tracePrint(ByRef sString As String)
        If bTraceMode = True Then
            dpLog("Tracing event", sString, True)

        Else
            dpLog("Trace event: ", sString, False)

        End If
    End Function
    ''' <summary>
    ''' Thread-abort exceptions are recognised by their message text and only logged. Other
    ''' exceptions go to dpEx unless the app is exiting or the runtime is terminating, in which case
    ''' only the message is logged. A failure inside the handler is itself reported through dpEx.
    ''' </summary>
    Public Sub dpErrorHandler(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        Dim e As Exception

        e = DirectCast(args.ExceptionObject(), Exception)
        Dim Exs() As System.Threading.ThreadAbortException

        Try


            If (e.Message = "Thread was being aborted.") Then
                dpLog("Got an error for aborting a thread", "", False)
                Exit Sub
            End If

            If Not (bExiting) AndAlso Not args.IsTerminating Then
                dpEx(e, "Unhandled exception", False)
            Else
                dpLog("Exception during exit: ", e.Message, True)
            End If


        Catch oops As Exception
            dpEx(oops, "Error in Error Handler!", False)
        End Try


    End Sub


    ''' <summary>
    ''' Applies the same exit rule as dpErrorHandler to exceptions raised on the Windows Forms
    ''' thread.
    ''' </summary>
    Public Sub dpThreadErrorHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Try
            If Not (bExiting) Then
                dpEx(e.Exception, "Unhandled Thread Exception", False)
            Else
                dpLog("Thread exception during exit: ", e.Exception.Message, True)
            End If
        Catch oops As Exception
            dpEx(oops, "Error in Thread error Handler", False)
        End Try

    End Sub

    Private Sub dpLogAppInfo(ByVal dDomain As AppDomain)
        With dDomain
            dpLog("Application info for: ", .FriendlyName, True)
            dpLog("Base Directory", .BaseDirectory, True)
            dpLog("Config file: ", .SetupInformation.ConfigurationFile, True)
        End With
    End Sub
    ''' <summary>
    ''' Logs each loaded assembly's name and location and the path of its first module; any failure
    ''' is reported through dpEx.
    ''' </summary>
    Public Sub dpAssemblyLoad(ByVal sender As Object, ByVal eargs As AssemblyLoadEventArgs)

        Try
            Dim mods() As System.Reflection.Module
            mods = eargs.LoadedAssembly.GetModules(False)
            dpLog("Assembly Load: ", eargs.LoadedAssembly.FullName & eargs.LoadedAssembly.Location, True)
            dpLog("->   : ", mods(0).FullyQualifiedName, True)
        Catch e As Exception
            dpEx(e, "In Assembly Load Trace", True)
        End Try
    End Sub

    ''' <summary>
    ''' Hooked to AssemblyResolve in Main; it only logs the assembly name that could not be
    ''' resolved.
    ''' </summary>
    Public Function dpAssemblyResolve(ByVal sender As Object, ByVal eargs As ResolveEventArgs) As Reflection.Assembly
        dpLog("Assembly Unable to Resolve: ", eargs.Name, True)
    End Function
End Module
