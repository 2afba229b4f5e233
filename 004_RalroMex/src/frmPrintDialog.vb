' Print dialog that collects images, a contact-sheet template and an optional colour profile, then
' previews or prints them through a DevExpress PrintingSystem. InitPrint fills pPrintCollection
' from the current selection, and the scope radio buttons later swap it for either that selection
' or a clone of the whole image collection. The form's Load event reads the .prt templates into
' PrintTemplateArray, whose order matches lstTemplates. PrintImages combines the chosen template,
' the checkbox flags and the profile, and hands the collection to clContactSheet to render into ps
' before showing the preview or the print dialog. Window position is restored on load and saved
' when the form is really closed.
Option Strict Off
Option Explicit On
Imports System.IO
Imports VB = Microsoft.VisualBasic
Friend Class frmPrintDialog
    Inherits System.Windows.Forms.Form


    ' frmPrintDialog: provide UI for selecting images in lightable or contact sheet
    Private WithEvents ps As New DevExpress.XtraPrinting.PrintingSystem

    ''' <summary>
    ''' Images to print, keyed as in the source collection and holding clImage values; InitPrint and
    ''' the scope handler fill it, and PrintImages consumes it.
    ''' </summary>
    Private pPrintCollection As New SortedList

    Private bPTest As Boolean
    Private bAutoMargin As Boolean
    Private pPrintTemplate As clContactSheet.PrintTemplate
    ''' <summary>
    ''' Parsed .prt templates, indexed in the same order as the entries in lstTemplates; it always
    ''' ends with one unfilled slot.
    ''' </summary>
    Private PrintTemplateArray() As clContactSheet.PrintTemplate

    ' PrintOptions flags:
    Const DP_PRINT_OPTIONS_IMAGE_NAME As Short = 0
    Const DP_PRINT_OPTIONS_IMAGE_DESCRIPTION As Short = 1
    Const DP_PRINT_OPTIONS_HEADER As Short = 2

    Private sDefaultPrinter As String   ' = name of default printer when dialog opened.

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "PrintingwithRalroMex")
    End Sub

    Private Sub btnImageList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnImageList.Click
        ' start notepad showing printed images.
        Dim sTempFile As String
        Dim oStream As System.IO.FileStream

        Dim sIn As String
        Dim i As Integer
        ' Each listed title is written on its own line to a fresh .txt temp file, which is then
        ' opened for viewing.
        sTempFile = dpTempFile("txt", "")
        oStream = New System.IO.FileStream(sTempFile, FileMode.OpenOrCreate)

        Dim oWriter As New System.IO.StreamWriter(oStream)
        For i = 0 To (lstPrintImages.Items.Count - 1)
            oWriter.WriteLine(DP.GetItemString(lstPrintImages, i))
            sIn = sIn & DP.GetItemString(lstPrintImages, i) & Chr(13)
            ' Keeps the UI responsive while a long list is written.
            Application.DoEvents()
        Next
        oWriter.Close()
        oStream.Close()

        ' The handler covers only the launch, so a failure to open the file is silently ignored.
        On Error GoTo Err_btnListImages
        DP.RunFile(sTempFile, False)
