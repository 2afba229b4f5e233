''' <summary>
''' What only a started RalroMex.exe does, as Main and the licence gate end it with End: the command line, the
''' demo key stored when there is none, the refused key's splash. Its boxes are answered with xdotool.
''' </summary>
Public Class StartProcessTests
    Private Shared ReadOnly sDir As String = Path.GetDirectoryName(GetType(Program).Assembly.Location)
    Private ReadOnly sHome As String = Path.Combine(Program.Root, "home-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Program.Start()
        ' What the first-run wizard saves, so that start-up goes on to the licence.
        Seed("options", "file_cabinet_dir", Program.Root)
    End Sub

    <Fact>
    Public Sub NoKeyStoresTheDemoKeyAndEndsAfterSayingRepaired()
        Using p As Process = Run("")
            Try
                Answer("Error") ' no serial number
                ' "Have repaired the installation": the only box of the program's title on this path.
                Answer("RalroMex")
                Assert.True(p.WaitForExit(10000))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
        Assert.Equal(DP.DP_DK_SHORT, Setting("options", "zoom_string_2"))
        ' With the trial's start date, encoded.
        Assert.NotEqual("", Setting("options", "zoom2_time_2"))
    End Sub

    <Fact>
    Public Sub RefusedKeysSplashExitEndsTheProgram()
        ' As the repaired installation leaves it: the demo key, which the licence control refuses.
        Seed("options", "zoom_string_2", DP.DP_DK_SHORT)
        Using p As Process = Run("")
            Try
                Answer("RalroMex") ' name and serial number do not match
                Dim sExit As String = WaitWindow("Exit")
                Threading.Thread.Sleep(500)
                Assert.False(p.HasExited)
                Xdo("mousemove --window " & sExit & " 5 5 click 1")
                Answer("RalroMex") ' the trial has expired
                Assert.True(p.WaitForExit(10000))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TraceOnTheCommandLineTurnsOnTraceLoggingAnotherArgumentIsOnlyShown()
        For Each sArg As String In {"trace", "other"}
            Using p As Process = Run(sArg)
                Try
                    Answer("RalroMex") ' the command line shown
                    ' The licence's box comes after IniInit and its trace points.
                    WaitWindow("Error")
                    Dim sLog As String
                    Using r As New StreamReader(New FileStream(Path.Combine(sDir, "dpevent.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                        sLog = r.ReadToEnd()
                    End Using
                    Assert.Contains("After reading command line", sLog)
                    Assert.Equal(sArg = "trace", sLog.Contains("Tracing event :: End of IniInit"))
                Finally
                    p.Kill()
                    p.WaitForExit()
                End Try
            End Using
        Next
    End Sub

    ''' <summary>RalroMex.exe started as start.sh starts it, from its folder, with this test's own settings.</summary>
    Private Function Run(ByVal sArgs As String) As Process
        File.Delete(Path.Combine(sDir, "dpevent.log"))
        Dim psi As New ProcessStartInfo("mono", ("RalroMex.exe " & sArgs).Trim()) With {.UseShellExecute = False}
        psi.WorkingDirectory = sDir
        psi.EnvironmentVariables("HOME") = sHome
        Return Process.Start(psi)
    End Function

    ''' <summary>Where Mono keeps what SaveSetting saves under this test's home.</summary>
    Private Function SettingsFile(ByVal sSection As String) As String
        Return Path.Combine(sHome, ".mono/registry/CurrentUser/software/vb and vba program settings/ralromex", sSection, "values.xml")
    End Function

    Private Sub Seed(ByVal sSection As String, ByVal sName As String, ByVal sValue As String)
        Dim sFile As String = SettingsFile(sSection)
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        Dim x As Xml.Linq.XElement = If(File.Exists(sFile), Xml.Linq.XElement.Load(sFile), New Xml.Linq.XElement("values"))
        x.Add(New Xml.Linq.XElement("value", New Xml.Linq.XAttribute("name", sName), New Xml.Linq.XAttribute("type", "string"), sValue))
        x.Save(sFile)
    End Sub

    Private Function Setting(ByVal sSection As String, ByVal sName As String) As String
        Return Xml.Linq.XElement.Load(SettingsFile(sSection)).Elements("value").Single(Function(v) CStr(v.Attribute("name")) = sName).Value
    End Function

    Private Shared Function Xdo(ByVal sArgs As String) As String
        Using x As Process = Process.Start(New ProcessStartInfo("xdotool", sArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim s As String = x.StandardOutput.ReadToEnd()
            x.WaitForExit()
            Return s.Trim()
        End Using
    End Function

    Private Shared Function Shown(ByVal sTitle As String) As String()
        Return Xdo("search --onlyvisible --name ""^" & sTitle & "$""").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>The window of this title once it is shown; fails after 30 s.</summary>
    Private Shared Function WaitWindow(ByVal sTitle As String) As String
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While Shown(sTitle).Length = 0
            If sw.Elapsed.TotalSeconds > 30 Then Throw New TimeoutException("No window " & sTitle)
            Threading.Thread.Sleep(100)
        Loop
        Return Shown(sTitle)(0)
    End Function

    ''' <summary>Presses Enter on the box of this title until it is gone, as a user answers OK.</summary>
    Private Shared Sub Answer(ByVal sTitle As String)
        Dim sId As String = WaitWindow(sTitle)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While Shown(sTitle).Contains(sId)
            If sw.Elapsed.TotalSeconds > 30 Then Throw New TimeoutException("Box not answered: " & sTitle)
            Xdo("windowfocus " & sId & " key Return")
            Threading.Thread.Sleep(300)
        Loop
    End Sub
End Class
