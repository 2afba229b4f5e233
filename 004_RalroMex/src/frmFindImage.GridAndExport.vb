' Serves the image search results grid and the report and export actions built from it.
' CustomDrawCell shows the Priority label instead of a raw key in the column at visible index 5.
' FocusedRowChanged loads a preview of the focused image and stores its row in m_CurRow, which
' DoubleClick later reads, so focus must change before a double click picks a row. The report
' buttons pass the cImages collection to a frmReport for a preview, an HTML file or a PDF file,
' while the export buttons write the grid itself through a DevExpress export provider.
#Region " Imports Statements "

Imports System.Data.OleDb
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility

Imports Atalasoft.Imaging

Imports DevExpress.Xpo
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraExport
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Export

Imports Ralromex.imageDB
Imports DevExpress.XtraGrid.Columns
Imports Ralromex.dpUtil_imgUtil
Imports System.IO

#End Region


Partial Public Class frmFindImage
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

#Region "CustomDrawing"
    ''' <summary>
    ''' Each cell in the column at visible index 5 holds an integer priority key, and the Label of
    ''' the matching Priority is drawn in its place. For example, a value of 3 is looked up as
    ''' cc.Object(3). Every other column has Handled set to False, so the grid draws it normally.
    ''' </summary>
    Private Sub gridImages_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gridImages.CustomDrawCell

        Try
            If e.Column.VisibleIndex = 5 Then ' pry
                ' Because it is Static, the collection is created on the first draw and reused for
                ' every later cell on every row.
                Static cc As XPCollection = New XPCollection(GetType(imageDB.Priority))
                If Not e.CellValue Is Nothing Then
                    Dim ivalue As Integer = CType(e.CellValue, Int32)
                    ' A zero key draws an empty string and marks the cell handled, so no literal 0
                    ' is shown.
                    If ivalue = 0 Then ' Something went wrong - should never be zero
                        e.Style.DrawString(e.Graphics, "", e.Bounds)
                        e.Handled = True
                    Else
                        If Not cc.Object(ivalue) Is Nothing Then
                            Dim p As Priority = CType(cc.Object(ivalue), Priority)
                            e.Style.DrawString(e.Graphics, p.Label, e.Bounds)
                            e.Handled = True
                        Else ' Something went wrong - priority cannot be null
                            e.Handled = False
                        End If
                    End If
                End If
            Else
                e.Handled = False
            End If
        Catch ex As Exception
            dpEx(ex, "Failed in custom cell draw", False)
        End Try

    End Sub
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' The whole found collection goes to DisplayImages only when it has at least one item. An
    ''' empty collection shows a message box, and a Nothing collection goes to dpError.
    ''' </summary>
    Private Sub btnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplay.Click
        If Not cImages Is Nothing Then
            If cImages.Count > 0 Then
                imgCode.pubImages.DisplayImages(cImages)
            Else
                MsgBox("No images in found collection to display")
            End If
        Else
            dpError("No image collection to display")
        End If
    End Sub

    Private Sub btnPrintReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintReport.Click
        Dim myReport As frmReport
        Try
            myReport = New frmReport
        Catch ex As Exception
            dpEx(ex, "Failure creating report", True)
        End Try
        ' The title carries the licensed user name into the report.
        Dim title As String = "Image Report for: " & dpLicense_Renamed.UserName
        If Not cImages Is Nothing AndAlso cImages.Count > 0 Then
            ' The report is built in three timed phases, each behind its own wait dialog: init
            ' loads the images, CreateDocument builds the pages and ShowPreview opens them. Each
            ' dialog is disposed before the next is shown, so only one is visible at a time.
            Dim wf As New DevExpress.Utils.WaitDialogForm("Loading " & cImages.Count.ToString & " images into your report.")
            wf.AutoScale = True
            wf.Show()
            myReport.init(cImages, title)
            wf.Dispose()
            Dim wf2 As New DevExpress.Utils.WaitDialogForm("Creating Report document...")
            wf2.AutoScale = True
            wf2.Show()
            myReport.CreateDocument()
            wf2.Dispose()
            Dim wf3 As New DevExpress.Utils.WaitDialogForm("Generating Report preview...")
            wf3.AutoScale = True
            wf3.Show()
            myReport.ShowPreview()
            wf3.Dispose()
        Else
            MsgBox("No images to report on.")
        End If
    End Sub

    Private Sub btnHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTML.Click
        Dim myReport As frmReport
        Try
            myReport = New frmReport
        Catch ex As Exception
            dpEx(ex, "Failure creating report", True)
        End Try
        Dim title As String = "Image Report for: " & dpLicense_Renamed.UserName
        If Not cImages Is Nothing AndAlso cImages.Count > 0 Then
            myReport.init(cImages, title)
        Else
            myReport.init(cImages, title)
        End If
        Dim d As New SaveFileDialog
        With d
            .CheckFileExists = False
            .CheckPathExists = True
            .Title = "Select HTML file to create with your report:"
            .Filter = "HTML Files (*.htm)|*.htm"
        End With
        Dim res As Windows.Forms.DialogResult = d.ShowDialog
        Dim sFolder As String = d.FileName
        ' A path typed with no extension gets ".htm" added, so "C:\out\report" becomes
        ' "C:\out\report.htm". A path that already has any extension is kept as typed.
        If System.IO.Path.GetExtension(sFolder) = "" Then sFolder += ".htm"
        ' The file is written and then opened with RunFile only when the dialog returned OK.
        If res = Windows.Forms.DialogResult.OK Then
            myReport.CreateHtmlDocument(sFolder)
            RunFile(sFolder, False)
        End If

    End Sub

    Private Sub gridImages_FocusedRowChanged1(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gridImages.FocusedRowChanged
        Dim iRow As Integer = e.FocusedRowHandle
        Dim clI As clImage = New clImage
        ' Exits early for negative handles and for handles at or past RowCount, so GetRow is only
        ' called for a real data row.
        If (iRow = -999999 OrElse iRow < 0) OrElse (iRow >= gridImages.RowCount) Then
            Exit Sub
        End If
        Dim c As ImageMetaData = CType(gridImages.GetRow(iRow), ImageMetaData)
        ' The row is recorded before the preview loads, so DoubleClick sees this row even if
        ' loading the preview fails.
        Me.m_CurRow = iRow
        Dim dpw As dpWorkspace = New dpWorkspace
        Try
            If Not c Is Nothing Then
                clI.Init(c.FullPath, True)
                If imgCode.imgLoadPreview(dpw, clI) Then
                    Dim oldImage As AtalaImage = boxPreview.Image
                    ' The box receives a clone, which lets the workspace be disposed in Finally.
                    ' The old image is disposed only after the swap, so the box never holds a
                    ' disposed image.
                    boxPreview.Image = dpw.ImageClone
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Drawing Preview", False)
        Finally
            dpw.Dispose()
        End Try
    End Sub


    Private Sub btnExportXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportXLS.Click
        ExportGrid("XLS")
    End Sub

    Private Sub btnExportText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportText.Click
        ExportGrid("TXT")
    End Sub

    ''' <summary>
    ''' Sets the dialog filter by type key, adds the matching extension, builds the export provider
    ''' for that key and exports every row of the view to the chosen file.
    ''' </summary>
    Private Function ExportGrid(ByVal sType As String)
        Dim dlg As New SaveFileDialog
        dlg.Title = "Select Location for Exported Data"
        Select Case sType
            Case "TXT"
                dlg.Filter = "Text Files (*.txt)|*.txt"
            Case "XLS"
                dlg.Filter = "Excel Files (*.xls)|*.xls"
            Case "XML"
                dlg.Filter = "XML Files (*.xml)|*.xml"
            Case "PDF"
                dlg.Filter = "Acrobat Files (*.pdf)|*.pdf"
        End Select
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sFolder As String = dlg.FileName
            ' An extension is added only when the user typed none. For example, "data" with "XLS"
            ' becomes "data.xls", while "data.csv" is left as it is.
            If System.IO.Path.GetExtension(sFolder) = "" Then
                Select Case sType
                    Case "TXT"
                        sFolder += ".txt"
                    Case "XLS"
                        sFolder += ".xls"
                    Case "XML"
                        sFolder += ".xml"
                    Case "PDF"
                        sFolder += ".pdf"
                End Select
            End If
            Dim provider As IExportProvider
            Select Case sType
                Case "TXT"
                    provider = New ExportTxtProvider(sFolder)
                Case "XLS"
                    provider = New ExportXlsProvider(sFolder)
                Case "XML"
                    provider = New ExportXmlProvider(sFolder)
                Case "PDF"
            End Select

            ' This cast requires the grid's view to be an advanced banded view.
            Dim link As AdvBandedViewExportLink = CType(gridImages.CreateExportLink(provider), AdvBandedViewExportLink)
            link.ExportAll = True
            link.ExportTo(True)
        End If
    End Function


    ''' <summary>
    ''' The row comes from m_CurRow, the last row focused through FocusedRowChanged, and not from
    ''' the clicked position. That file's clImage is placed in a SortedList under dpKey(1).
    ''' </summary>
    Private Sub gridImages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridImages.DoubleClick
        Dim igView As AdvBandedGridView = CType(sender, AdvBandedGridView)
        Dim c As ImageMetaData = CType(igView.GetRow(Me.m_CurRow), ImageMetaData)
        Dim clI As clImage
        Dim ilst As SortedList
        Try
            If Not c Is Nothing Then
                ilst = New SortedList
                clI = New clImage
                clI.Init(c.FullPath, True)
                ilst.Add(dpKey(1), clI)
            End If
        Catch ex As Exception
            dpEx(ex, "Drawing Preview", False)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the grid's top edge at 347 pixels and stretches its height down to the status label.
    ''' For example, a client height of 800 with a 20-pixel label gives a grid height of 433.
    ''' </summary>
    Private Sub frmFindImage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Layout is suspended so the Top and Height changes are applied together.
        Me.SuspendLayout()
        If (Me.gridImagesControl.Top > 347) Then
            Me.gridImagesControl.Top = 347
        ElseIf (Me.gridImagesControl.Top < 347) Then
            Me.gridImagesControl.Top = 347
        End If
        Me.gridImagesControl.Height = Me.ClientSize.Height - 347 - Me.lblStatus.Height
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Clears Selected on each category and then reloads the collection.
    ''' </summary>
    Private Sub btnClearCategories_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearCategories.Click
        ' Uncheck all checked categories
        Dim cat As imageDB.Category
        For Each cat In categories
            cat.Selected = False
        Next
        categories.Reload()
    End Sub

    ''' <summary>
    ''' Clears Selected on each keyword and then reloads the collection.
    ''' </summary>
    Private Sub btnClearKeywords_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearKeywords.Click
        ' Uncheck all checked keywords
        Dim key As imageDB.Keyword
        For Each key In keywords
            key.Selected = False
        Next
        keywords.Reload()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "Finding Images")
    End Sub

    ''' <summary>
    ''' Follows the same steps as the HTML export. The report is initialised, ".pdf" is added when
    ''' the chosen name has no extension, and the file is written and opened only after an OK from
    ''' the dialog.
    ''' </summary>
    Private Sub btnExportPDF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportPDF.Click
        Dim myReport As frmReport
        Try
            myReport = New frmReport
        Catch ex As Exception
            dpEx(ex, "Failure creating report", True)
        End Try
        Dim title As String = "Image Report for: " & dpLicense_Renamed.UserName
        If Not cImages Is Nothing AndAlso cImages.Count > 0 Then
            myReport.init(cImages, title)
        Else
            myReport.init(cImages, title)
        End If
        Dim d As New SaveFileDialog
        With d
            .CheckFileExists = False
            .CheckPathExists = True
            .Title = "Select PDF file to create with your report:"
            .Filter = "PDF Files (*.pdf)|*.pdf"
        End With
        Dim res As Windows.Forms.DialogResult = d.ShowDialog
        Dim sFolder As String = d.FileName
        If System.IO.Path.GetExtension(sFolder) = "" Then sFolder += ".pdf"
        If res = Windows.Forms.DialogResult.OK Then
            myReport.CreatePdfDocument(sFolder)
            RunFile(sFolder, False)
        End If
    End Sub

#End Region


End Class
