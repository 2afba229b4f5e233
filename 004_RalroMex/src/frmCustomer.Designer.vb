<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblOrganizationName As System.Windows.Forms.Label
    Friend WithEvents txtOrganizationName As System.Windows.Forms.TextBox
    Friend WithEvents lblContactName As System.Windows.Forms.Label
    Friend WithEvents txtContactName As System.Windows.Forms.TextBox
    Friend WithEvents lblStreetAddress1 As System.Windows.Forms.Label
    Friend WithEvents txtStreetAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents lblStreetAddress2 As System.Windows.Forms.Label
    Friend WithEvents txtStreetAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblTelephone As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents btnOkay As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblOrganizationName = New System.Windows.Forms.Label
        Me.txtOrganizationName = New System.Windows.Forms.TextBox
        Me.lblContactName = New System.Windows.Forms.Label
        Me.txtContactName = New System.Windows.Forms.TextBox
        Me.lblStreetAddress1 = New System.Windows.Forms.Label
        Me.txtStreetAddress1 = New System.Windows.Forms.TextBox
        Me.lblStreetAddress2 = New System.Windows.Forms.Label
        Me.txtStreetAddress2 = New System.Windows.Forms.TextBox
        Me.lblCity = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.lblState = New System.Windows.Forms.Label
        Me.txtState = New System.Windows.Forms.TextBox
        Me.lblCountry = New System.Windows.Forms.Label
        Me.txtCountry = New System.Windows.Forms.TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblTelephone = New System.Windows.Forms.Label
        Me.txtTelephone = New System.Windows.Forms.TextBox
        Me.lblFax = New System.Windows.Forms.Label
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.btnOkay = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblOrganizationName
        '
        Me.lblOrganizationName.Location = New System.Drawing.Point(16, 19)
        Me.lblOrganizationName.Name = "lblOrganizationName"
        Me.lblOrganizationName.Size = New System.Drawing.Size(100, 20)
        Me.lblOrganizationName.Text = "Organization:"
        '
        'txtOrganizationName
        '
        Me.txtOrganizationName.Location = New System.Drawing.Point(124, 16)
        Me.txtOrganizationName.Name = "txtOrganizationName"
        Me.txtOrganizationName.Size = New System.Drawing.Size(312, 22)
        '
        'lblContactName
        '
        Me.lblContactName.Location = New System.Drawing.Point(16, 49)
        Me.lblContactName.Name = "lblContactName"
        Me.lblContactName.Size = New System.Drawing.Size(100, 20)
        Me.lblContactName.Text = "Contact:"
        '
        'txtContactName
        '
        Me.txtContactName.Location = New System.Drawing.Point(124, 46)
        Me.txtContactName.Name = "txtContactName"
        Me.txtContactName.Size = New System.Drawing.Size(312, 22)
        '
        'lblStreetAddress1
        '
        Me.lblStreetAddress1.Location = New System.Drawing.Point(16, 79)
        Me.lblStreetAddress1.Name = "lblStreetAddress1"
        Me.lblStreetAddress1.Size = New System.Drawing.Size(100, 20)
        Me.lblStreetAddress1.Text = "Address:"
        '
        'txtStreetAddress1
        '
        Me.txtStreetAddress1.Location = New System.Drawing.Point(124, 76)
        Me.txtStreetAddress1.Name = "txtStreetAddress1"
        Me.txtStreetAddress1.Size = New System.Drawing.Size(312, 22)
        '
        'lblStreetAddress2
        '
        Me.lblStreetAddress2.Location = New System.Drawing.Point(16, 109)
        Me.lblStreetAddress2.Name = "lblStreetAddress2"
        Me.lblStreetAddress2.Size = New System.Drawing.Size(100, 20)
        Me.lblStreetAddress2.Text = "Address 2:"
        '
        'txtStreetAddress2
        '
        Me.txtStreetAddress2.Location = New System.Drawing.Point(124, 106)
        Me.txtStreetAddress2.Name = "txtStreetAddress2"
        Me.txtStreetAddress2.Size = New System.Drawing.Size(312, 22)
        '
        'lblCity
        '
        Me.lblCity.Location = New System.Drawing.Point(16, 139)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(100, 20)
        Me.lblCity.Text = "City:"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(124, 136)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(312, 22)
        '
        'lblState
        '
        Me.lblState.Location = New System.Drawing.Point(16, 169)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(100, 20)
        Me.lblState.Text = "State:"
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(124, 166)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(312, 22)
        '
        'lblCountry
        '
        Me.lblCountry.Location = New System.Drawing.Point(16, 199)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(100, 20)
        Me.lblCountry.Text = "Country:"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(124, 196)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(312, 22)
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(16, 229)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(100, 20)
        Me.lblCode.Text = "Postal code:"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(124, 226)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(312, 22)
        '
        'lblTelephone
        '
        Me.lblTelephone.Location = New System.Drawing.Point(16, 259)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Size = New System.Drawing.Size(100, 20)
        Me.lblTelephone.Text = "Telephone:"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(124, 256)
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(312, 22)
        '
        'lblFax
        '
        Me.lblFax.Location = New System.Drawing.Point(16, 289)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(100, 20)
        Me.lblFax.Text = "Fax:"
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(124, 286)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(312, 22)
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(16, 319)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(100, 20)
        Me.lblNotes.Text = "Notes:"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(124, 316)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(312, 22)
        '
        'btnOkay
        '
        Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkay.Location = New System.Drawing.Point(252, 354)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(88, 28)
        Me.btnOkay.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(348, 354)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 28)
        Me.btnCancel.Text = "Cancel"
        '
        'frmCustomer
        '
        Me.ClientSize = New System.Drawing.Size(452, 396)
        Me.Controls.Add(Me.lblOrganizationName)
        Me.Controls.Add(Me.txtOrganizationName)
        Me.Controls.Add(Me.lblContactName)
        Me.Controls.Add(Me.txtContactName)
        Me.Controls.Add(Me.lblStreetAddress1)
        Me.Controls.Add(Me.txtStreetAddress1)
        Me.Controls.Add(Me.lblStreetAddress2)
        Me.Controls.Add(Me.txtStreetAddress2)
        Me.Controls.Add(Me.lblCity)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.txtCountry)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblTelephone)
        Me.Controls.Add(Me.txtTelephone)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Customer"
        Me.ResumeLayout(False)

    End Sub
End Class
