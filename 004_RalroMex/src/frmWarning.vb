' Shows a named warning stored as XPO imageDB.Warning records and lets the user turn that warning
' off. init creates the collection once and seeds three warnings through addWarning, which inserts
' a record only when none with that name exists. The constructor loads the record by name into the
' title, label and bShow. Clicking OK, with chkShow checked, persists Show = False.
Imports DevExpress.Xpo

Public Class frmWarning
    Inherits System.Windows.Forms.Form

    Private Shared warnings As XPCollection
    Private pName As String
    Private pMessage As String
    Private pTitle As String
    Private pWarning As imageDB.Warning
    Friend bShow As Boolean

    Public Shared Sub init()
        If warnings Is Nothing Then
            warnings = New XPCollection(GetType(imageDB.Warning))
        End If

        addWarning("SortByCatalog", "The sort you've requested requires image meta-data from the Catalog. " & _
        "Any non-cataloged images will sort to the bottom of the light table. " & _
        "Do you wish to proceed?", "Warning: Sort by Catalog Field")
        addWarning("ShowOnlyTagged", "Showing only Tagged Images uses the Catalog. " & _
        "If this folder has not been cataloged, it will be if you proceed--which may take awhile the first time. " & _
        "Do you wish to proceed?", "Warning: Show only Tagged Images")
        addWarning("WriteIPTC", "RalroMex is set to write Categories and Keywords to your images as IPTC data for compatibility with other applications " & _
        "like Photoshop, but takes longer when you assign them. " & _
        "You can change this setting in Tools->Options.", "Warning: Updating IPTC Data.")
    End Sub

    Public Sub New(ByVal sName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This local collection shadows the shared field and holds only records whose Name equals
        ' sName.
        Dim warnings As New XPCollection(GetType(imageDB.Warning), New BinaryOperator("Name", sName, BinaryOperatorType.Equal), New SortProperty() {})

        If warnings.Count = 0 Then
            ' With no record found, pWarning stays Nothing and bShow stays False, so btnOkay_Click
            ' does nothing.
            MsgBox("No warning in the database for name: " & sName)
        Else
            ' If several records share the name, the first one returned is used.
            Dim tWarning As imageDB.Warning = warnings.Object(0)
            pWarning = tWarning
            pName = sName
            pMessage = tWarning.Message
            pTitle = tWarning.Title
            bShow = tWarning.Show
            Me.Text = pTitle
            lblMessage.Text = pMessage
        End If

    End Sub

    Public Shared Sub addWarning(ByVal sName As String, ByVal sMessage As String, ByVal sTitle As String)
        Dim warnings As New XPCollection(GetType(imageDB.Warning), New BinaryOperator("Name", sName, BinaryOperatorType.Equal), New SortProperty() {})
        Dim tWarning As imageDB.Warning

        ' An existing record is left as it is, so a changed message or title here does not update
        ' a warning that is already stored.
        If warnings.Count = 0 Then
            tWarning = New imageDB.Warning(DP.DPDB.dbSession)
            With tWarning
                .Name = sName
                .Message = sMessage
                .Title = sTitle
                .Show = True
                .Save()
            End With
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

    End Sub

    Private Sub btnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkay.Click
        If chkShow.Checked AndAlso pWarning IsNot Nothing Then
            ' Saves only when Show is still True, so repeated clicks don't write again.
            If pWarning.Show Then
                pWarning.Show = False
                pWarning.Save()
            End If
        End If
    End Sub
End Class
