' Defines persistent event-style records. Sale extends DPEvent with a sale type, value, rights and
' billing dates, and links each sale to one Customer. EventList groups events under a name, date
' and count. Delivery extends EventList with its own name and description. Sale and Delivery run
' TrimData before saving, so oversized strings are cut to their column sizes.
Imports DevExpress.Xpo

Namespace imageDB
    ''' <summary>
    ''' OwnTable keeps Sale's own fields in the Sales table. The inherited DPEvent fields stay in
    ''' the parent table, and XPO joins the two by key.
    ''' </summary>
    <MapInheritance(MapInheritanceType.OwnTable), MapTo("Sales")> Public Class Sale : Inherits DPEvent

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        Sub New(ByVal session As Session, ByVal sName As String)
            MyBase.New(session, sName)
        End Sub

        <Size(32)> Public SaleType As String
        Public Value As Single
        <Size(128)> Public Rights As String
        Public Renewal As Date
        Public Invoiced As Date
        Public Paid As Date

        ''' <summary>
        ''' This is the single-object end of SaleClient. Setting it places this sale in that
        ''' customer's Sales collection.
        ''' </summary>
        <Association("SaleClient")> Public ClientSold As Customer
        Protected Overrides Sub beforeSave()
            MyBase.beforeSave()
            dbUtilities.TrimData(Me)
        End Sub
    End Class

    ''' <summary>
    ''' EventList is a generic table for Events, Deliveries and Slideshows - anything that has a Customer and ImageList
    ''' </summary>
    <MapTo("Image_Event_Lists")> Public Class EventList : Inherits XPObject
        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        <Size(32)> Public EventListName As String
        <Size(128)> Public EventListDescription As String
        Public EventListDate As Date
        Public ImageCount As Integer
        Public Status As String
        <Association("ListOfEvents", GetType(DPEvent)), Aggregated()> Public ReadOnly Property Events() As XPCollection
            Get
                Return GetCollection("Events")
            End Get
        End Property
    End Class

    <MapTo("Deliveries")> Public Class Delivery : Inherits EventList

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub

        Protected Overrides Sub beforeSave()
            MyBase.beforeSave()
            dbUtilities.TrimData(Me)
        End Sub

        <Size(128)> Public DeliveryName As String
        <Size(128)> Public DeliveryDescription As String


    End Class
End Namespace
