' Sorting rules for arrays or lists of FileInfo objects: by last write time, by creation time, by
' name, or by size. The date and name comparers take a direction string in their constructors and
' break ties by lowercased name. They treat a DirectoryInfo as equal to anything. A null item
' sorts before a non-null one. The two date comparers pass any exception to DP.dpEx and then
' report the pair as equal.
Option Explicit OFF
Imports System.IO
Friend Class ModifiedDateComparer
    Implements IComparer

    ''' <summary>
    ''' Only the exact string "Ascending" gives ascending order; any other value passed to the
    ''' constructor reverses both the time and the name comparisons.
    ''' </summary>
    Private sDirection As String = "Ascending"


    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub


    ''' <summary>
    ''' Follows the IComparer convention: 1 puts info1 after info2, -1 puts it before, and 0 treats
    ''' the two as equal.
    ''' </summary>
    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare

        Dim filInfo1 As FileInfo
        Dim filInfo2 As FileInfo
        Dim datTemp1 As Date
        Dim datTemp2 As Date

        'If either are folders, stop sort
        If TypeOf info1 Is DirectoryInfo OrElse TypeOf info2 Is DirectoryInfo Then
            ' Returning 0 makes a folder equal to every item, so this comparer puts folders in no
            ' particular order.
            Return 0
        End If

        filInfo1 = CType(info1, FileInfo)
        filInfo2 = CType(info2, FileInfo)
        Try

            ' The null checks come before each date is read, so a null FileInfo never reaches
            ' LastWriteTimeUtc.
            If filInfo1 Is Nothing Then 'null is less than anything
                Return -1
            End If
            datTemp1 = filInfo1.LastWriteTimeUtc
            If filInfo2 Is Nothing Then 'null is less than anything
                Return 1
            End If
            datTemp2 = filInfo2.LastWriteTimeUtc

            'First sort by time
            If sDirection = "Ascending" Then
                ' For example, a file written at 10:00 UTC compared with one written at 11:00 UTC
                ' returns -1 here, so the older file comes first; in the reversed branch the same
                ' pair returns 1.
                If datTemp1 > datTemp2 Then
                    Return 1
                ElseIf datTemp1 < datTemp2 Then
                    Return -1
                ElseIf LCase(filInfo1.Name) > LCase(filInfo2.Name) Then 'file date the same compare names
                    Return 1
                ElseIf LCase(filInfo1.Name) < LCase(filInfo2.Name) Then
                    Return -1
                End If
            Else 'reversed sort
                If datTemp1 < datTemp2 Then
                    Return 1
                ElseIf datTemp1 > datTemp2 Then
                    Return -1
                ElseIf LCase(filInfo1.Name) < LCase(filInfo2.Name) Then 'file date the same compare names
                    Return 1
                ElseIf LCase(filInfo1.Name) > LCase(filInfo2.Name) Then
                    Return -1
                End If
            End If
        Catch e As Exception
            ' After the exception is reported, execution falls through to Return 0, so the pair
            ' keeps no defined order.
            DP.dpEx(e, "Failure in Mod Date Compare", False)
        End Try

        ' This line is reached when both times and both lowercased names are equal, or after a
        ' caught exception.
        Return 0

    End Function

End Class

