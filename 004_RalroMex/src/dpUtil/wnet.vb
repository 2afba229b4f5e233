' Turns a local or mapped-drive path into its network (UNC) form by calling WNetGetUniversalName
' in mpr.dll at the remote-name info level. An unmanaged buffer is allocated, replaced with a
' larger one when the API asks for more room, and freed once at the end. A path that is not on a
' network connection gets a \\machine\path form built locally.
Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices
Namespace dpUtil
    'Give you UNC from Local path or network
    Friend Class WNet

#Region "Declarations"
        Private Enum INFO_LEVEL As Integer
            UNIVERSAL_NAME_INFO_LEVEL = &H1
            REMOTE_NAME_INFO_LEVEL = &H2
        End Enum

        ''' <summary>
        ''' The field order must match the native structure, which is three string pointers. LPTStr
        ''' follows the Auto character set of the declaration.
        ''' </summary>
        Private Structure REMOTE_NAME_INFO
            <MarshalAs(UnmanagedType.LPTStr)> Public lpUniversalName As String
            <MarshalAs(UnmanagedType.LPTStr)> Public lpConnectionName As String
            <MarshalAs(UnmanagedType.LPTStr)> Public lpRemainingPath As String
        End Structure

#End Region

#Region "WIndows API"

        Private Declare Auto Function WNetGetUniversalName Lib "mpr.dll" _
        (ByVal lpLocalPath As String, _
        ByVal dwInfoLevel As INFO_LEVEL, _
        ByVal lpBuffer As IntPtr, _
        ByRef lpBufferSize As Integer) As Integer

#End Region

        ''' <summary>
        ''' The machine name is read once and cached for later calls.
        ''' </summary>
        Public Shared ReadOnly Property MachineName() As String
            Get
                If m_MachineName Is Nothing Then
                    m_MachineName = System.Environment.MachineName
                End If
                Return m_MachineName
            End Get
        End Property

        ''' <summary>
        ''' Only the universal name is returned. It stays empty when the lookup fails.
        ''' </summary>
        Public Shared Function getUNC(ByVal sPath As String) As String
            Dim d1, d2, rp As String
            GetUniversalName(sPath, rp, d1, d2)
            Return rp
        End Function
        Public Shared Function GetUniversalName( _
        ByVal Path As String, _
        ByRef UniversalName As String, _
        ByRef ConnectionName As String, _
        ByRef RemainingPath As String) As Boolean

            Const NO_ERROR As Integer = 0
            Const ERROR_NOT_CONNECTED As Integer = 2250
            Const ERROR_MORE_DATA As Integer = 234
            Dim Win32Status As Integer = NO_ERROR
            Dim RetryCount As Integer = 0
            Dim RemoteName As REMOTE_NAME_INFO
            Dim Buffer As IntPtr
            Dim BufferSize As Integer

            UniversalName = ""
            ConnectionName = ""
            RemainingPath = ""

            ' BufferSize is passed ByRef. On ERROR_MORE_DATA the API writes the size it needs back
            ' into it, and the reallocation below uses that size.
            BufferSize = 1024
            Buffer = Marshal.AllocHGlobal(BufferSize)
            Win32Status = WNetGetUniversalName(Path, INFO_LEVEL.REMOTE_NAME_INFO_LEVEL, Buffer, BufferSize)

Retry:
            Select Case Win32Status
                Case NO_ERROR
                    ' PtrToStructure copies the strings, which point into the buffer, into managed
                    ' strings before the buffer is freed.
                    RemoteName = CType(Marshal.PtrToStructure(Buffer, GetType(REMOTE_NAME_INFO)), REMOTE_NAME_INFO)
                    UniversalName = RemoteName.lpUniversalName
                    ConnectionName = RemoteName.lpConnectionName
                    RemainingPath = RemoteName.lpRemainingPath
                    GetUniversalName = True
                Case ERROR_MORE_DATA
                    ' The count is tested before it is raised, so up to four further calls follow
                    ' the first one before giving up.
                    If RetryCount > 3 Then
                        GetUniversalName = False
                        Exit Select
                    End If
                    RetryCount += 1
                    Marshal.FreeHGlobal(Buffer)
                    Buffer = Marshal.AllocHGlobal(BufferSize)
                    Win32Status = WNetGetUniversalName(Path, INFO_LEVEL.REMOTE_NAME_INFO_LEVEL, Buffer, BufferSize)
                    GoTo Retry
                Case ERROR_NOT_CONNECTED 'Not a network drive. Path isn't remapped.
                    ' The path is appended as given. For example, C:\photos on machine PC1 becomes
                    ' \\PC1\C:\photos. The function's result is not set here, so it returns False
                    ' even though UniversalName is filled.
                    UniversalName = "\\" & MachineName & "\" & Path
                    Exit Select
                Case Else
                    GetUniversalName = False
            End Select

            ' Every branch of the Select reaches this line, so the last buffer is freed once on
            ' each call.
            Marshal.FreeHGlobal(Buffer)

        End Function


        Private Shared m_MachineName As String
    End Class


End Namespace
