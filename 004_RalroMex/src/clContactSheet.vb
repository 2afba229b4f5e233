' Lays out a contact sheet of images in a DevExpress PrintingSystem document. It draws a grid of
' cells sized from a PrintTemplate, scales each image to fit its cell and puts its title
' underneath, and can add a page header and footer that repeat on every page. The constructor
' takes the printing system, the sorted image list and an optional progress bar, and sets default
' margins. PrintContactSheet reads the template and works out cell sizes in document units (1/300
' inch). It loads and draws each image between ps.Begin and ps.End, then adds the marginal title
' and footer through PrintPageTitle and PrintPageFooter, whose text TextReplace fills in.
' setProgress and the preview viewer report progress while cells are drawn.
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports ImageInfo = Atalasoft.Imaging.ImageInfo
Imports DevExpress.XtraEditors
Imports atalaCore
Imports System.ComponentModel
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports Atalasoft.Imaging.ImageProcessing

Public Class clContactSheet
    ''' <summary>
    ''' Layout settings for PrintContactSheet. Margins and spacings are in inches: margins are
    ''' multiplied by 100 for the page settings and spacings by 300 for document units. FontSize and
    ''' TitleFontSize are point sizes. bHeader switches on both the page title and the footer and
    ''' reserves title height in the top margin. bImageNames turns on the caption under each image.
    ''' </summary>
    Friend Structure PrintTemplate
        Public Name_Renamed As String
        Public Description As String
        Public ImagesAcross As Short
        Public ImagesDown As Short
        Public SpaceVertical As Single
        Public SpaceHorizontal As Single
        Public PortraitMode As Boolean
        Public SideMargin As Single
        Public TopMargin As Single
        Public BottomMargin As Single
        Public PrintPageTitle As Boolean
        Public PageTitle As String
        Public PageFooter As String
        Public FontName As String
        Public FontSize As Single
        Public TitleFontSize As Single
        Public bHeader As Boolean
        Public bImageNames As Boolean
    End Structure
    ''' <summary>
    ''' Declared WithEvents so ps_StartPrint can handle its StartPrint event; every brick is drawn
    ''' through its Graph.
    ''' </summary>
    Private WithEvents ps As DevExpress.XtraPrinting.PrintingSystem
    Dim pb As DevExpress.XtraEditors.ProgressBarControl
    ''' <summary>
    ''' Values are read by position with GetByIndex, so images print in the list's key order; each
    ''' value is treated as a clImage.
    ''' </summary>
    Dim printImages As SortedList

    ''' <summary>
    ''' Sets default margins in hundredths of an inch: 0.75 in at the sides and 1 in at top and
    ''' bottom. PrintContactSheet overrides top and bottom only when the template gives a positive
    ''' value.
    ''' </summary>
    Public Sub New(ByVal ps As DevExpress.XtraPrinting.PrintingSystem, ByVal images As SortedList, ByVal cPB As DevExpress.XtraEditors.ProgressBarControl)
        Me.ps = ps
        printImages = images
        pb = cPB
        Me.ps.PageSettings.LeftMargin = 75
        Me.ps.PageSettings.RightMargin = 75
        Me.ps.PageSettings.TopMargin = 100
        Me.ps.PageSettings.BottomMargin = 100
    End Sub

    ''' <summary>
    ''' Decodes image bytes into a standalone Bitmap. The decoded image is copied before the stream
    ''' is closed, because an Image created from a stream needs that stream for its lifetime.
    ''' Returns Nothing for a null array, and also for bytes that fail to decode, because that
    ''' exception is swallowed.
    ''' </summary>
    Public Shared Function PrintImage(ByVal b() As Byte) As Image
        If b Is Nothing Then Return Nothing
        Dim g As Image = Nothing
        Dim ms As Object
        ms = New System.IO.MemoryStream
        ms.Write(b, 0, b.Length)
        ms.Position = 0
        Try
            Dim i As Image = Image.FromStream(ms)
            g = New Bitmap(i)
            i.Dispose()
        Catch
        End Try
        ms.Close()
        Return g
    End Function

    ''' <summary>
    ''' Returns column i of the row as text, read through its ItemArray.
    ''' </summary>
    Private Function rowText(ByVal row As DataRow, ByVal i As Int32) As String
        Return row.ItemArray.GetValue(i).ToString
    End Function

    ''' <summary>
    ''' Builds the whole document and returns True only when every step completes. It returns False
    ''' (the default) when printer setup fails, when the user cancels a render message, or when dpEx
    ''' reports an exception. The preview viewer shows each scaled image, and iccRequest is passed
    ''' to every image load.
    ''' </summary>
    Friend Function PrintContactSheet(ByVal tPrintTemplate As PrintTemplate, ByVal cPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer, ByVal iccRequest As imgCode.imgDisplayInfo) As Boolean
        Dim iresult As Int32, ifont As Drawing.Font, left As Int32, top As Int32, bRet As Boolean, x As Single, y As Single, ccount As Int32, b As Boolean
        Dim img0 As clImage
        Dim u, pageHeight, pageWidth, imagesPerPage, iHeaderHeight, clientHeight, intColCount, intRowCount As Int32
        Dim v As Single
        Dim sTitle As String, iStartLen As Single, PrinterDPI As Int16 = 300, iStartOfString As Single, fBox As Drawing.Font
        ' set the title font
        fBox = New Drawing.Font(tPrintTemplate.FontName, tPrintTemplate.TitleFontSize * (PrinterDPI / 72), FontStyle.Bold, GraphicsUnit.Pixel)

        ' the print spooler can use several jobs at the same time.
        ' this is required for 2 page PDFs to print ok, plus also, if all pages are sent, printer rejects at the end.
        If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "SplitPrintJobs", "0")) <> 0 Then b = True Else b = False

        Try
            ' A missing or non-positive caption size falls back to 8 points.
            If tPrintTemplate.FontSize <= 0 Then tPrintTemplate.FontSize = 8
            ifont = New Font(tPrintTemplate.FontName, tPrintTemplate.FontSize, FontStyle.Regular)
        Catch ex As Exception
            dpEx(ex, "Failure creating caption font", True)
        End Try
        With ps.Graph
            .Modifier = BrickModifier.Detail
            .PageUnit = GraphicsUnit.Document
            Try
                If tPrintTemplate.PortraitMode Then
                    ps.PageSettings.Landscape = False
                Else
                    ps.PageSettings.Landscape = True
                End If
                ' A template margin of 0 or less keeps the constructor default of 100, which is 1
                ' inch.
                If tPrintTemplate.BottomMargin > 0 Then
                    ps.PageSettings.BottomMargin = CInt(tPrintTemplate.BottomMargin * 100)
                End If
                If tPrintTemplate.bHeader Then
                    ' fBox is sized in pixels at 300 dpi (points × 300/72, so a 12-point title is
                    ' 50 pixels). Its line height is converted back to hundredths of an inch, so
                    ' 60 pixels becomes 20.
                    iHeaderHeight = fBox.Height * (100 / PrinterDPI)
                Else
                    iHeaderHeight = 0
                End If

                ' Header room is added only when a positive top margin is given; otherwise the
                ' default 1-inch margin stays with no extra room.
                If tPrintTemplate.TopMargin > 0 Then
                    ps.PageSettings.TopMargin = CInt(tPrintTemplate.TopMargin * 100 + iHeaderHeight)
                End If

                ' UsefulPageSize is in hundredths of an inch, and multiplying by 3 gives document
                ' units (1/300 inch, matching PageUnit Document). A useful width of 700 becomes
                ' 2100.
                pageWidth = ps.PageSettings.UsefulPageSize.Width * (PrinterDPI / 100)
                pageHeight = ps.PageSettings.UsefulPageSize.Height * (PrinterDPI / 100)

                Cursor.Current = Cursors.WaitCursor
                imagesPerPage = tPrintTemplate.ImagesAcross * tPrintTemplate.ImagesDown
                ' Cell width is the usable width minus one horizontal gap per column, shared among
                ' the columns. With 2100 units, 3 across and 0.1-inch spacing: (2100 - 90) / 3 =
                ' 670.
                x = (pageWidth - (tPrintTemplate.ImagesAcross * tPrintTemplate.SpaceHorizontal * PrinterDPI)) / tPrintTemplate.ImagesAcross
                ' Cell image height is one row's share of the page height, less the vertical gap
                ' and less one caption line in the caption font, so the caption fits below the
                ' image.
                y = ((pageHeight / tPrintTemplate.ImagesDown) - (tPrintTemplate.SpaceVertical * PrinterDPI)) - .MeasureString("CAPTION", ifont, CInt(y), New StringFormat, GraphicsUnit.Pixel).Height
                ' Page count rounded up, used for #PAGETOTAL#: 10 images at 6 per page gives (9 \
                ' 6) + 1 = 2, and an empty list gives 1. A zero ImagesAcross or ImagesDown makes
                ' this integer division throw, which lands in the Catch below.
                ccount = ((printImages.Count - 1) \ imagesPerPage) + 1
            Catch ex As Exception
                ' On any setup failure the cursor is restored and the function returns False
                ' before ps.Begin, so no document is started.
                dpError("Initializing Printer")
                Cursor.Current = Cursors.Default
                Exit Function
            End Try

            Try
                ' Everything drawn between Begin and the End in Finally forms the document. End
                ' runs even when drawing throws or the user cancels.
                ps.Begin()
                .Modifier = BrickModifier.Detail
                .StringFormat = .StringFormat.ChangeLineAlignment(StringAlignment.Center)
                .BorderColor = Color.Black
                .Font = New Font("Arial", 8)
                .PageUnit = GraphicsUnit.Document
                clientHeight = (.ClientPageSize.Height)
                intColCount = (.ClientPageSize.Width)
                .BorderColor = Color.White
                .Modifier = BrickModifier.Detail
                setProgress(5)
                ' Rows run past the last image. With 10 images and 3 across the loop covers 4 rows
                ' (cells 1 to 12), and the u check skips cells beyond the list. Row iRow starts at
                ' (iRow - 1) × pageHeight / ImagesDown, so every ImagesDown rows span one page
                ' height.
                For iRow As Integer = 1 To (printImages.Count \ tPrintTemplate.ImagesAcross) + 1 Step 1
                    For iCol As Integer = 1 To tPrintTemplate.ImagesAcross Step 1
                        ' u is the 1-based position of the cell in reading order: left to right,
                        ' then top to bottom.
                        u = CShort(((iRow - 1) * tPrintTemplate.ImagesAcross) + iCol)


                        ' Progress runs from 5 to 100 in step with u. For u = 5 of 10 it is 5 +
                        ' CInt(47.5) = 53, and Math.Min caps the trailing empty cells at 100.
                        setProgress(Math.Min(5 + CInt(u / Math.Max(printImages.Count, 1) * (95)), 100))

                        ' Lets the UI repaint the progress bar and preview between cells.
                        dpDoEvents()

                        If u <= printImages.Count Then
                            ' GetByIndex is zero-based, hence u - 1.
                            img0 = printImages.GetByIndex(u - 1)
                            Dim ws As New dpWorkspace
                            Dim preferredSize As imgCode.imageType
                            ' Loads the half-size rendition when half the stored width still
                            ' covers the cell width. Without metadata the full image is used.
                            If Not img0.Meta Is Nothing AndAlso img0.Meta.Width / 2 >= x Then preferredSize = imgCode.imageType.dp_image_half Else preferredSize = imgCode.imageType.dp_image_full
                            iresult = img0.LoadFile(ws, -1, preferredSize, iccRequest, True, False, Nothing, False)

                            ' A failed load or an empty image leaves the cell blank. Positions
                            ' come from iRow and iCol, so later images keep their own cells.
                            If iresult <> 0 OrElse ws.Image.Width <= 0 OrElse ws.Image.Height <= 0 Then
                                dpError("Unable to print: " & img0.sFullPath & " with width: " & If(ws.Image Is Nothing, 0, ws.Image.Width).ToString & ", height: " & If(ws.Image Is Nothing, 0, ws.Image.Height).ToString)
                                ws.Dispose()
                                Continue For
                            End If
                            ' Scales the loaded image to fit within the cell's x by y box before
                            ' it is copied to a bitmap.
                            img0.SizeToFit(CType(ws, dpWorkspace), CInt(x), CInt(y), True, False, imgCode.imageType.dp_image_full)
                            ' The viewer gets a clone because ws is disposed right after.
                            cPreview.Image = ws.ImageClone
                            cPreview.Refresh()

                            Dim tIm As Bitmap = ws.Image.GetBitmap : ws.Dispose()

                            Dim rec As RectangleF, rec2 As RectangleF
                            '' Determine whether or not to do a top bottom, or side by side image group
                            If tIm.Width / tIm.Height > x / y Then ' Top Bottom
                                ' The image is relatively wider than the cell, so it takes the
                                ' full cell width and its height v follows its aspect ratio. A
                                ' 1600 x 900 image in a 670 x 500 cell gives v = 376.9, centred
                                ' with (500 - 376.9) / 2 = 61.6 above it.
                                v = x * (tIm.Height / tIm.Width)
                                Dim img As ImageBrick, n As Single, o As Single

                                ' calculate starting point of rectangle objects.
                                n = 1 + ((iRow - 1) * (pageHeight / tPrintTemplate.ImagesDown))
                                ' center image vertically in rectangle
                                o = n + ((y - v) / 2)

                                ' total caption+image field
                                rec = New RectangleF(1 + ((iCol - 1) * (x + (tPrintTemplate.SpaceHorizontal * PrinterDPI))), n, x, y)

                                ' image only field
                                rec2 = New RectangleF(1 + ((iCol - 1) * (x + (tPrintTemplate.SpaceHorizontal * PrinterDPI))), o, x, v)

                                ' draw the image
                                img = .DrawImage(tIm, rec2)

                                ' If image fails to draw without spooler error, then generally it is due to driver incompatibility (i.e. invalid job ticket)
                                If img Is Nothing Then
                                    ' OK carries on to the next cell and leaves this one empty.
                                    ' Cancel leaves the function, which returns False after the
                                    ' Finally ends the document.
                                    iresult = MsgBox("Unable to render image: " & img0.sFullPath & " for printing with error: " & Format(iresult) & ". If this problem continues, please turn on the 'Split Print Jobs' checkbox in Tools->Options->Settings for improved printer compatibility.", MsgBoxStyle.OKCancel)
                                    If iresult = MsgBoxResult.Cancel Then Exit Function
                                End If
                            Else  ' Left-right
                                ' The image is relatively taller, so it fills the cell height and
                                ' its width v follows its aspect ratio. hor is the cell's left
                                ' edge and o centres the image inside it: v = 400 in a 670-wide
                                ' cell starts 135 units in.
                                v = y * (tIm.Width / tIm.Height)
                                Dim img As ImageBrick, vert As Single, hor As Single, n As Single, o As Single
                                ' calculate starting point of rectangle objects.
                                n = 1 + ((iRow - 1) * (pageHeight / tPrintTemplate.ImagesDown))
                                vert = n

                                hor = 1 + ((iCol - 1) * (x + (tPrintTemplate.SpaceHorizontal * PrinterDPI)))
                                ' center image horizontally in rectangle
                                o = hor + ((x - v) / 2)
                                ' total caption+image field
                                rec = New RectangleF(hor, vert, x, y)

                                ' image only field
                                rec2 = New RectangleF(o, vert, v, y)

                                ' draw the image
                                img = .DrawImage(tIm, rec2)
                                If img Is Nothing Then
                                    iresult = MsgBox("Unable to render image: " & img0.sFullPath & " for printing with error: " & Format(iresult) & ". If this problem continues, please turn on the 'Split Print Jobs' checkbox in Tools->Options->Settings for improved printer compatibility.", MsgBoxStyle.OKCancel)
                                    If iresult = MsgBoxResult.Cancel Then Exit Function
                                End If

                            End If

                            ' The caption sits just below the cell's image area at rec.Top + y, in
                            ' the space taken out of y for one caption line.
                            If tPrintTemplate.bImageNames Then
                                sTitle = img0.sTitle
                                iStartLen = .MeasureString(sTitle).Width
                                If Len(sTitle) > 0 Then
                                    ' The caption font is set before measuring so the centring
                                    ' uses its width, and it stays the current font for later
                                    ' cells.
                                    .Font = ifont
                                    ' The centring offset is half the leftover width, clamped at 0
                                    ' so that a caption wider than the cell starts at the cell's
                                    ' left edge.
                                    iStartOfString = Math.Max(0, (x - .MeasureString(sTitle, CInt(x)).Width) / 2)
                                    Dim rec3 As RectangleF = New RectangleF(rec.Left + iStartOfString, rec.Top + y, x - iStartOfString, .MeasureString(sTitle).Height)
                                    .DrawString(sTitle, rec3)
                                End If
                            End If
                        End If
                    Next
                Next

                ' Marginal header and footer bricks are repeated by the printing system on every
                ' page, so they are drawn once after the grid; the printing system puts each page's
                ' number in them.
                If tPrintTemplate.bHeader Then
                    If tPrintTemplate.PageTitle <> "" Then
                        ' Every page's title gets the same page count and image total; only {0}
                        ' changes from page to page.
                        Dim sPageTitle As String = TextReplace(tPrintTemplate.PageTitle, ccount, printImages.Count)
                        PrintPageTitle(ps.Graph, fBox, sPageTitle)
                    End If
                End If


                If tPrintTemplate.bHeader Then
                    If tPrintTemplate.PageFooter <> "" Then
                        Dim sFooter As String = TextReplace(tPrintTemplate.PageFooter, ccount, printImages.Count)
                        PrintPageFooter(ps.Graph, ifont, sFooter)
                    End If
                End If
                ' Reached only when every cell was processed without a cancel or an exception.
                PrintContactSheet = True

            Catch ex As Exception
                dpEx(ex, "Printing Error", True)
            Finally
                ps.End()
                Cursor.Current = Cursors.Default
            End Try
        End With

    End Function

    Private Sub InitProgressBar(ByVal i As Int32)
    End Sub

    ''' <summary>
    ''' Updates the progress bar when one was given; with Nothing, progress updates are skipped.
    ''' </summary>
    Private Sub setProgress(ByVal i As Int32)
        If pb IsNot Nothing Then
            pb.EditValue = i
            pb.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Adds the footer as marginal bricks that the printing system repeats on each page. The text
    ''' is underlined in the caption font and drawn in blue. It is a page-number brick, so its {0}
    ''' placeholder from TextReplace becomes each page's number. AutoWidth and centre alignment
    ''' place it in the footer band.
    ''' </summary>
    Private Sub PrintPageFooter(ByVal gr As DevExpress.XtraPrinting.BrickGraphics, ByVal FooterFont As Font, ByVal sFooter As String)

        gr.Modifier = DevExpress.XtraPrinting.BrickModifier.MarginalFooter
        gr.Font = New Font(FooterFont, FontStyle.Underline)
        gr.BackColor = Color.Transparent

        Dim iStr, iCleft As Single
        iStr = gr.MeasureString(sFooter).Width
        iCleft = 0

        Dim uBox As DevExpress.XtraPrinting.PageInfoBrick
        uBox = gr.DrawPageInfo(DevExpress.XtraPrinting.PageInfo.Number, sFooter, Color.Blue, New System.Drawing.RectangleF(iCleft, 0.0!, iStr, gr.MeasureString(sFooter).Height), DevExpress.XtraPrinting.BorderSide.None)
        uBox.Alignment = DevExpress.XtraPrinting.BrickAlignment.Center
        uBox.LineAlignment = DevExpress.XtraPrinting.BrickAlignment.Center
        uBox.AutoWidth = True

        ' Logo side in document units; 300 is one inch at 1/300 inch per unit.
        Dim iHeight As Int32 = 300

        ' The logo path comes from the user's settings; if no such file exists, the footer has
        ' text only.
        Dim sLogoImage As String = GetSetting(dpLicense_Renamed.AppName, "UserInfo", "Logo", "")
        If IO.File.Exists(sLogoImage) Then
            Dim timage As dpWorkspace : timage = New dpWorkspace
            timage.Open(sLogoImage)
            ' The logo is resampled to 300 x 300 whatever its own aspect ratio.
            timage.ApplyCommand(New ResampleCommand(New System.Drawing.Size(iHeight, iHeight), ResampleMethod.BiCubic))

            Dim iBrick As DevExpress.XtraPrinting.PageImageBrick : iBrick = gr.DrawPageImage(timage.Image.GetBitmap, New RectangleF(0, 0, timage.Image.Width, timage.Image.Height), DevExpress.XtraPrinting.BorderSide.None, Color.Transparent)
            ' Far alignment puts the logo at the right end of the footer band.
            iBrick.Alignment = DevExpress.XtraPrinting.BrickAlignment.Far
            iBrick.LineAlignment = DevExpress.XtraPrinting.BrickAlignment.Center
            timage.Dispose()


        End If

    End Sub

    ''' <summary>
    ''' Expands template tokens. #DATE# becomes the long date and #USER# becomes
    ''' dpLicense_Renamed.UserName. #PAGE# becomes the {0} placeholder that page-info bricks fill
    ''' with each page's number. #PAGETOTAL# becomes the computed page count and #TOTAL# the image
    ''' count. With 2 pages, 'Page #PAGE# of #PAGETOTAL#' becomes 'Page {0} of 2'.
    ''' </summary>
    Private Function TextReplace(ByVal tString As String, ByVal iPageTotal As Int32, ByVal iCount As Int32) As String
        Dim sNew As String
        sNew = Replace(tString, "#DATE#", Format(Date.Now, "D"))
        sNew = Replace(sNew, "#USER#", dpLicense_Renamed.UserName)
        sNew = Replace(sNew, "#PAGE#", "{0}")
        sNew = Replace(sNew, "#PAGETOTAL#", Format(iPageTotal))
        sNew = Replace(sNew, "#TOTAL#", CStr(iCount))
        Return sNew
    End Function
    ''' <summary>
    ''' Adds the title as a marginal header brick repeated on each page, with the page number put in
    ''' place of {0}. The brick starts at zero width and grows through AutoWidth, centred. Its
    ''' height is the title font's line height, in the 300-dpi pixel size PrintContactSheet chose.
    ''' </summary>
    Private Sub PrintPageTitle(ByVal gr As DevExpress.XtraPrinting.BrickGraphics, ByVal TitleFont As Font, ByVal sTitle As String)

        Dim PageDateBox As DevExpress.XtraPrinting.PageInfoBrick

        ' save the title text to a temp variable
        Dim sFooter As String = sTitle

        'Save any style and alignment changes for the graphics subroutine
        gr.Font = TitleFont
        gr.Modifier = DevExpress.XtraPrinting.BrickModifier.MarginalHeader

        ' draw the box for the page info the title
        PageDateBox = gr.DrawPageInfo(DevExpress.XtraPrinting.PageInfo.Number, sFooter, Color.Black, New System.Drawing.RectangleF(0.0!, 0.0!, 0.0!, gr.Font.Height), DevExpress.XtraPrinting.BorderSide.None)

        ' align it properly
        PageDateBox.Alignment = DevExpress.XtraPrinting.BrickAlignment.Center
        PageDateBox.AutoWidth = True

    End Sub

    ''' <summary>
    ''' Returns 0, or -101 after reporting an exception through dpEx.
    ''' </summary>
    Private Function imageRender(ByVal sFileName As String, ByRef ctlImage As Atalasoft.Imaging.AtalaImage, ByVal printDC As Int32, ByVal iLeft As Int32, ByVal iTop As Int32, ByVal iWidth As Int32, ByVal iHeight As Int32) As Int32

        Try

            imageRender = 0
        Catch ex As Exception
            dpEx(ex, "Error Rendering image: " & sFileName & " to width: " & iWidth.ToString & ", height: " & iHeight.ToString, True)
            imageRender = -101
        End Try
    End Function

    ''' <summary>
    ''' Runs when the printing system starts sending the document to a printer; it reads the
    ''' PrintDocument from the event arguments.
    ''' </summary>
    Private Overloads Sub ps_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs) Handles ps.StartPrint

        Dim pd As System.Drawing.Printing.PrintDocument = e.PrintDocument

    End Sub
End Class
