' Checks for a newer release. It downloads a version string, compares it with the running
' assembly's file version, then posts a few identifying values to a form page. The returned text
' is the message for the user, and bOkay says whether the installed version is current. Network
' and parse failures are logged and leave the default error message.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization.Formatters

Namespace dpUtil
    Friend Class Web
        Const DP_HOME_VERSION_PAGE As String = "http://www.vendor.example/dp3/version.htm"
        Const DP_HOME_PING_PAGE As String = "http://www.vendor.example/dp3/ping.htm"
        Const DP_HOME_PING_FORM As String = "http://www.vendor.example/_vti_bin/shtml.exe/dp3/ping.htm"
        Public Const DP_HOME_UPDATE_PAGE As String = "http://www.vendor.example/dp3/update.htm"
        ''' <summary>
        ''' bOkay is only assigned after a successful comparison. If there is no network or an error
        ''' occurs, it keeps whatever the caller passed.
        ''' </summary>
        Friend Shared Function PingHome(Optional ByRef bOkay As Boolean = True) As String
            Dim oNet As System.Net.WebClient
            Dim sTxt As String
            Dim bData() As Byte
            Dim ex As System.Exception
            sTxt = "An error occurred when checking for a new version."
            Try
                dpLog("Begin ping", "", True)
                ' When the system reports no network connection, nothing is fetched and the
                ' default error text is returned.
                If System.Windows.Forms.SystemInformation.Network Then
                    Dim myWebStatus As System.Net.WebExceptionStatus
                    Try
                        oNet = New System.Net.WebClient()
                    Catch e As System.Net.WebException

                        Dim ssW As String = e.ToString
                        dpLog("Exception string: " & e.ToString, "", False)
                        dpEx(e, "Unable to connect.", False)
                    End Try

                    Try
                        bData = oNet.DownloadData(DP_HOME_VERSION_PAGE)
                        dpLog("Got ping data", "", True)
                        Dim tmp As String
                        Dim i As Integer
                        tmp = ""
                        For i = 0 To bData.Length - 1
                            tmp = tmp & Chr(bData(i))
                        Next
                        dpLog("Got remote Version: " & tmp, "", False)

                        ' Text that System.Version cannot parse throws an exception that is not a
                        ' WebException, so it lands in the outer Catch and resets the message.
                        Dim OurVer As System.Version = New System.Version(tmp)
                        Dim YourVer As System.Version = New System.Version(DPVersionOnly)
                        If OurVer.CompareTo(YourVer) > 0 Then
                            sTxt = "There is a newer version available: " & OurVer.ToString() & " at " & DP_HOME_UPDATE_PAGE
                            bOkay = False
                            dpLog(" There is a new version: " & OurVer.ToString(), "", True)
                        Else
                            sTxt = "Your version of RalroMex is up to date. It is version # " & YourVer.ToString
                            dpLog(" Our version is okay: " & YourVer.ToString(), "", True)
                            bOkay = True
                        End If
                        ' WebHeaderCollection is a NameValueCollection, so UploadValues sends
                        ' these pairs as form fields in the POST body.
                        Dim cl As System.Net.WebHeaderCollection
                        cl = New System.Net.WebHeaderCollection
                        cl.Add("VTI-GROUP", "0")
                        cl.Add("SN", dpLicense_Renamed.SN.ToString)
                        cl.Add("Date", Now.ToString)
                        cl.Add("Version", DPVersion)
                        Try
                            bData = oNet.UploadValues(DP_HOME_PING_FORM, "POST", cl)
                            tmp = ""
                            For i = 0 To bData.Length - 1
                                tmp = tmp & Chr(bData(i))
                            Next
                        Catch e As System.Net.WebException
                            ' A failed post is only logged. The version result already stored in
                            ' sTxt and bOkay stands.
                            dpEx(e, "Got net exception: ", False)
                        End Try

                    Catch e As System.Net.WebException
                        ' A failed download leaves sTxt at its default error text and bOkay
                        ' untouched.
                        myWebStatus = e.Status
                        dpLog("got WebEx: " & e.Message, "", False)
                    Finally

                    End Try
                Else
                    dpLog("Didn't check.", "", True)
                End If

            Catch ex
                ' The Catch reuses the ex variable declared at the top of the function.
                sTxt = "An error occurred when checking for a new version."
                dpEx(ex, "Web Home", False)
            Finally

            End Try

            Return sTxt
        End Function

    End Class
End Namespace