Err_btnListImages:
    End Sub

    Private Sub btnProperties_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnProperties.Click
    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        ' Hiding rather than closing keeps the collection and templates for reuse, and the Closing
        ' handler, and so the window-position save, does not run.
        Me.Hide()
    End Sub

    ' -- catch-all help
    Private Sub ctlPrintDialog_DlgHelp(ByVal DlgFrom As Integer, ByVal CtlID As Integer)
    End Sub

    Private Sub frmPrintDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Short
        Dim sDefaultPrinter As String
        Try
            State.LoadWindowPosition(Me)
            ' This must run before the loop below, which depends on PrintTemplateArray being
            ' filled.
            initPrintTemplates()
            ' The loop also reaches the trailing unfilled slot, whose Description is Nothing, so
            ' the check keeps it out of the list and list index i stays equal to array index i.
            For i = LBound(PrintTemplateArray) To UBound(PrintTemplateArray)
                If PrintTemplateArray(i).Description Is Nothing = False Then
                    lstTemplates.Items.Add(PrintTemplateArray(i).Description)
                End If
            Next
            sDefaultPrinter = GetSetting(dpLicense_Renamed.AppName, "Settings", "last_printer", "")
            ' Fills lstProfiles with the available printer colour profiles, from which PrintImages
            ' picks the output profile.
            ICC.iccLoadPrinterProfiles(lstProfiles)
        Catch ex As Exception
            ' Any failure, including a missing template folder that leaves PrintTemplateArray
            ' unset, is reported and the dialog is hidden.
            dpEx(ex, "Print form load", True)
            Me.Hide()
        End Try
    End Sub

    Private Sub initPrintTemplates()
        '    -- initialize array of print templates.
        Static sTempDir As String
        Static oTemplateDir As System.IO.DirectoryInfo
        Dim oFile As System.IO.FileInfo
        Dim sFile As String
        Dim sDefault As String
        Dim sKey As String

        ' The static DirectoryInfo is built only on the first call, so later calls skip the folder
        ' check and reuse the cached folder.
        If oTemplateDir Is Nothing Then
            sTempDir = System.IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates\print")
            ' If the folder is missing, the method exits before the ReDim below, leaving the array
            ' untouched.
            If Not System.IO.Directory.Exists(sTempDir) Then
                MsgBox("Unable to find Print template folder; " & sTempDir)
                Exit Sub
            End If
            On Error GoTo Err_GetDir
            oTemplateDir = New System.IO.DirectoryInfo(sTempDir)
        End If
        ' The array starts with one empty slot; each .prt file fills the last slot and then grows
        ' the array by one. For example, two templates give indexes 0 to 2, with index 2 left
        ' empty.
        ReDim PrintTemplateArray(0)
        For Each oFile In oTemplateDir.GetFiles()
            sFile = oFile.FullName
            ' The extension test ignores case, so .PRT files are also accepted; any other file in
            ' the folder is skipped.
            If LCase(VB.Right(sFile, 4)) = ".prt" Then
                With PrintTemplateArray(UBound(PrintTemplateArray))
                    ' Missing keys fall back to the defaults shown. Description falls back to Name
                    ' and then to "(un-described)", and numeric keys go through Val, so
                    ' non-numeric text yields 0.
                    .Name_Renamed = iniGet(sFile, "Name", "(un-named)")
                    .Description = iniGet(sFile, "Description", iniGet(sFile, "Name", "(un-described)"))
                    .ImagesAcross = CShort(Val(iniGet(sFile, "ImagesAcross", "2")))
                    .ImagesDown = CShort(Val(iniGet(sFile, "ImagesDown", "2")))
                    .SpaceHorizontal = Val(iniGet(sFile, "SpaceHorizontal", ".2"))
                    .SpaceVertical = Val(iniGet(sFile, "SpaceVertical", ".2"))
                    .PortraitMode = CBool(iniGet(sFile, "PortraitMode", "False"))
                    .TopMargin = Val(iniGet(sFile, "TopMargin", ".5"))
                    .BottomMargin = Val(iniGet(sFile, "BottomMargin", ".5"))
                    .SideMargin = Val(iniGet(sFile, "SideMargin", ".4"))
                    .PrintPageTitle = CBool(iniGet(sFile, "PrintPageTitle", "True"))
                    .FontName = iniGet(sFile, "FontName", "Arial")
                    .FontSize = Val(iniGet(sFile, "FontSize", "10"))
                    .TitleFontSize = Val(iniGet(sFile, "TitleFontSize", "14"))
                    .PageTitle = (iniGet(sFile, "PageTitle", "Images printed on #DATE# for #USER#."))
                    .PageFooter = (iniGet(sFile, "PageFooter", ""))

                    ' --- bump array
                    ReDim Preserve PrintTemplateArray(UBound(PrintTemplateArray) + 1 - LBound(PrintTemplateArray))
                End With
            End If
        Next
        Exit Sub

