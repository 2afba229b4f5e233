Imports DevExpress.Xpo

Namespace imageDB
    <MapTo("Priorities")> Public Class Priority : Inherits XPCustomObject

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' The caller chooses this key, so each priority needs a unique Value.
        ''' </summary>
        <Key()> Public Value As Integer
        <Size(128)> Public Label As String
        Public Color As Integer

        Protected Overrides Sub beforeSave()
            MyBase.beforeSave()
            dbUtilities.TrimData(Me)
        End Sub
    End Class

    <MapTo("Warnings")> Public Class Warning : Inherits XPCustomObject
        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        ''' <summary>
        ''' The name is the key, so each warning needs a unique name of at most 32 characters.
        ''' </summary>
        <Key(), Size(32)> Public Name As String
        <Size(1024)> Public Message As String
        Public Show As Boolean
        <Size(32)> Public Title As String

        Protected Overrides Sub beforeSave()
            MyBase.beforeSave()
            dbUtilities.TrimData(Me)
        End Sub
    End Class

    <MapTo("GPS_Track_Ranges")> Public Class TrackRange : Inherits XPObject
        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        Public Latitude As Double
        Public Longitude As Double
        Public FromTime As Date
        Public ToTime As Date
        Public Altitude As Integer

        Protected Overrides Sub beforeSave()
            MyBase.beforeSave()
            dbUtilities.TrimData(Me)
        End Sub
    End Class

End Namespace
