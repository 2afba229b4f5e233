''' <summary>The main window's keys, and the check at start that refuses a second instance.</summary>
Public Class KeysAndInstanceTests
    Implements IDisposable

    Public Sub New()
        Program.StartMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    ''' <summary>The main window as Main shows it: light-table areas set up, layouts in the working folder.</summary>
    Friend Shared Sub ShowMain()
        ' As Options leaves it when the update check is turned off: no network is asked.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "disable_update_check", "True")
        imgCode.imgInit()
        resCode.fMain.Show()
    End Sub

    ''' <summary>Raises the KeyDown of a control as a pressed key does; True when it took the key.</summary>
    Friend Shared Function Press(ByVal c As Control, ByVal k As Keys) As Boolean
        Dim e As New KeyEventArgs(k)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {e})
        Return e.Handled
    End Function

    <Fact>
    Public Sub PageDownAndPageUpTurnTheLightTablePages()
        CaptionsFindTests.ShowFolder("pages", 30)
        Using boxes As New MessageBoxes
            Dim bar As VScrollBar = resCode.fMain.ImgList.Controls.OfType(Of VScrollBar)().Single()
            Assert.Equal(0, bar.Value)
            ' The main window sees a key first (KeyPreview), wherever the focus is.
            Assert.True(Press(resCode.fMain, Keys.PageDown))
            Assert.True(bar.Value > 0)
            Assert.True(Press(resCode.fMain, Keys.PageUp))
            Assert.Equal(0, bar.Value)
            Assert.False(Press(resCode.fMain, Keys.Home))
            Assert.Empty(CaptionsFindTests.Said(boxes))
        End Using
    End Sub

    <Fact>
    Public Sub ASecondInstanceStopsAtTheCheckWhileTheFirstRuns()
        Dim sLog As String = Path.Combine(Path.GetDirectoryName(GetType(Program).Assembly.Location), "dpevent.log")
        Dim sPassed As String = "After verifying there is no previous instance."
        File.Delete(sLog)
        Using first As Process = StartInstance()
            Try
                Assert.True(WaitForLog(sLog, sPassed))
                ' The second one rewrites the log as it starts.
                Using second As Process = StartInstance()
                    Try
                        Assert.True(WaitForLog(sLog, "AFTER STARTING OF MAIN SUBROUTINE"))
                        ' It waits at Main's message, never past the check.
                        Threading.Thread.Sleep(1500)
                        Assert.False(second.HasExited)
                        Assert.DoesNotContain(sPassed, ReadLog(sLog))
                    Finally
                        second.Kill()
                    End Try
                End Using
            Finally
                first.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>RalroMex.exe started as start.sh starts it, from this folder, with settings of its own.</summary>
    Private Shared Function StartInstance() As Process
        Dim psi As New ProcessStartInfo("mono", "RalroMex.exe") With {.UseShellExecute = False}
        psi.WorkingDirectory = Path.GetDirectoryName(GetType(Program).Assembly.Location)
        psi.EnvironmentVariables("HOME") = Path.Combine(Program.Root, "home")
        Return Process.Start(psi)
    End Function

    Private Shared Function WaitForLog(ByVal sLog As String, ByVal sLine As String) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until ReadLog(sLog).Contains(sLine)
            If sw.Elapsed.TotalSeconds > 60 Then Return False
            Threading.Thread.Sleep(100)
        Loop
        Return True
    End Function

    Private Shared Function ReadLog(ByVal sLog As String) As String
        If Not File.Exists(sLog) Then Return ""
        Using r As New StreamReader(New FileStream(sLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return r.ReadToEnd()
        End Using
    End Function
End Class
