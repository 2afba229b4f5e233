' Declares the option checkboxes, labels and folder button of a partial options form as public
' WithEvents fields, so methods can bind to their events with Handles clauses.
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents chkPreserveTags As System.Windows.Forms.CheckBox
    Public WithEvents chkAutoApplyIPTC As System.Windows.Forms.CheckBox
    Public WithEvents chkDisplaySubCategories As System.Windows.Forms.CheckBox
    Public WithEvents chkDisableUpdate As System.Windows.Forms.CheckBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Being Public, this button and its label can also be read or changed from outside the form.
    ''' </summary>
    Public WithEvents btnLibertyFolder As System.Windows.Forms.Button
    Public WithEvents lblLibertyFolder As System.Windows.Forms.Label

#End Region

End Class
