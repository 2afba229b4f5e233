<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dpConfirmDelete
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

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents radioViewOnly As System.Windows.Forms.RadioButton
    Friend WithEvents radioViewAndFile As System.Windows.Forms.RadioButton
    Friend WithEvents btnOkay As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label
        Me.radioViewOnly = New System.Windows.Forms.RadioButton
        Me.radioViewAndFile = New System.Windows.Forms.RadioButton
        Me.btnOkay = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(420, 24)
        Me.lblMessage.Text = "Remove the selected images:"
        '
        'radioViewOnly
        '
        Me.radioViewOnly.Location = New System.Drawing.Point(32, 48)
        Me.radioViewOnly.Name = "radioViewOnly"
        Me.radioViewOnly.Size = New System.Drawing.Size(400, 24)
        Me.radioViewOnly.Text = "From the light table only"
        '
        'radioViewAndFile
        '
        Me.radioViewAndFile.Location = New System.Drawing.Point(32, 76)
        Me.radioViewAndFile.Name = "radioViewAndFile"
        Me.radioViewAndFile.Size = New System.Drawing.Size(400, 24)
        Me.radioViewAndFile.Text = "From the light table and delete the files"
        '
        'btnOkay
        '
        Me.btnOkay.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkay.Location = New System.Drawing.Point(252, 116)
        Me.btnOkay.Name = "btnOkay"
        Me.btnOkay.Size = New System.Drawing.Size(88, 28)
        Me.btnOkay.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(348, 116)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 28)
        Me.btnCancel.Text = "Cancel"
        '
        'dpConfirmDelete
        '
        Me.ClientSize = New System.Drawing.Size(452, 158)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.radioViewOnly)
        Me.Controls.Add(Me.radioViewAndFile)
        Me.Controls.Add(Me.btnOkay)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dpConfirmDelete"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Confirm Delete"
        Me.ResumeLayout(False)

    End Sub
End Class