Err_GetDir:
        ' This is reached only through the handler set on the first call, while the folder object
        ' is being created.
        MsgBox("Unable to find templates.  Error: " & Str(Err.Number), 0, ", " & Err.Description)
        Exit Sub
    End Sub

    Private Sub frmPrintDialog_Closed(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        Dim i As Short
    End Sub

    Private Sub lstPrinters_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPrinters.SelectedIndexChanged
        Dim i As Integer

    End Sub

    Private Sub lstPrintImages_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPrintImages.SelectedIndexChanged
        Dim i As Short
        ' Clears every selection so the image list works only as a display of what will be
        ' printed.
        For i = 0 To lstPrintImages.Items.Count - 1
            lstPrintImages.SetSelected(i, False)
        Next
    End Sub

    Private Sub lstTemplates_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstTemplates.SelectedIndexChanged
        ' -- when template changed, enable/disable header checkboxes, etc.
        If lstTemplates.SelectedIndex = -1 Then lstTemplates.SelectedIndex = 0
        ' With no selection, the first template is chosen; setting SelectedIndex raises this event
        ' again with index 0.
        Dim pTemp As clContactSheet.PrintTemplate
        pTemp = PrintTemplateArray(lstTemplates.SelectedIndex)

        ' The header checkbox mirrors the template's PrintPageTitle each time a different template
        ' is picked.
        If pTemp.PrintPageTitle Then
            chkPrintOptions(DP_PRINT_OPTIONS_HEADER).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkPrintOptions(DP_PRINT_OPTIONS_HEADER).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        ' The OK button takes the preview path.
        PrintImages(True)
    End Sub

    Private Sub PrintImages(ByVal bPreview As Boolean)
        Dim oContact As clContactSheet
        Dim ipOptions As imgCode.imgDisplayInfo
        Dim bValid As Boolean

        bValid = True

        ' -- set up print template.
        Dim pTemp As clContactSheet.PrintTemplate
        ' The template index comes from lstTemplates, relying on list and array indexes matching.
        ' If nothing is selected, the first entry is selected; if the list is empty, an error is
        ' shown and printing stops.
        If lstTemplates.SelectedIndex = -1 Then     ' init default template
            If lstTemplates.Items.Count > 0 Then
                lstTemplates.SelectedIndex = 0
                pTemp = PrintTemplateArray(lstTemplates.SelectedIndex)
            Else
                DP.dpError("Unable to find any print templates!")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Else
            If lstTemplates.Items.Count > 0 Then
                pTemp = PrintTemplateArray(lstTemplates.SelectedIndex)
            Else
                DP.dpError("Unable to find any print templates!")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' ok, got a good selected template.  Attach print options:
        If chkPrintOptions(DP_PRINT_OPTIONS_HEADER).CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            ' These flags are only ever set to True here, so an unchecked box leaves whatever
            ' value the template already carries.
            pTemp.bHeader = True
        End If
        If chkPrintOptions(DP_PRINT_OPTIONS_IMAGE_NAME).CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            pTemp.bImageNames = True
        End If

        ' ipOptions is passed to PrintContactSheet along with the template.
        ipOptions.outputType = "Printer"
        Dim sProfile As String
        If Me.lstProfiles.SelectedIndex >= 0 Then
            ' The selected profile name is joined to the colour directory to form a full path.
            sProfile = System.IO.Path.Combine(ICC.iccGetColorDirectory(), DP.GetItemString(lstProfiles, lstProfiles.SelectedIndex))
        Else
            sProfile = ""
        End If
        ' When no profile is selected, or the file is not on disk, the output profile is left
        ' empty.
        If System.IO.File.Exists(sProfile) Then
            ipOptions.outputProfile = sProfile
            DP.dpLog("Set Output profile to: ", sProfile, True)
        Else
            ipOptions.outputProfile = ""
        End If


        ' -- setup print spooling.
        Select Case optPrintScope(1).Checked
            ' optPrintScope(1) is the whole-collection scope. When it is unchecked, the collection
            ' already holds the selection. Because bValid was set to True above, the other branch
            ' runs when it is checked and takes a fresh clone.
            Case False  ' selected only.
                ' nothing to do (done on selection)
            Case bValid  ' folder or shoot
                ' -- populate sorted list with lightTable
                pPrintCollection = CType(pubImages.ImgCollection.Clone, SortedList)
        End Select

        ' -- create new contact sheet object:
        oContact = New clContactSheet(ps, pPrintCollection, Me.ctlProgress)
        ' clContactSheet lays out the collection with the template into ps and reports progress to
        ' ctlProgress, which is reset once the document is built.
        oContact.PrintContactSheet(pTemp, cPreview, ipOptions)
        Me.ctlProgress.EditValue = 0
        Try
            ' Preview shows the document modally over this form; otherwise the print dialog is
            ' opened. Errors from either are logged and end the call.
            If bPreview Then
                ps.PreviewForm.ShowDialog(Me)
            Else
                ps.PrintDlg()
            End If

        Catch ex As Exception
            DP.dpEx(ex, "failed to print proof sheet", False)
            Exit Sub
        End Try

    End Sub

    Private Sub optPrintScope_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPrintScope.CheckedChanged
        ' Each radio button raises this event both when it is checked and when it is unchecked, so
        ' only the newly checked one acts.
        If eventSender.Checked Then
            Dim Index As Short = optPrintScope.GetIndex(CType(eventSender, System.Windows.Forms.RadioButton))
            Select Case Index
                Case 0  ' selected only.
                    pPrintCollection.Clear()
                    pubImages.GetSelected(pPrintCollection)
                Case 1  ' folder or shoot
                    pPrintCollection.Clear()
                    ' SortedList.Clone makes a shallow copy, so clearing or refilling the print
                    ' list later leaves the source collection's entries in place.
                    pPrintCollection = CType(pubImages.ImgCollection.Clone, SortedList)
            End Select
            ' The list is rebuilt from the collection in key order, and the frame caption shows
            ' the resulting count.
            lstPrintImages.Items.Clear()

            Dim oEntry As DictionaryEntry
            Dim oImg As clImage
            For Each oEntry In pPrintCollection
                oImg = CType(oEntry.Value, clImage)
                lstPrintImages.Items.Add(oImg.sTitle)
            Next
            Me.frmPrintImages.Text = "Print " & Str(pPrintCollection.Count) & " images:"
        End If
    End Sub

    Public Sub InitPrint()
        ' -- grab selected images from Display, copy
        ' to print collection, display list of 
        ' selected images in print window

        pPrintCollection.Clear()
        ' Clearing first means only the current selection is printed, not leftovers from an
        ' earlier use of the dialog.
        pubImages.GetSelected(pPrintCollection)
        DP.dpLog("Got Selected images to Print", "", True)
        lstPrintImages.Items.Clear()

        Dim tImg As clImage
        For Each tImg In pPrintCollection.Values
            lstPrintImages.Items.Add(tImg.sTitle)
        Next
        DP.dpLog("Added images to lst Box", "", True)

        On Error GoTo Err_Select
        ' Checking option 0 can raise the scope handler, which refills the same selection. Resume
        ' Next lets the second assignment still run if the first fails.
        optPrintScope(0).Checked = True
        optPrintScope(1).Checked = False
        Exit Sub
Err_Select:
        MsgBox("Error setting Print Scope")
        Resume Next

    End Sub


    Private Function printUseLEAD() As Boolean
        Return True
    End Function

    Private Sub printPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myRect As Rectangle
        Dim myGraphic As System.Drawing.Graphics
        Dim ptScale As Integer
        Dim ptBrush As New System.Drawing.SolidBrush(Color.Black)
        Dim myPen As New System.Drawing.Pen(Color.Black)
        Dim myTitle As System.Drawing.Font
        Dim myFont As System.Drawing.Font

        myGraphic = e.Graphics
        myGraphic.PageUnit = System.Drawing.GraphicsUnit.Pixel
        Dim gran As Integer
        MsgBox("x is: " & e.PageSettings.PrinterResolution.X.ToString & _
        " y is: " & e.PageSettings.PrinterResolution.Y.ToString)

        Try
            gran = e.PageSettings.PrinterResolution.X
            ptScale = (gran) \ 100
            If pPrintTemplate.TitleFontSize > 0 Then
                myTitle = New Font(pPrintTemplate.FontName, pPrintTemplate.TitleFontSize * 2, FontStyle.Bold, GraphicsUnit.Point)
            Else
                myTitle = New Font(pPrintTemplate.FontName, 28, FontStyle.Bold, GraphicsUnit.Point)
            End If

        Catch ex As Exception
            dpEx(ex, "Error setting title font.", True)
        End Try
        Try
            If pPrintTemplate.FontSize > 0 Then
                myFont = New Font(pPrintTemplate.FontName, pPrintTemplate.FontSize * 2, FontStyle.Regular, GraphicsUnit.Point)
            Else
                myFont = New Font(pPrintTemplate.FontName, 16, FontStyle.Regular, GraphicsUnit.Point)
            End If
        Catch ex As Exception
            dpEx(ex, "Error setting main printing font.", True)
        End Try

        If chkPrintOptions(DP_PRINT_OPTIONS_HEADER).CheckState = System.Windows.Forms.CheckState.Checked Then
            If Not pPrintTemplate.PageTitle = "" Then
                Dim rf As New RectangleF(0, 0, e.PageSettings.Bounds.Width, e.PageSettings.Bounds.Height)
                Dim format As New StringFormat
                format.Alignment = StringAlignment.Center
                myGraphic.DrawString(pPrintTemplate.PageTitle, myTitle, ptBrush, rf, format)
                myGraphic.DrawRectangle(myPen, 0, 0, e.PageSettings.Bounds.Width, e.PageSettings.Bounds.Height)
            End If
        End If
        myGraphic.DrawString("Foo", myTitle, ptBrush, 0, 0)
        e.HasMorePages = False
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Print button: same build as OK, but goes straight to the print dialog without a preview.
        PrintImages(False)
    End Sub

    Private Sub ps_BeforePagePaint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PageEventArgs) Handles ps.BeforePagePaint
        ' Traces each page index as the printing system paints it.
        DP.dpLog("about to paint page #: " & e.Page.Index.ToString, "", False)
    End Sub

    Private Sub frmPrintDialog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saving here pairs with the LoadWindowPosition call in Load.
        State.SaveWindowPosition(Me)
    End Sub
End Class
