' Declares the controls of a Windows Forms form: DevExpress check, text and button editors,
' standard check boxes, spinners, sliders, a grid and a folder-browse control, along with private
' flags, saved strings and a saved integer. With Option Strict Off, code in this class may use
' late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On
imports AxEvreVan
imports RalroMex.s
imports RalroMex.UI.Providers
imports DevExpress.Xpo
imports DevExpress.Xpo.DB
Imports System.Windows.Forms

Partial Friend Class frmOptions
	Inherits Form
	''' <summary>
	''' Each control field is declared WithEvents, so methods can handle its events through Handles
	''' clauses, and assigning a new control to the field moves those handlers to the new instance.
	''' </summary>
	Friend WithEvents frameLiberty As System.Windows.Forms.GroupBox
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents chkUseRecycleBin As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents chkLoadCardExpress As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents chkUseCanonSDK As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents lblLTFont As System.Windows.Forms.Label
	Friend WithEvents btnLTFont As System.Windows.Forms.Button
	Friend WithEvents lblSharp As System.Windows.Forms.Label
	Friend WithEvents chkSettingMemoryMap As DevExpress.XtraEditors.CheckEdit
	Friend WithEvents chkGlyphRaw As System.Windows.Forms.CheckBox
	Friend WithEvents chkGlyphAudio As System.Windows.Forms.CheckBox
	Friend WithEvents txtMaxResults As DevExpress.XtraEditors.TextEdit
	Friend WithEvents slideNEFSharpen As System.Windows.Forms.TrackBar
	Friend WithEvents editLogo As DevExpress.XtraEditors.ButtonEdit
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents spinJPEGQualityWeb As System.Windows.Forms.NumericUpDown
	Friend WithEvents spinJPEGQuality As System.Windows.Forms.NumericUpDown
	Friend WithEvents chkGlyphTone As System.Windows.Forms.CheckBox
	Friend WithEvents chkGlyphFlash As System.Windows.Forms.CheckBox
	Friend WithEvents chkGlyphEComp As System.Windows.Forms.CheckBox
	Friend WithEvents chkGlyphLog As System.Windows.Forms.CheckBox
	Friend WithEvents chkGlyphGPS As System.Windows.Forms.CheckBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
	Friend WithEvents chkGlyphIPTC As System.Windows.Forms.CheckBox
	Friend WithEvents chkGlyphEXIF As System.Windows.Forms.CheckBox
	Friend WithEvents btnTagImages As System.Windows.Forms.Button
	Friend WithEvents btnImportTrackLog As System.Windows.Forms.Button
	Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
	''' <summary>
	''' A DevExpress GridView is displayed inside a GridControl, so this view and the grid control
	''' field are used as a pair.
	''' </summary>
	Friend WithEvents gridPriorities As DevExpress.XtraGrid.Views.Grid.GridView
	Friend WithEvents gridPrioritiesControl As DevExpress.XtraGrid.GridControl
	Friend WithEvents ctlCacheSize As System.Windows.Forms.TrackBar
	Friend WithEvents numberBackupDays As System.Windows.Forms.NumericUpDown
	Friend WithEvents ctlFolderBrowser As AxEvreVan.AxDorraFenShFolderBrowseDlg
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	''' <summary>
	''' Components added to this container can be disposed together through it.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As ToolTip
	''' <summary>
	''' Until they are assigned, these fields hold their language defaults: False for the Booleans,
	''' Nothing for the strings and 0 for the Integer.
	''' </summary>
	Private bInitializing As Boolean
	Private bActive As Boolean
	Private bWarnDir As Boolean
	Private sOriginalWorkingDir As String
	Private sOriginalShootDir As String
	Private sOriginalSubmissionDir As String
	Private sOriginalOfflineDir As String
    Private pOriginalCacheSize As Integer
    ''' <summary>
    ''' Dim at class level makes this field Private, and it stays Nothing until an XPO collection of
    ''' persistent objects is assigned.
    ''' </summary>
    Dim priorities As XPCollection

End Class
