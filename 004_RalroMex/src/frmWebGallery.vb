' Edits a set of web gallery text settings in a dialog: the caller fills tWebOptions before the
' form loads, Load copies each field into its text box, and the OK handler copies the boxes back
' so the caller can read tWebOptions afterward.
Option Strict Off
Option Explicit On
Partial Public Class frmWebGallery

    ''' <summary>
    ''' Being a Structure, this is a value type, so copying tWebOptions into another variable takes
    ''' a snapshot; read Me.tWebOptions after the dialog closes to see the edits.
    ''' </summary>
    Public Structure WebGalleryOptions
        Dim sLTName As String
        Dim sTableNext As String
        Dim sTablePrev As String
        Dim sImageNext As String
        Dim sImagePrev As String
        Dim sTableOptions As String
        Dim sImageOptions As String
        Dim sStartPage As String
    End Structure

    'User sets variable for Web Gallery.
    Friend tWebOptions As WebGalleryOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Load runs when the form is first shown, so any changes to tWebOptions after that never reach
    ''' the text boxes.
    ''' </summary>
    Private Sub frmWebGallery_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtLabelGallery.Text = Me.tWebOptions.sLTName
        Me.txtTableNext.Text = Me.tWebOptions.sTableNext
        Me.txtTablePrev.Text = Me.tWebOptions.sTablePrev
        Me.txtImageNext.Text = Me.tWebOptions.sImageNext
        Me.txtImagePrev.Text = Me.tWebOptions.sImagePrev
        Me.txtTableAttributes.Text = Me.tWebOptions.sTableOptions
        Me.txtImageAttributes.Text = Me.tWebOptions.sImageOptions
        Me.txtStartPage.Text = Me.tWebOptions.sStartPage
    End Sub

    ''' <summary>
    ''' Only this handler writes the boxes back, so edits are dropped from tWebOptions if the dialog
    ''' closes any other way.
    ''' </summary>
    Private Sub btnOkay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOkay.Click
        Me.tWebOptions.sLTName = Me.txtLabelGallery.Text
        Me.tWebOptions.sTableNext = Me.txtTableNext.Text
        Me.tWebOptions.sTablePrev = Me.txtTablePrev.Text
        Me.tWebOptions.sImageNext = Me.txtImageNext.Text
        Me.tWebOptions.sImagePrev = Me.txtImagePrev.Text
        Me.tWebOptions.sTableOptions = Me.txtTableAttributes.Text
        Me.tWebOptions.sImageOptions = Me.txtImageAttributes.Text
        Me.tWebOptions.sStartPage = Me.txtStartPage.Text
    End Sub
End Class
