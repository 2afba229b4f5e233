''' <summary>
''' Copies a new customer's details from the form's text fields into one catalog record and saves
''' it, reporting any failure instead of letting it escape the click.
''' </summary>
Public Class frmCustomer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Saves a new customer to the catalog from the fields; an empty organization and contact
    ''' save nothing.
    ''' </summary>
    Private Sub btnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkay.Click
        ' The click is ignored only when both fields are blank, so a contact with no organization
        ' still saves.
        If Trim(txtOrganizationName.Text) = "" AndAlso Trim(txtContactName.Text) = "" Then Return
        Try
            Dim cust As New imageDB.Customer(DPDB.dbSession)
            ' Values are stored untrimmed, because the trimming above only tests for blanks.
            cust.OrganizationName = txtOrganizationName.Text
            cust.ContactName = txtContactName.Text
            cust.StreetAddress1 = txtStreetAddress1.Text
            cust.StreetAddress2 = txtStreetAddress2.Text
            cust.City = txtCity.Text
            cust.State = txtState.Text
            cust.Country = txtCountry.Text
            cust.Code = txtCode.Text
            cust.Telephone = txtTelephone.Text
            cust.Fax = txtFax.Text
            cust.Notes = txtNotes.Text
            cust.Save()
        Catch ex As Exception
            dpEx(ex, "Error saving the new customer", True)
        End Try
    End Sub
End Class
