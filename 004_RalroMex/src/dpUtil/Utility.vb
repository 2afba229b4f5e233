' Holds small shared helpers: turning a byte buffer into a string, copying a SortedList, reading
' the running assembly's file version as text, and a trimming InputBox wrapper.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Namespace dpUtil

    Friend Module Utility
        ''' <summary>
        ''' Converts the first pLen bytes one by one with Chr. If pLen is 0 or less, the result is
        ''' empty. pLen must not exceed the buffer length.
        ''' </summary>
        Friend Function ToString(ByVal pBuf() As Byte, ByVal pLen As Integer) As String
            Dim b As Integer
            Dim tmp As String
            tmp = ""
            For b = 0 To pLen - 1
                tmp = tmp & VB.Chr(pBuf(b))
            Next b
            Return tmp
        End Function
        ''' <summary>
        ''' Because toList is ByRef, the caller's variable is replaced by a new SortedList. Keys and
        ''' values are added as the same references, so this is a shallow copy. With no return type
        ''' declared, the function returns Nothing.
        ''' </summary>
        Friend Function CopySortedList(ByRef fromList As SortedList, ByRef toList As SortedList)
            Dim oListKey As DictionaryEntry
            toList = New SortedList
            For Each oListKey In fromList
                toList.Add(oListKey.Key, oListKey.Value)
            Next
        End Function
        Friend Function DPVersion() As String
            Return VB.Trim("Version: " & DPVersionOnly())
        End Function
        Friend Function DPVersionOnly() As String
            Return System.Diagnostics.FileVersionInfo.GetVersionInfo( _
                System.Reflection.Assembly.GetExecutingAssembly().Location).FileMajorPart & "." & _
            System.Diagnostics.FileVersionInfo.GetVersionInfo( _
                System.Reflection.Assembly.GetExecutingAssembly().Location).FileMinorPart & "." & _
            System.Diagnostics.FileVersionInfo.GetVersionInfo( _
                System.Reflection.Assembly.GetExecutingAssembly().Location).FileBuildPart & "." & _
            System.Diagnostics.FileVersionInfo.GetVersionInfo( _
                System.Reflection.Assembly.GetExecutingAssembly().Location).FilePrivatePart
        End Function
        Public Const DP_LOUPE_DEFAULT As Integer = 600

        Friend Function InputBox( _
                         ByVal Prompt As String, _
                         ByVal Title As String, _
                         ByVal DefaultResponse As String, _
                         Optional ByVal bTrim As Boolean = True) As String
            If bTrim Then
                ' Trimming is on by default, so a reply of only spaces comes back empty.
                InputBox = VB.Trim(VB.InputBox(Prompt, Title, DefaultResponse))
            Else
                InputBox = VB.InputBox(Prompt, Title, DefaultResponse)
            End If
        End Function

    End Module

End Namespace
