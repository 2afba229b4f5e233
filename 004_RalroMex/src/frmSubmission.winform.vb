' Declares part of a Windows Forms form: the constructor builds the controls through
' InitializeComponent, Dispose releases the designer's component container before the base form's
' resources, and the fields hold the form's buttons, labels, group boxes, tooltip and a Boolean
' flag.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms
Imports Atalasoft.Imaging.Codec

Partial Friend Class frmSubmission
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' The base form must be constructed before InitializeComponent runs, and every control field
    ''' below stays Nothing until that call assigns it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is False when the call comes from finalization, when other managed objects
        ' must not be touched, so the container is released only on an explicit Dispose.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to this button's events.
    ''' </summary>
    Public WithEvents btnImageList As System.Windows.Forms.Button
    Public WithEvents btnStop As System.Windows.Forms.Button
    Public WithEvents lblProgress As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents btnSaveSubmission As System.Windows.Forms.Button
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents btnHelp As System.Windows.Forms.Button
    Public WithEvents _btnFolderLocation_2 As System.Windows.Forms.Button
    Public WithEvents _btnFolderLocation_0 As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents _btnFolderLocation_1 As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents lblWatermark As System.Windows.Forms.Label
#End Region 

	''' <summary>
	''' Class-level Dim is Private, and the flag starts as False.
	''' </summary>
	Dim bRunning As Boolean

End Class
