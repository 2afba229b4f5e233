' Opens the application's compiled HTML help at a keyword topic, the table of contents, the index
' or the search page. The help file path is resolved lazily under the working directory and then
' cached.
Option Strict Off
Option Explicit On 
Namespace dpUtil
    Friend Class dpHelp
        ''' <summary>
        ''' The setter discards its value. The path is built from sWorkingDir on the first read and
        ''' cached in m_HelpFile, so later changes to the working directory are not picked up.
        ''' </summary>
        Private Shared Property HelpFileName
            Set(ByVal Value)
            End Set
            Get
                If m_HelpFile Is Nothing Or m_HelpFile = "" Then
                    m_HelpFile = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "help\RalroMex3.chm")
                End If
                Return m_HelpFile
            End Get
        End Property
        Public Shared Function ShowTopic(ByVal ParentControl As Control, ByVal sTopic As String)
            ' sTopic is looked up as a keyword in the help file's index.
            System.Windows.Forms.Help.ShowHelp(ParentControl, HelpFileName, HelpNavigator.KeywordIndex, sTopic)
        End Function
        Public Shared Function ShowContents(ByVal ParentControl As Control)
            System.Windows.Forms.Help.ShowHelp(ParentControl, HelpFileName, HelpNavigator.TableOfContents)
        End Function
        Public Shared Function showIndex(ByVal ParentControl As Control)
            System.Windows.Forms.Help.ShowHelp(ParentControl, HelpFileName, HelpNavigator.Index)
        End Function
        Public Shared Function showSearch(ByVal ParentControl As Control)
            System.Windows.Forms.Help.ShowHelp(ParentControl, HelpFileName, HelpNavigator.Find, "")
        End Function
        Private Shared m_HelpFile As String
    End Class
End Namespace
