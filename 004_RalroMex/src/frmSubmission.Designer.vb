Option Strict Off
Option Explicit On
Partial Friend Class frmSubmission
	Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    Public WithEvents lblPixels As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents lstImages As System.Windows.Forms.ListBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents ctlWeb As AxDPWEBLib.AxDPWeb
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents btnFolderLocation As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents optDest As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents txtDestFolder As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Friend WithEvents ctlImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents ctlFolderBrowse As AxEvreVan.AxDorraFenShFolderBrowseDlg
    Friend WithEvents btnWebAdvanced As System.Windows.Forms.Button
    Public WithEvents btnWatermarkFont As System.Windows.Forms.Button
    Public WithEvents lblWatermarkFont As System.Windows.Forms.Label
    Friend WithEvents chkSharpenAdaptive As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkInterpolateLanczos As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkAutoLevel As System.Windows.Forms.CheckBox
    Public WithEvents chkCopyRaw As System.Windows.Forms.CheckBox
#End Region
End Class
