Partial Class ctlIPTCEditor
    Inherits System.Windows.Forms.UserControl

    Public WithEvents _lblComments_25 As System.Windows.Forms.Label
    Public WithEvents _lblComments_26 As System.Windows.Forms.Label
    Public WithEvents _lblComments_30 As System.Windows.Forms.Label
    Public WithEvents _lblComments_31 As System.Windows.Forms.Label
    Public WithEvents _lblComments_32 As System.Windows.Forms.Label
    Public WithEvents _lblComments_33 As System.Windows.Forms.Label
    Public WithEvents _lblComments_34 As System.Windows.Forms.Label
    Public WithEvents _lblComments_37 As System.Windows.Forms.Label
    Public WithEvents _lblComments_42 As System.Windows.Forms.Label
    Public WithEvents _lblComments_43 As System.Windows.Forms.Label
    Public WithEvents lblIPTCDateTime As System.Windows.Forms.Label
    Public WithEvents _lblComments_44 As System.Windows.Forms.Label
    Public WithEvents _lblComments_45 As System.Windows.Forms.Label
    Public WithEvents lblComments As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Friend WithEvents ctlIPTCDateTime As System.Windows.Forms.DateTimePicker
    Public WithEvents txtEdit As System.Windows.Forms.TextBox
    Public WithEvents btnRemoveCategory As System.Windows.Forms.Button
    Public WithEvents btnAddCategory As System.Windows.Forms.Button
    Public WithEvents cmbCategoryList As System.Windows.Forms.ComboBox
    Friend WithEvents btnKeywords As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCategories As System.Windows.Forms.Button
    Public WithEvents lstIPTCCategories As System.Windows.Forms.ListBox
    Public WithEvents lblIPTCCategory As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCInstrLabel As System.Windows.Forms.Label
    Public WithEvents lblIPTCHeadlineLabel As System.Windows.Forms.Label
    Public WithEvents lblIPTCSourceLabel As System.Windows.Forms.Label
    Public WithEvents lblIPTCRefLabel As System.Windows.Forms.Label
    Public WithEvents lblIPTCDateTimeLabel As System.Windows.Forms.Label
End Class
