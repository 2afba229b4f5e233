' Gathers a set of images, a customer and a delivery name, stores one delivery event per image in
' the database, then builds a Word delivery memo from a template. The caller must run init before
' showing the form. init collects the images, restores the memo path and field checkboxes from the
' "DeliveryMemo" settings section, fills the customer lookup and creates a new Delivery bound to
' the name and description boxes. Picking an organization swaps curCustomer and rebinds the
' customer text boxes through custBind. The OK button writes the delivery, its events and the
' customer, then calls officeWordDoc and hides the form.
Option Strict Off
Option Explicit On
Imports RalroMex.imageDB
Imports DevExpress.Xpo
Imports DevExpress.Xpo.xpathhelper
Imports DevExpress.Xpo.DB
Imports DevExpress.Xpo.DB.Helpers
Imports DevExpress.XtraNavBar
Friend Class frmDelivery
    Inherits System.Windows.Forms.Form

#Region "global variable declarations"
    'Support variables for connecting to the SQL database and its data adapters
    Private curCustomer As imageDB.Customer = New imageDB.Customer(DPDB.dbSession)    'The current customer apply to the selected images for this delivery
    ''' <summary>
    ''' Stays Nothing until init runs, so btnOkay_Click depends on init having been called first.
    ''' </summary>
    Private curDelivery As imageDB.Delivery                     'The current Delivery record to bind to the form recrod.

    ''' <summary>
    ''' Wraps CustomerCollection so the lookup editor can use it as its DataSource.
    ''' </summary>
    Private CustomerList As DevExpress.Xpo.XtraData.XpoXtraDataAdapter = New DevExpress.Xpo.XtraData.XpoXtraDataAdapter
    Private CustomerCollection As DevExpress.Xpo.XPCollection   'The actual Customer List (unfiltered)
    Private ImageList As XPCollection

    'Declare the system paramters
    Dim ourImages As SortedList = New SortedList                'List of images to se
    ''' <summary>
    ''' Set to True by the address text-change handlers.
    ''' </summary>
    Dim pbEdited As Boolean
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Hides the form without disposing it, so the instance and its bound objects stay alive
        ' for the owner to show again.
        Me.Hide()
    End Sub

    Private Sub btnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Marks the customer deleted, commits it, and drops it from the lookup list. A new blank
        ' customer then takes its place.
        If curCustomer Is Nothing Then Exit Sub
        curCustomer.Delete()
        curCustomer.Save()
        CustomerCollection.Remove(curCustomer)
        curCustomer = New imageDB.Customer(DPDB.dbSession)
    End Sub

    Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
        Dim pbSaveCust As Boolean
        Dim lRecAffected As Integer
        Dim tmpEvent As DPEvent
        Dim tmpZoom As clImage
        Dim sMemoLocation As String

        'Define the memo location
        If System.IO.File.Exists(lblMemoLocation.Text) Then
            sMemoLocation = lblMemoLocation.Text
        Else
            sMemoLocation = ""
        End If

        'Require the user to have entered an organization to generate a memo
        Try
            ' Without an organization nothing is saved. The user sees a message and the form stays
            ' open.
            If lookOrganizationDB.Text <> "" Then
                'check to se if they have a delivery name
                If txtDeliveryNameDB.Text <> "" Then
                    curDelivery.EventListDate = Now
                    curDelivery.EventListName = lookOrganizationDB.Text
                    ' Counts every image in the list, even those whose event later fails to save,
                    ' so ImageCount can exceed the number of events.
                    curDelivery.ImageCount = ourImages.Count

                    For Each tmpZoom In ourImages.Values
                        ' Loads the image's metadata into Meta before it is read below.
                        tmpZoom.MetaLoad(DPDB.dbSession, False, True, False, False)
                        Try


                            ' Each event is named from the delivery name box and linked to the
                            ' delivery, the customer and the image.
                            tmpEvent = New DPEvent(DPDB.dbSession, txtDeliveryNameDB.Text)
                            tmpEvent.EventType = "Delivery"
                            tmpEvent.CustomerData = curCustomer
                            curDelivery.Save()  'must save to generate recno

                            tmpEvent.InEventList = curDelivery
                            tmpEvent.EventDate = Now

                            ' When the image is derived from another, the event records the
                            ' original image rather than the derived copy.
                            If tmpZoom.Meta.OriginalImage Is Nothing Then
                                tmpEvent.ImageUsed = tmpZoom.Meta
                            Else
                                tmpEvent.ImageUsed = tmpZoom.Meta.OriginalImage
                            End If

                            tmpEvent.Save()
                            curDelivery.Events.Add(tmpEvent)
                            curCustomer.Events.Add(tmpEvent)
                        Catch ex As Exception
                            dpEx(ex, "Error Saving Delivery Event", True)
                        End Try

                    Next

                    'write the changes to the database
                    curDelivery.Save()
                End If

                'Save the customer in the database if new
                curCustomer.Save()

            Else
                MsgBox("Please enter an organization before generating a memo")
                Exit Sub
            End If
        Catch ex As Exception
            ' Any error in the save path exits before the memo and before Hide, leaving the form
            ' open with its data.
            dpEx(ex, "Error Saving Delivery Information", True)
            Exit Sub
        End Try

        'call the delivery memo fields here called the function that creates the Word Document merge
        officeWordDoc(sMemoLocation, curCustomer, ourImages)
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Builds the customer list for the lookup. Both display and value member are OrganizationName,
    ''' so EditValue holds the name, and lookOrganizationDB_ValueChanged maps it back to a Customer
    ''' row.
    ''' </summary>
    Private Function deliveryLoadBuyerList() As Integer
        ImageList = New XPCollection(GetType(ImageMetaData))
        ImageList.DisplayableProperties = "FileTitle;FullPath"


        CustomerCollection = New DevExpress.Xpo.XPCollection(GetType(imageDB.Customer))
        ' These properties are the columns the adapter exposes. Only the two added below are shown
        ' in the dropdown.
        CustomerCollection.DisplayableProperties = "OrganizationName;ContactName;StreetAddress1;City;State;Telephone;Fax;Code;Country;Notes"
        CustomerList.Collection = CustomerCollection
        lookOrganizationDB.Properties.DataSource = CustomerList
        lookOrganizationDB.Properties.DisplayMember = "OrganizationName"
        lookOrganizationDB.Properties.ValueMember = "OrganizationName"
        lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo( _
            "OrganizationName", 25, "Organization Name"))
        lookOrganizationDB.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo( _
           "ContactName", 35, "Contact Name"))
    End Function
    ''' <summary>
    ''' chkFields is a control array. Indexes 0 to 5 map to six setting keys. An unchecked box
    ''' stores "0", and any other state stores "1".
    ''' </summary>
    Private Sub chkFields_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFields.CheckStateChanged
        Dim Index As Short = chkFields.GetIndex(eventSender)

        Select Case Index
            Case 0
                If chkFields.Item(Index).CheckState = 0 Then
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "SequenceNumber", "0")
                Else
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "SequenceNumber", "1")
                End If
            Case 1
                If chkFields.Item(Index).CheckState = 0 Then
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageName", "0")
                Else
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageName", "1")
                End If
            Case 2
                If chkFields.Item(Index).CheckState = 0 Then
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageDescription", "0")
                Else
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageDescription", "1")
                End If
            Case 3
                If chkFields.Item(Index).CheckState = 0 Then
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageCaption", "0")
                Else
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageCaption", "1")
                End If
            Case 4
                If chkFields.Item(Index).CheckState = 0 Then
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageCredit", "0")
                Else
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageCredit", "1")
                End If
            Case 5
                If chkFields.Item(Index).CheckState = 0 Then
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageCopyright", "0")
                Else
                    SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageCopyright", "1")
                End If

        End Select

    End Sub
    'Fire the form load event to initialize the subroutine
    Private Sub frmDelivery_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The submission button is shown only when DP.dpIsGALNORIA is true.
        If DP.dpIsGALNORIA Then
            btnSubmission.Visible = True
        Else
            btnSubmission.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form for one delivery and must run before it is shown. It fills ourImages, the
    ''' memo path, the checkboxes, the customer lookup and a new bound Delivery.
    ''' </summary>
    Friend Sub init()

        'Get the list of selected images from the image display grid
        Dim X As Integer

        ' GetSelected fills ourImages with the images selected in the display grid.
        pubImages.GetSelected(ourImages)

        ' With nothing selected, the list is replaced by every image in pubImages.ImgCollection.
        If ourImages.Count <= 0 Then
            ourImages = pubImages.ImgCollection
        End If

        Dim sDeliverMemo As String
        ' A stored path is used only if the file still exists. Otherwise it falls back to the
        ' template folder, e.g. sTemplateDir "C:\T" gives "C:\T\memos\delivery.doc", which is not
        ' checked here.
        sDeliverMemo = GetSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "MemoLocation", "")
        If System.IO.File.Exists(sDeliverMemo) Then
            lblMemoLocation.Text = sDeliverMemo
        Else
            lblMemoLocation.Text = IO.Path.Combine(IO.Path.Combine(DP.dpSettings_Renamed.sTemplateDir, "memos"), "delivery.doc")
        End If


        'Check the selected checkboxes in the image metadata
        Dim tmpVal As Integer
        ' Val of the stored text decides the box, and any non-zero value checks it. The defaults
        ' differ by key: name and description start checked, while sequence number and caption
        ' start unchecked. Only indexes 0 to 3 are restored here.
        tmpVal = Val(GetSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "SequenceNumber", "0"))
        If tmpVal <> 0 Then
            chkFields.Item(0).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields.Item(0).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        tmpVal = Val(GetSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageName", "1"))
        If tmpVal <> 0 Then
            chkFields.Item(1).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields.Item(1).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        tmpVal = Val(GetSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageDescription", "1"))
        If tmpVal <> 0 Then
            chkFields.Item(2).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields.Item(2).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        tmpVal = Val(GetSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "ImageCaption", "0"))
        If tmpVal <> 0 Then
            chkFields.Item(3).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkFields.Item(3).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        'Load the Buyer information
        Call deliveryLoadBuyerList()

        ' A new Delivery is created on each init. Its name defaults to "Delivery for: " followed
        ' by the licensed user name, e.g. "Delivery for: <user>".
        curDelivery = New imageDB.Delivery(DPDB.dbSession)
        curDelivery.DeliveryName = "Delivery for: " & DP.dpLicense_Renamed.UserName
        curDelivery.DeliveryDescription = ""
        ' The binding writes text box edits back into curDelivery. btnOkay_Click also reads
        ' txtDeliveryNameDB.Text directly to name each event.
        txtDeliveryNameDB.DataBindings.Add("Text", curDelivery, "DeliveryName")
        txtDeliveryDescriptionDB.DataBindings.Add("Text", curDelivery, "DeliveryDescription")


    End Sub

    Private Sub txtAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    Private Sub txtAddress2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub
    Private Sub txtCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    Private Sub txtStateAndCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        pbEdited = True
    End Sub

    Private Sub btnSubmission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmission.Click
        ' Produces a submission memo from a relative template path, with no customer data.
        officeSubmission("memos\submission.doc", Nothing)
    End Sub

    Private Sub btnClientHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Only the grid for the visible tab gets data. Switching to any other tab sets both grids'
    ''' DataSource to Nothing.
    ''' </summary>
    Private Sub tabClient_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabClient.SelectedIndexChanged
        Dim myTabtxt As String
        myTabtxt = tabClient.SelectedTab.Text

        Select Case tabClient.SelectedTab.Text
            Case "Delivery Log"
                If Not curCustomer Is Nothing Then
                    curCustomer.Events.DisplayableProperties = "EventName;EventDate;EventDescription"
                    ' Shows the current customer's delivery events, limited to name, date and
                    ' description.
                    gridDeliveriesControl.DataSource = curCustomer.Events
                End If
            Case Else
                gridDeliveriesControl.DataSource = Nothing
        End Select

        Select Case tabClient.SelectedTab.Text
            Case "Sales"
                If Not curCustomer Is Nothing Then
                    curCustomer.Sales.DisplayableProperties = "EventName;EventDate;Value"
                    ' Shows the current customer's sales, with name, date and value.
                    gridSalesControl.DataSource = curCustomer.Sales
                End If

            Case Else
                gridSalesControl.DataSource = Nothing
        End Select
    End Sub

    Private Sub lookOrganizationDB_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged
    End Sub

    Private Sub btnSaveOrg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' "(new customer)" is treated as an unchanged placeholder name and blocks the save.
        If curCustomer.OrganizationName = "(new customer)" Then
            MsgBox("Please change customer name before saving")
        Else
            curCustomer.Save()
            CustomerCollection.Add(curCustomer)
            curCustomer = New imageDB.Customer(DPDB.dbSession)
        End If

    End Sub

    Private Sub cmbOrganizationDB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub btnMemoLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMemoLocation.Click
        Dim CommonDialog1 As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Dim lResponse As Microsoft.VisualBasic.MsgBoxResult
        Dim tmpCustList As IO.DirectoryInfo, tmpFolderList As IO.DirectoryInfo, tmpImgList As IO.FileInfo
        Dim sStatus As String

        ' Any error in the dialog code jumps to DialogCancel and leaves quietly.
        On Error GoTo DialogCancel
        If System.IO.File.Exists(lblMemoLocation.Text) Then
            ' Starts the dialog on the current template when it exists.
            CommonDialog1.FileName = lblMemoLocation.Text
        End If
        CommonDialog1.Filter = "Word Documents (*.doc)|*.doc|All Files (*.*)|*.*"
        CommonDialog1.FilterIndex = 0
        CommonDialog1.ShowDialog()
        ' A cancelled dialog leaves FileName as it was preset, so an existing path is simply
        ' written back unchanged.
        If CommonDialog1.FileName <> "" Then
            lblMemoLocation.Text = CommonDialog1.FileName
            ' Persists the choice so the next init restores it.
            SaveSetting(DP.dpLicense_Renamed.AppName, "DeliveryMemo", "MemoLocation", CommonDialog1.FileName)
        End If
DialogCancel:
        Exit Sub

    End Sub

    ''' <summary>
    ''' Unbinds the text boxes from the old customer first. If the typed value matches no row,
    ''' curCustomer is kept and the boxes stay unbound.
    ''' </summary>
    Private Sub lookOrganizationDB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lookOrganizationDB.EditValueChanged
        Try
            Dim myLookUp As DevExpress.XtraEditors.LookUpEdit = CType(sender, DevExpress.XtraEditors.LookUpEdit)
            Dim myProduct As imageDB.Customer

            ' Finds the Customer whose OrganizationName equals the lookup's EditValue.
            myProduct = CType(myLookUp.Properties.GetDataSourceRowByDisplayValue(myLookUp.EditValue), imageDB.Customer)
            custBind(False)
            If myProduct IsNot Nothing Then
                curCustomer = myProduct
                custBind(True)
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to bind Edit fields to new customer", True)
        End Try
    End Sub

    Private Sub lookOrganizationDB_ProcessNewValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles lookOrganizationDB.ProcessNewValue
        ' Only reports the typed value. No customer is created and the value is not added to the
        ' list.
        MsgBox("Got new value: " & e.DisplayValue.ToString)
    End Sub

    ''' <summary>
    ''' False clears the bindings on all eleven customer text boxes, and True binds them to
    ''' curCustomer. Callers clear before binding because adding a second "Text" binding to a
    ''' control raises an error. Errors are reported through dpEx.
    ''' </summary>
    Private Function custBind(ByVal bBind As Boolean) As Boolean
        Try
            If Not bBind Then
                txtOrganizationNameDB.DataBindings.Clear()
                txtContactNameDB.DataBindings.Clear()
                txtAddress1DB.DataBindings.Clear()
                txtAddress2DB.DataBindings.Clear()
                txtCityDB.DataBindings.Clear()
                txtStateDB.DataBindings.Clear()
                txtCodeDB.DataBindings.Clear()
                txtCountryDB.DataBindings.Clear()
                txtPhoneDB.DataBindings.Clear()
                txtFaxDB.DataBindings.Clear()
                txtNotesDB.DataBindings.Clear()
            Else
                txtOrganizationNameDB.DataBindings.Add("Text", curCustomer, "OrganizationName")
                txtContactNameDB.DataBindings.Add("Text", curCustomer, "ContactName")
                txtAddress1DB.DataBindings.Add("Text", curCustomer, "StreetAddress1")
                txtAddress2DB.DataBindings.Add("Text", curCustomer, "StreetAddress2")
                txtCityDB.DataBindings.Add("Text", curCustomer, "City")
                txtStateDB.DataBindings.Add("Text", curCustomer, "State")
                txtCodeDB.DataBindings.Add("Text", curCustomer, "Code")
                txtCountryDB.DataBindings.Add("Text", curCustomer, "Country")
                txtPhoneDB.DataBindings.Add("Text", curCustomer, "Telephone")
                txtFaxDB.DataBindings.Add("Text", curCustomer, "Fax")
                txtNotesDB.DataBindings.Add("Text", curCustomer, "Notes")
            End If
        Catch ex As Exception
            dpEx(ex, "Loading old Customer info into the editor.", True)
            Return False
        End Try


    End Function

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' Commits any edits to the current customer before the boxes are switched to a new blank
        ' one.
        curCustomer.Save()
        custBind(False)
        curCustomer = New imageDB.Customer(DPDB.dbSession)
        custBind(True)
    End Sub

    Private Sub btnDelete_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Unbinds first so the text boxes no longer point at the customer being deleted.
        custBind(False)
        curCustomer.Delete()
        curCustomer.Save()
        CustomerCollection.Remove(curCustomer)
        curCustomer = New imageDB.Customer(DPDB.dbSession)
        custBind(True)
    End Sub

    ''' <summary>
    ''' Saves the current customer, then reloads the collection and repaints the lookup so new or
    ''' renamed organizations appear in it.
    ''' </summary>
    Private Sub btnSaveOrg_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOrg.Click
        curCustomer.Save()
        CustomerCollection.Reload()
        lookOrganizationDB.Refresh()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Opens the "Delivery Memo" help topic for this form.
        dpUtil.dpHelp.ShowTopic(Me, "Delivery Memo")

    End Sub
End Class
