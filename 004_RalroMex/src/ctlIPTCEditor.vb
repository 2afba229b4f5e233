' A Windows Forms user control for editing IPTC metadata. Its fields declare the edit controls,
' the editing flags and two imageDB.ImageMetaData values. The constructor builds the controls and
' then runs InitControls, and Dispose releases the component container before the base control.
Imports System.Windows.Forms

Partial Public Class ctlIPTCEditor
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Public WithEvents cmbPriority As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Although named with a lbl prefix, this field and the ones down to lblIPTCObjectName are
    ''' ComboBoxes; only lblIPTCPriority and lblIPTCKeywords are Labels.
    ''' </summary>
    Public WithEvents lblIPTCSpecialInstructions As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCByline As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCSuppCategories As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCByTitle As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCaptionWriter As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCSource As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCHeadline As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCity As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCTransRef As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCState As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCredit As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCountry1 As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCountry0 As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCopyright As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCObjectName As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCPriority As System.Windows.Forms.Label
    Public WithEvents txtIPTCCaption As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents lblIPTCKeywords As System.Windows.Forms.Label
    Public WithEvents cmbKeywordList As System.Windows.Forms.ComboBox
    Public WithEvents btnAddKeyword As System.Windows.Forms.Button
    Public WithEvents lstIPTCKeywords As System.Windows.Forms.ListBox
    Public WithEvents btnRemoveKeyword As System.Windows.Forms.Button

    ''' <summary>
    ''' Shared, so these hold one value for the whole class rather than one per control instance.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As ctlIPTCEditor
    Private Shared m_InitializingDefInstance As Boolean

    Const DP_IPTC_MAX_FIELDS As Short = 20

    Dim ctlEdited As Control
    Dim strEdited As String
    Dim bEditing As Boolean
    Dim bEdited As Boolean
    Dim bEditedKeywords As Boolean
    Dim bEditedCategories As Boolean

    Dim bReadOnly As Boolean
    Dim bWriteLists As Boolean
    ''' <summary>
    ''' Set to False explicitly, which is also the VB default the other Boolean flags start with.
    ''' </summary>
    Dim bInit As Boolean = False

    Dim oldEStruct As imageDB.ImageMetaData
    Dim newEstruct As imageDB.ImageMetaData

    Dim mImage As clImage

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the designer-created controls already exist when it
        ' is called.
        InitControls()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Contained components are disposed only on an explicit Dispose call; during finalization
        ' Disposing is False and they are left alone.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs whether or not Disposing is True, so the base control always releases its own
        ' resources.
        MyBase.Dispose(Disposing)
    End Sub
End Class
