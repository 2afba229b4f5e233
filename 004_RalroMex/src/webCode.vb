' Opens a URL by passing it to RunFile with False as the second argument.
Option Strict On
Option Explicit On 

Imports System.Xml.Schema
Imports System.Xml.XPath
Imports System.Xml.Serialization
Module webCode

    Public Sub webBrowseURL(ByRef sURL As String)
        RunFile(sURL, False)
    End Sub

End Module
