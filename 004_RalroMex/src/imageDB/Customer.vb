' Maps customer records to the Customers table through XPO. The contact and address text is held
' in 32-character columns, and Notes in a 128-character column. The customer's sales and events
' are exposed as association collections. Before each save, TrimData shortens any text longer than
' its column size, so the stored values fit their columns.
Imports DevExpress.Xpo

Namespace imageDB
    <MapTo("Customers")> Public Class Customer : Inherits XPObject

        Sub New(ByVal session As Session)
            MyBase.New(session)
        End Sub
        <Size(32)> Public OrganizationName As String = ""
        <Size(32)> Public ContactName As String = ""
        <Size(32)> Public StreetAddress1 As String = ""
        <Size(32)> Public StreetAddress2 As String = ""
        <Size(32)> Public City As String = ""
        <Size(32)> Public State As String = ""
        <Size(32)> Public Country As String = ""
        <Size(32)> Public Code As String = ""
        <Size(32)> Public Telephone As String = ""
        <Size(32)> Public Fax As String = ""
        <Size(128)> Public Notes As String = ""
        ''' <summary>
        ''' Aggregated means XPO deletes a customer's sales together with the customer. The string
        ''' passed to GetCollection must match the property name.
        ''' </summary>
        <Aggregated, Association("SaleClient", GetType(Sale))> Public ReadOnly Property Sales() As XPCollection
            Get
                Return GetCollection("Sales")
            End Get
        End Property

        <Aggregated, Association("EventCustomer", GetType(DPEvent))> Public ReadOnly Property Events() As XPCollection
            Get
                Return GetCollection("Events")
            End Get
        End Property

        Protected Overrides Sub beforeSave()
            MyBase.beforeSave()
            dbUtilities.TrimData(Me)
        End Sub
    End Class


End Namespace
