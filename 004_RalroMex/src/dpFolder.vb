''' <summary>
''' Holds two public string fields, sPathName and fName, with no behavior or validation.
''' </summary>
Public Class dpFolder
    Public sPathName As String
    Public fName As String
End Class
