Partial Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents btnHelp As System.Windows.Forms.Button
    Public WithEvents txtZipCode As System.Windows.Forms.TextBox
    Public WithEvents txtState As System.Windows.Forms.TextBox
    Public WithEvents txtBusinessName As System.Windows.Forms.TextBox
    Public WithEvents txtCopyrightString As System.Windows.Forms.TextBox
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents txtStreetAddress As System.Windows.Forms.TextBox
    Public WithEvents txtCity As System.Windows.Forms.TextBox
    Public WithEvents _lblArray_9 As System.Windows.Forms.Label
    Public WithEvents _lblArray_8 As System.Windows.Forms.Label
    Public WithEvents _lblArray_7 As System.Windows.Forms.Label
    Public WithEvents _lblArray_0 As System.Windows.Forms.Label
    Public WithEvents _lblArray_1 As System.Windows.Forms.Label
    Public WithEvents _lblArray_2 As System.Windows.Forms.Label
    Public WithEvents _ctlFrames_0 As System.Windows.Forms.GroupBox
    Public WithEvents _tbsOptions_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents _btnDefaultFolder_3 As System.Windows.Forms.Button
    Public WithEvents cmbMultiDrive As System.Windows.Forms.ComboBox
    Public WithEvents _btnDefaultFolder_2 As System.Windows.Forms.Button
    Public WithEvents _btnDefaultFolder_1 As System.Windows.Forms.Button
    Public WithEvents _btnDefaultFolder_0 As System.Windows.Forms.Button
    Public WithEvents _lblArray_12 As System.Windows.Forms.Label
    Public WithEvents _lblDefaultFolder_3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents _lblArray_11 As System.Windows.Forms.Label
    Public WithEvents _lblDefaultFolder_2 As System.Windows.Forms.Label
    Public WithEvents _lblDefaultFolder_1 As System.Windows.Forms.Label
    Public WithEvents _lblDefaultFolder_0 As System.Windows.Forms.Label
    Public WithEvents _lblArray_10 As System.Windows.Forms.Label
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents _lblArray_4 As System.Windows.Forms.Label
    Public WithEvents _lblArray_6 As System.Windows.Forms.Label
    Public WithEvents _ctlFrames_1 As System.Windows.Forms.GroupBox
    Public WithEvents _tbsOptions_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents txtPhotoShopLocation As System.Windows.Forms.TextBox
    Public WithEvents btnPhotoShopLocation As System.Windows.Forms.Button
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents txtNEFEditorLocation As System.Windows.Forms.TextBox
    Public WithEvents btnNEFEditorLocation As System.Windows.Forms.Button
    Public WithEvents _optNEFEditor_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optNEFEditor_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optNEFEditor_2 As System.Windows.Forms.RadioButton
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents _tbsOptions_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents chkSplitPrintJobs As System.Windows.Forms.CheckBox
    Public WithEvents chkIPTCUrgency As System.Windows.Forms.CheckBox
    Public WithEvents chkNoConfirm As System.Windows.Forms.CheckBox
    Public WithEvents chkIgnoreTHM As System.Windows.Forms.CheckBox
    Public WithEvents chkHideExtensions As System.Windows.Forms.CheckBox
    Public WithEvents chkIgnoreCard As System.Windows.Forms.CheckBox
    Public WithEvents lblTimerAdvance As System.Windows.Forms.Label
    Public WithEvents lblZoom As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents btnBackgroundColor As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents _tbsOptions_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents _btnICCProfile_9 As System.Windows.Forms.Button
    Public WithEvents chk1DProfile As System.Windows.Forms.CheckBox
    Public WithEvents _lblICCFile_9 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _btnICCProfile_7 As System.Windows.Forms.Button
    Public WithEvents _lblICCFile_7 As System.Windows.Forms.Label
    Public WithEvents _lblICCFile_6 As System.Windows.Forms.Label
    Public WithEvents _lblICCProfile_7 As System.Windows.Forms.Label
    Public WithEvents _lblICCProfile_6 As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents _btnICCProfile_5 As System.Windows.Forms.Button
    Public WithEvents chkD1Profile As System.Windows.Forms.CheckBox
    Public WithEvents _btnICCProfile_2 As System.Windows.Forms.Button
    Public WithEvents _lblICCFile_5 As System.Windows.Forms.Label
    Public WithEvents _lblICCProfile_5 As System.Windows.Forms.Label
    Public WithEvents _lblICCFile_2 As System.Windows.Forms.Label
#End Region
End Class
