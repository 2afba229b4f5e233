' Logs an event, or a sale, against every image in Images for one customer. The constructor binds
' the name and description boxes to a new DPEvent on the DPDB session. init must run after Images
' is set, to fill the image list, customer lookup and date. Picking an organization sets curCust,
' and Create passes the typed fields to each clImage.
Partial Public Class frmEvent
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()


        pEvent = New imageDB.DPEvent(DPDB.dbSession)
        Me.txtEventName.DataBindings.Add("Text", pEvent, "EventName")
        Me.txtEventDescription.DataBindings.Add("Text", pEvent, "EventDescription")

    End Sub

    Private pEvent As imageDB.DPEvent
    Private CustomerList As DevExpress.Xpo.XPCollection
    Private curCust As imageDB.Customer
    Friend Images As System.Collections.SortedList

    ''' <summary>
    ''' Images must be assigned before this runs; the list shows its values in key order, titled by
    ''' sTitle.
    ''' </summary>
    Friend Function init()

        'show images in list box
        lstImages.DataSource = Images.Values
        lstImages.DisplayMember = "sTitle"

        'create customerlist
        CustomerList = New DevExpress.Xpo.XPCollection(GetType(imageDB.Customer))
        CustomerList.DisplayableProperties = "OrganizationName;ContactName"

        'populate combobox
        lookOrganizationDB.Properties.DataSource = CustomerList
        lookOrganizationDB.Properties.DisplayMember = "OrganizationName"
        ' Display and value member are both OrganizationName, so EditValue holds the name the
        ' change handler uses to find the Customer.
        lookOrganizationDB.Properties.ValueMember = "OrganizationName"
        lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("OrganizationName", 25, "Organization Name"))
        lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("ContactName", 35, "Contact Name"))
        lookOrganizationDB.Properties.PopulateColumns()

        'set date to now
        dateEvent.Value = Now()


    End Function

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Dim cImage As clImage

        For Each cImage In Images.Values
            ' Only the exact text "Sale" takes the sale path; any other type, including blank,
            ' records a plain event.
            If cmbEventType.Text = "Sale" Then
                ' Val reads the leading number of the value box and CInt rounds it, so "12.7 USD"
                ' gives 13 and a blank box gives 0.
                cImage.RecordSale( _
                    curCust, txtEventName.Text, txtEventDescription.Text, _
                    cmbEventType.Text, dateEvent.Value, _
                    CInt(Val(txtValue.Text)), _
                    txtRights.Text)
            Else
                ' Record Event for imgae and customer
                cImage.RecordEvent( _
                    curCust, txtEventName.Text, txtEventDescription.Text, _
                    cmbEventType.Text, dateEvent.Value)
            End If

        Next
    End Sub

    Private Sub lookOrganizationDB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged
        Dim lo As DevExpress.XtraEditors.LookUpEdit

        lo = CType(sender, DevExpress.XtraEditors.LookUpEdit)
        ' curCust stays Nothing until an organization is chosen.
        curCust = CType(lo.Properties.GetDataSourceRowByDisplayValue(lo.EditValue), imageDB.Customer)
    End Sub

    Private Sub btnCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomer.Click
        Try
            ' Launch New Customer Dialog
            Dim f1 As New frmCustomer
            ' A form shown modally is not disposed on close, so it is disposed here before the
            ' customer list reloads.
            f1.ShowDialog()
            f1.Dispose()
            'update list of customers
            CustomerList.Reload()
        Catch ex As Exception
            dpEx(ex, "Error in new customer dialog", True)
        End Try
    End Sub
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "Event Logs")
    End Sub
End Class
