' Turns GPS positions into signed decimal degrees and attaches them to stored image metadata.
' ToDecimal converts EXIF degree, minute and second rationals. ImportTrackLog reads a
' tab-separated text track log and saves each pair of consecutive Trackpoint lines as a
' TrackRange: the earlier point's position, with a time span running to the next point. TagFiles
' then walks every stored TrackRange and copies its position onto each ImageMetaData whose
' CaptureDate falls in that span. ImportTrackLog must run first so TagFiles has ranges to read;
' new objects are created in DPDB.dbSession.
Imports DevExpress.Xpo
''' <summary>
''' Class clGPS
''' </summary>
Public Class clGPS

    ''' <summary>
    ''' Create a new instance of <see cref="clGPS"></see>
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Convert GPS Degrees Object to Decimal coordinate
    ''' </summary>
    ''' <param name="degreeStruct">GPS degree (degree, minutes, seconds)</param>
    ''' <param name="sRef">N or S for latitude, W or E for longitude</param>
    Public Shared Function ToDecimal(ByVal degreeStruct As exifCode.GPSInfo, ByVal sRef As String) As Double

        ' Only "S" and "W" negate the result; any other reference, including an empty one, is
        ' treated as positive.
        Dim Direction As Integer
        Select Case sRef
            Case "N", "E"
                Direction = 1
            Case "S", "W"
                Direction = -1
            Case Else
                Direction = 1
        End Select

        ' Each part is a rational numerator/denominator. For example, 40/1, 30/1, 36/1 with "S"
        ' gives -(40 + 0.5 + 0.01) = -40.51.
        Return Direction * ((degreeStruct.Degrees.Numerator / degreeStruct.Degrees.Denominator) + (degreeStruct.Minutes.Numerator / degreeStruct.Minutes.Denominator / 60) + _
                           (degreeStruct.Seconds.Numerator / degreeStruct.Seconds.Denominator / 3600))

    End Function

    Public Shared Sub ImportTrackLog()
        Dim objOpenDialog As New OpenFileDialog
        With objOpenDialog
            .Title = "Locate GPS Track Log to Import"
            .Multiselect = False
            .InitialDirectory = dpSettings_Renamed.sWorkingDir
            .Filter = "GPS track logs (*.txt)|*.txt"
            ' The dialog result is not checked; if the user cancels, FileName stays empty,
            ' File.Exists returns False and nothing is imported.
            .ShowDialog()
        End With

        Dim sImportFile As String = objOpenDialog.FileName
        ' Tabs are later replaced by spaces so that one Split on spaces separates the fields
        ' whichever separator the log uses.
        Dim sTab As String = vbTab.ToString

        If System.IO.File.Exists(sImportFile) Then
            Dim objReader As New System.IO.StreamReader(sImportFile)
            Try
                Dim sRecord As String
                Dim bHeader As Boolean
                Dim bIn As Boolean
                Dim sLine As String
                Dim sLastLine As String

                Dim sTime As String
                Dim dTime As DateTime

                sRecord = objReader.ReadLine()

                Dim sLat As String
                Dim sLon As String
                Dim iRecCount As Integer
                Dim sStart() As String
                Dim sEnd() As String

                Do While Not sRecord Is Nothing
                    If Left(sRecord, 10) = "Trackpoint" Then


                        ' The first Trackpoint line of a run only seeds sLastLine. Each later line
                        ' closes a range that starts at the previous point.
                        If Not bHeader Then
                            sLastLine = Replace(sRecord, sTab, " ")
                            bHeader = True
                        Else
                            sLine = Replace(sRecord, sTab, " ")

                            ' After splitting, index 0 is the word Trackpoint, 1 and 3 are
                            ' hemisphere letter plus degrees, 2 and 4 are minutes, and 5 to 7 make
                            ' up the timestamp. Repeated separators give empty tokens and shift
                            ' these indices.
                            sStart = Split(sLastLine, " ")
                            sEnd = Split(sLine, " ")

                            sTime = sStart(5) & " " & sStart(6) & " " & sStart(7)
                            bIn = False
                            ' A start time that will not parse skips this pair, but sLastLine
                            ' still advances to the current line.
                            Try
                                dTime = DateTime.Parse(sTime)
                            Catch ex As Exception
                                bIn = True
                            End Try
                            If Not bIn Then
                                ' we have a date. do stuff
                                Dim stRanges As New XPCollection(GetType(RalroMex.imageDB.TrackRange), New BinaryOperator("FromTime", dTime), New SortProperty() {})
                                ' A range whose FromTime already exists is not created again, so
                                ' re-importing the same log adds no duplicates.
                                If stRanges.Count = 0 Then
                                    Dim tr As New RalroMex.imageDB.TrackRange(DPDB.dbSession)
                                    Dim dLat As Double
                                    Dim dLon As Double

                                    ' Degrees come after the hemisphere letter, and decimal
                                    ' minutes are divided by 60; "N40" with "30" gives 40 + 0.5 =
                                    ' 40.5.
                                    dLat = Val(sStart(1).Substring(1)) + Val(CType(sStart(2), Double) / 60)
                                    dLon = Val(sStart(3).Substring(1)) + Val(CType(sStart(4), Double) / 60)
                                    ' Any letter other than N is treated as south, and any other
                                    ' than E as west, unlike ToDecimal, which defaults to
                                    ' positive.
                                    If sStart(1).Substring(0, 1) = "N" Then
                                        tr.Latitude = dLat
                                    Else
                                        tr.Latitude = -1 * dLat
                                    End If
                                    If sStart(3).Substring(0, 1) = "E" Then
                                        tr.Longitude = dLon
                                    Else
                                        tr.Longitude = -1 * dLon
                                    End If
                                    tr.FromTime = dTime
                                    ' work on the ending time
                                    sTime = sEnd(5) & " " & sEnd(6) & " " & sEnd(7)
                                    ' This parse is not guarded, so a bad end time goes to the
                                    ' outer handler and stops the rest of the import.
                                    dTime = DateTime.Parse(sTime)
                                    tr.ToTime = dTime
                                    tr.Save()
                                    iRecCount += 1

                                    Dim filterCaptureDate As CriteriaOperator
                                    Dim rangeCD(1) As BinaryOperator
                                    rangeCD(0) = New BinaryOperator("CaptureDate", tr.FromTime, BinaryOperatorType.GreaterOrEqual)
                                    rangeCD(1) = New BinaryOperator("CaptureDate", tr.ToTime, BinaryOperatorType.LessOrEqual)
                                    filterCaptureDate = New GroupOperator(GroupOperatorType.And, rangeCD)

                                    Dim metadata As XPCollection = New XPCollection(GetType(imageDB.ImageMetaData), filterCaptureDate, New SortProperty() {})
                                    If metadata.Count > 0 Then
                                        Dim dataItem As imageDB.ImageMetaData
                                        For Each dataItem In metadata
                                        Next
                                    End If

                                End If
                            End If
                            ' The end point becomes the start of the next range, so consecutive
                            ' ranges share a boundary time.
                            sLastLine = sLine

                        End If
                    Else
                        ' Any non-Trackpoint line ends the current run, so no range spans across
                        ' it.
                        bHeader = False
                    End If
                    sRecord = objReader.ReadLine()
                Loop

            Catch ex As Exception
                dpEx(ex, "Failure reading Track Log", True)
            Finally
                ' The reader is closed whether the loop finishes or fails.
                objReader.Close()
            End Try
        End If
    End Sub

    Public Shared Sub TagFiles()


        ' Ranges are visited in collection order. An image matching several ranges keeps the
        ' values of the last one visited, including an image exactly on a shared boundary.
        Dim colRanges As New XPCollection(GetType(imageDB.TrackRange))
        Dim rowRange As imageDB.TrackRange
        For Each rowRange In colRanges
            Dim filterCaptureDate As CriteriaOperator
            Dim rangeCD(1) As BinaryOperator
            rangeCD(0) = New BinaryOperator("CaptureDate", rowRange.FromTime, BinaryOperatorType.GreaterOrEqual)
            rangeCD(1) = New BinaryOperator("CaptureDate", rowRange.ToTime, BinaryOperatorType.LessOrEqual)
            ' Both bounds are inclusive, so an image taken at exactly FromTime or ToTime is
            ' tagged.
            filterCaptureDate = New GroupOperator(GroupOperatorType.And, rangeCD)

            Dim metadata As XPCollection = New XPCollection(GetType(imageDB.ImageMetaData), filterCaptureDate, New SortProperty() {})
            If metadata.Count > 0 Then
                Dim dataItem As imageDB.ImageMetaData
                For Each dataItem In metadata
                    If dataItem.GPS Is Nothing Then
                        ' A GPSData record is created only for images that lack one. Existing
                        ' records are overwritten.
                        dataItem.GPS = New imageDB.GPSData(DPDB.dbSession)
                    End If
                    dataItem.GPS.GPSLatitude = rowRange.Latitude
                    dataItem.GPS.GPSLongitude = rowRange.Longitude
                    ' ImportTrackLog sets no Altitude, so this copies whatever the range already
                    ' holds.
                    dataItem.GPS.GPSAltitude = rowRange.Altitude
                    dataItem.Save()
                Next
            End If

        Next
    End Sub
End Class
