Partial Friend Class frmImageProperties
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents _lblComments_5 As System.Windows.Forms.Label
	Public WithEvents _lblComments_3 As System.Windows.Forms.Label
	Public WithEvents _lblComments_0 As System.Windows.Forms.Label
	Public WithEvents _lblComments_6 As System.Windows.Forms.Label
	Public WithEvents lblEXIFArtist As System.Windows.Forms.Label
	Public WithEvents lblEXIFCopyright As System.Windows.Forms.Label
	Public WithEvents lblEXIFDescription As System.Windows.Forms.Label
	Public WithEvents _lblComments_25 As System.Windows.Forms.Label
	Public WithEvents _lblComments_26 As System.Windows.Forms.Label
	Public WithEvents lblSerialNumber As System.Windows.Forms.Label
	Public WithEvents lblOwner As System.Windows.Forms.Label
	Public WithEvents _lblComments_27 As System.Windows.Forms.Label
	Public WithEvents lblHue As System.Windows.Forms.Label
	Public WithEvents _lblComments_28 As System.Windows.Forms.Label
	Public WithEvents lblEDiff As System.Windows.Forms.Label
	Public WithEvents btnCF As System.Windows.Forms.Button
	Public WithEvents _tabProps_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents txtIPTCCategory As System.Windows.Forms.TextBox
	Public WithEvents btnIPTCCopy As System.Windows.Forms.Button
	Public WithEvents lblIPTC As System.Windows.Forms.Label
	Public WithEvents _tabProps_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents lblLatitude As System.Windows.Forms.Label
	Public WithEvents _lblComments_21 As System.Windows.Forms.Label
	Public WithEvents lblLongitude As System.Windows.Forms.Label
	Public WithEvents _lblComments_22 As System.Windows.Forms.Label
	Public WithEvents lblAltitude As System.Windows.Forms.Label
	Public WithEvents _lblComments_23 As System.Windows.Forms.Label
	Public WithEvents _lblComments_24 As System.Windows.Forms.Label
	Public WithEvents btnGPSMapIt As System.Windows.Forms.Button
	Public WithEvents _tabProps_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents txtMisc As System.Windows.Forms.TextBox
	Public WithEvents txtEXIF As System.Windows.Forms.TextBox
	Public WithEvents _tabProps_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents tabProps As System.Windows.Forms.TabControl
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents ctlImageTimer As System.Windows.Forms.Timer
	Public WithEvents lblImageNumber As System.Windows.Forms.Label
	Public WithEvents lblImageName As System.Windows.Forms.Label
	Public WithEvents lblComments As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblNR As System.Windows.Forms.Label
	Public WithEvents lblShutterSpeed As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents lblSatelites As System.Windows.Forms.Label
	Public WithEvents lblDatum As System.Windows.Forms.Label
	Public WithEvents lblIPTCTemplates As System.Windows.Forms.Label
#End Region 
End Class