''' <summary>
''' Works the same way as ModifiedDateComparer but sorts by CreationTime, which is local time, not
''' UTC.
''' </summary>
Friend Class CreateDateComparer
    Implements IComparer


    ''' <summary>
    ''' Any value other than "Ascending" reverses the sort.
    ''' </summary>
    Private sDirection As String = "Ascending"


    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub


    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare

        Dim filInfo1 As FileInfo
        Dim filInfo2 As FileInfo
        Dim datTemp1 As Date
        Dim datTemp2 As Date

        'If either are folders, stop sort
        If TypeOf info1 Is DirectoryInfo OrElse TypeOf info2 Is DirectoryInfo Then
            Return 0
        End If

        filInfo1 = CType(info1, FileInfo)
        filInfo2 = CType(info2, FileInfo)
        Try

            If filInfo1 Is Nothing Then  'null is less than anything
                Return -1
            End If
            ' If filInfo2 is null, the method returns before its CreationTime is read.
            datTemp1 = filInfo1.CreationTime
            If filInfo2 Is Nothing Then 'null is less than anything
                Return 1
            End If
            datTemp2 = filInfo2.CreationTime

            'First sort by time
            If sDirection = "Ascending" Then
                If datTemp1 > datTemp2 Then
                    Return 1
                ElseIf datTemp1 < datTemp2 Then
                    Return -1
                ElseIf LCase(filInfo1.Name) > LCase(filInfo2.Name) Then 'file date the same compare names
                    Return 1
                ElseIf LCase(filInfo1.Name) < LCase(filInfo2.Name) Then
                    Return -1
                End If
            Else 'reversed sort
                If datTemp1 < datTemp2 Then
                    Return 1
                ElseIf datTemp1 > datTemp2 Then
                    Return -1
                ElseIf LCase(filInfo1.Name) < LCase(filInfo2.Name) Then 'file date the same compare names
                    Return 1
                ElseIf LCase(filInfo1.Name) > LCase(filInfo2.Name) Then
                    Return -1
                End If
            End If
        Catch e As Exception
            DP.dpEx(e, "Failure in Create Date Compare", False)
        End Try

        Return 0

    End Function

End Class

''' <summary>
''' Sorts by lowercased file name only. Unlike the date comparers, it has no Try block, so
''' exceptions reach the caller.
''' </summary>
Friend Class TitleComparer
    Implements IComparer


    Private sDirection As String = "Ascending"


    Public Sub New(ByVal sInit As String)
        sDirection = sInit
    End Sub


    Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare
        Dim filInfo1 As FileInfo
        Dim filInfo2 As FileInfo
        Dim sTitle1 As String
        Dim sTitle2 As String

        'If either are folders, stop sort
        If TypeOf info1 Is DirectoryInfo OrElse TypeOf info2 Is DirectoryInfo Then
            Return 0
        End If

        filInfo1 = CType(info1, FileInfo)
        filInfo2 = CType(info2, FileInfo)

        If filInfo1 Is Nothing Then  'null is less than anything
            Return -1
        End If
        sTitle1 = LCase(filInfo1.Name)
        If filInfo2 Is Nothing Then  'null is less than anything
            Return 1
        End If
        sTitle2 = LCase(filInfo2.Name)

        ' For example, "Alpha.doc" against "beta.doc" becomes "alpha.doc" against "beta.doc" and
        ' returns -1 in ascending order and 1 in reversed order.
        If sDirection = "Ascending" Then
            If sTitle1 > sTitle2 Then
                Return 1
            ElseIf sTitle1 < sTitle2 Then
                Return -1
            End If
        Else 'reveresed
            If sTitle1 < sTitle2 Then
                Return 1
            ElseIf sTitle1 > sTitle2 Then
                Return -1
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Nested inside TitleComparer. It always sorts ascending and has no constructor or direction
    ''' field. It also has no DirectoryInfo check, so each item is cast straight to FileInfo.
    ''' </summary>
    Public Class SizeComparer
        Implements IComparer


        Public Function Compare(ByVal info1 As Object, ByVal info2 As Object) As Integer Implements IComparer.Compare
            Dim filInfo1 As FileInfo
            Dim filInfo2 As FileInfo
            Dim iSize1 As Long
            Dim iSize2 As Long

            filInfo1 = CType(info1, FileInfo)
            filInfo2 = CType(info2, FileInfo)
            If filInfo1 Is Nothing Then  'null is less than anything
                Return -1
            End If
            iSize1 = filInfo1.Length
            If filInfo2 Is Nothing Then
                Return 1
            End If
            iSize2 = filInfo2.Length

            ' The comparison uses byte length only; for example, a 2048-byte file comes after a
            ' 512-byte file, and files of equal length return 0 with no name tie-break.
            If iSize1 > iSize2 Then
                Return 1
            ElseIf iSize1 < iSize2 Then
                Return -1
            Else
                Return 0
            End If

        End Function

    End Class

End Class
