' Provides image adjustment and file-type helpers built on Atalasoft dotImage. Init puts a raw
' decoder at the front of the decoder list, and EmptyImage builds a gray placeholder tagged with a
' colour profile that is loaded once from settings. The tonal routines (Levels, AutoLevels,
' AutoContrast, AutoColor) share one path: take a histogram of the image, find dark and bright cut
' points with GetLowThreshhold and GetHighThreshhold, turn them into 256-entry lookup tables
' through AutoLevelsLUT or LevelsLUT, and apply those tables to the caller's image when the
' command processes in place. WhiteBalance instead shifts channels by percentages derived from the
' histogram averages. The remaining functions sort paths by the extension that dpExt returns, or
' hand a file to an external editor.
Option Strict Off

Imports RalroMex.dpSettings
Imports RalroMex.dpWorkspace
Imports RalroMex.dpDatabase
Imports RalroMex.metadata.RegEx
Imports Microsoft.VisualBasic.Compatibility


Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging.ImageProcessing.Channels
Imports Atalasoft.Imaging.Codec


Imports Atalasoft.Imaging.WinControls


Public Class dpImaging

  ''' <summary>
  ''' Fraction of pixels allowed to fall past each cut point. GetLowThreshhold and GetHighThreshhold
  ''' clamp it to 0..1, so 0.001 means one pixel in a thousand at each end.
  ''' </summary>
  Private Const CLIP_DEFAULT As Double = 0.001
  Private Const GAMMA_DEFAULT As Double = 1.0
  ''' <summary>
  ''' Default output range from black to white. Levels reads only the colour component that matches
  ''' each plane it builds.
  ''' </summary>
  Private Shared OUT_LOW_DEFAULT As Color = Color.FromArgb(0, 0, 0)
  Private Shared OUT_HIGH_DEFAULT As Color = Color.FromArgb(255, 255, 255)
  Private Const CONTRAST_HIGH_DEFAULT As Integer = 255
  Private Const CONTRAST_LOW_DEFAULT As Integer = 0

  ''' <summary>
  ''' Registers the raw decoder when the program starts. Errors are only logged, so startup carries
  ''' on without raw support.
  ''' </summary>
  Friend Shared Sub Init()
    Try
      Dim tDecoder As New RawDecoder()
      tDecoder.HalfScale = True
      tDecoder.Interpolation = CType(1, RawInterpolationMethods)
      ' Index 0 puts this decoder ahead of every decoder already registered, so it gets the first
      ' chance to claim a file.
      RegisteredDecoders.Decoders.Insert(0, tDecoder)
      tracePrint("Registered Raw file decoder")
    Catch oEx As Exception
      dpEx(oEx, "Failed to register J2K decoder", False)
    End Try
  End Sub


  Friend Shared Function EmptyImage() As AtalaImage
    ' Static keeps the profile between calls. If loading fails it stays Nothing, so the next call
    ' tries to load it again.
    Static sRGB As ColorProfile
    Try
      If sRGB Is Nothing Then sRGB = New ColorProfile(dpSettings_Renamed.sICC_Other)
    Catch oEx As Exception
      dpEx(oEx, "Failed to set sRGB profile", False)
    End Try
    ' If no profile could be loaded, no image is built and the function falls through, returning
    ' Nothing.
    If sRGB Is Nothing Then

    Else
      Try
        ' A 100x100 32-bit image filled with gray. The profile is attached only if the constructor
        ' did not already set one.
        Dim tImage As New AtalaImage(100, 100, PixelFormat.Pixel32bppBgr, Color.Gray)
        If tImage.ColorProfile Is Nothing Then tImage.ColorProfile = sRGB
        Return tImage
      Catch oEx As Exception
        dpEx(oEx, "Unable to create empty image", False)
        Return Nothing
      End Try
    End If
  End Function

  ''' <summary>
  ''' Opens a file in an external editor. For raw files the stored preference chooses the launcher,
  ''' and bAlternate swaps it. Every path leaves iError at zero, so the result is always 0.
  ''' </summary>
  Friend Shared Function EditImage(ByVal FileName As String, ByVal iRotate As Short, ByVal bAlternate As Boolean, ByVal ImageIsRaw As Boolean) As Short
    '************ Loads a pic into Photoshop ************

    Dim bUsedOther As Boolean
    Dim bLaunchOther As Boolean = True, iStyle As Short, iError As Short
    Dim sUseOther, sEditor, sPref, sType As String
    sType = ""
    If ImageIsRaw Then sType = "RAW"
    ' The cursor is restored on both the success path and the exception path.
    Dim lastCursor As System.Windows.Forms.Cursor = fMain.Cursor
    fMain.Cursor = System.Windows.Forms.Cursors.AppStarting
    Try
      If sType = "RAW" Then
        ' The preference is read with GetSetting under the application name, with a default when
        ' none is stored.
        sPref = GetSetting(dpLicense_Renamed.AppName, "Settings", "NEFEditPref", "Photoshop")
        If bAlternate = False Then
          sUseOther = sPref
        ElseIf bAlternate = bLaunchOther Then
          If sPref = "Windows" Then sUseOther = "Photoshop"
          If sPref = "Photoshop" Then sUseOther = "Windows"
        End If
        Select Case sUseOther
          Case "Photoshop"
            sEditor = "Photoshop"
            PSUtil.PS.OpenImage(FileName, 1, iRotate, False)
            bUsedOther = True
          Case "Windows"
            sEditor = "Windows"
            RunImage(FileName, False)
            bUsedOther = True
        End Select
      End If

      ' Non-raw files, and raw files whose preference matched no Case, go to PSUtil.PS.OpenImage
      ' with the rotation.
      If Not bUsedOther Then PSUtil.PS.OpenImage(FileName, 1, iRotate, False)
      iError = 0
      fMain.Cursor = lastCursor
    Catch eX As Exception
      fMain.Cursor = lastCursor
      ' sEditor records which launcher was being tried. It is empty when the failure came before a
      ' launcher was chosen or from the fallback call, which gives the generic dpError message.
      Select Case sEditor
        Case "Photoshop"
          MsgBox("Unable to launch Photoshop or your other Photo editor. Please set their location in the Tools->Options menu.")
          iError = 0
        Case "Windows"
          MsgBox("The image you've launched is not associated with an Editor on your system. Either associate it with an editor such as Bibble or Nikon Capture 2, or if you want to launch it using a Photoshop plug-in switch your Editor preference for NEF files back to Photoshop under Tools->Options.", MsgBoxStyle.Information)
          iError = 0
        Case Else
          dpError("Unable to launch Photoshop or your other Photo editor. Please set their location in the Tools->Options menu.")
      End Select
    End Try
    Return iError
  End Function
  ''' <summary>
  ''' Returns a GDI bitmap handle made from the workspace image. Using disposes the managed Bitmap,
  ''' but the handle from GetHbitmap is a separate GDI object that the caller must release.
  ''' </summary>
  Friend Shared Function HBitmap(ByVal tWorkspace As dpWorkspace) As Integer
    Using tBitmap As System.Drawing.Bitmap = tWorkspace.Image.GetBitmap
      Return tBitmap.GetHbitmap.ToInt32()
    End Using
  End Function
  ''' <summary>
  ''' Passes cOnePercent = 1 and the other two as 0. A zero percentage makes WhiteBalance compute
  ''' all three from channel averages, so the 1 is replaced. Dampen 2 halves the correction.
  ''' </summary>
  Friend Shared Function AutoWB(ByRef tImage As AtalaImage) As Integer
    WhiteBalance(tImage, 1, 0, 0, 2)
  End Function

  ''' <summary>
  ''' tImage is ByRef because the 24-bit conversion may swap in a new image object. If the
  ''' conversion fails, it is logged and the histogram is taken from the unconverted image.
  ''' </summary>
  Private Shared Function WhiteBalance(ByRef tImage As AtalaImage, Optional ByVal cOnePercent As Double = 0, Optional ByVal cTwoPercent As Double = 0, Optional ByVal cThreePercent As Double = 0, Optional ByVal Dampen As Double = 2) As Integer


    Try
      Select Case tImage.PixelFormat
        Case PixelFormat.Pixel32bppBgr
          ' 32-bit BGR images are converted to 24-bit first. When the command does not process in
          ' place, its result is cloned into tImage and the temporary image is disposed.
          Dim convPix As New Atalasoft.Imaging.ImageProcessing.ChangePixelFormatCommand(PixelFormat.Pixel24bppBgr)
          If convPix.InPlaceProcessing Then
            convPix.ApplyToImage(tImage)
          Else
            Dim tImage2 As Atalasoft.Imaging.AtalaImage = convPix.ApplyToImage(tImage)
            tImage = tImage2.Clone
            tImage2.Dispose()
          End If

      End Select
    Catch oEx As Exception
      dpEx(oEx, "Failed to convert image to 24-bit", False)
    End Try

    'Get red, green and blue histograms 
    Dim tHistogram As New Atalasoft.Imaging.ImageProcessing.Histogram(tImage)
    ' The channel indices follow the storage order of the pixel format. For the BGR formats the
    ' rest of this class treats index 0 as blue.
    Dim oneHistogram() As Integer = tHistogram.GetChannelHistogram(0)
    Dim twoHistogram() As Integer = tHistogram.GetChannelHistogram(1)
    Dim threeHistogram() As Integer = tHistogram.GetChannelHistogram(2)

    Dim oneAvg As Integer = dpAverage(oneHistogram)
    Dim twoAvg As Integer = dpAverage(twoHistogram)
    Dim threeAvg As Integer = dpAverage(threeHistogram)

    ' If any one percentage is zero, all three are recomputed. Example with Dampen 2, oneAvg 100
    ' and threeAvg 120: cThreePercent = 100*(20/100/2) = 10 and cOnePercent = 100*(-20/120/2) ≈
    ' -8.33. The middle channel is left at 0.
    If cThreePercent = 0 OrElse cTwoPercent = 0 OrElse cOnePercent = 0 Then
      ' After the conversion above this branch handles BGR images. Any other format takes the Else
      ' branch, which swaps the two outer channels in the formulas.
      If tImage.PixelFormat = PixelFormat.Pixel24bppBgr Or tImage.PixelFormat = PixelFormat.Pixel32bppBgr Then
        cThreePercent = 100 * ((threeAvg - oneAvg) / oneAvg / Dampen)
        cTwoPercent = 0
        cOnePercent = 100 * ((oneAvg - threeAvg) / threeAvg / Dampen)
      Else
        cOnePercent = 100 * ((threeAvg - oneAvg) / oneAvg / Dampen)
        cTwoPercent = 0
        cThreePercent = 100 * ((oneAvg - threeAvg) / threeAvg / Dampen)
      End If
    End If

    Dim redCorrection As AdjustChannelCommand = New AdjustChannelCommand( _
                  True, _
                  cOnePercent, cTwoPercent, cThreePercent)


    Try
      ' The correction is applied only when the command works in place. Otherwise the image is
      ' left unchanged and a message box is shown.
      If redCorrection.InPlaceProcessing = True Then
        redCorrection.ApplyToImage(tImage)
      Else
        MsgBox("NOT INPLACE!")
      End If
    Catch oEx As Exception
      dpEx(oEx, "Failed applying channel command", False)
    End Try
  End Function

  ''' <summary>
  ''' Sets the contrast limits
  ''' </summary>
  ''' <param name="tImage">image to adjust</param>
  ''' <param name="Clip">Amount image is clipped</param>
  ''' <param name="Gamma">value for gamma</param>
  ''' <remarks></remarks>
  Friend Shared Sub AutoLevels(ByVal tImage As AtalaImage, Optional ByVal Clip As Double = CLIP_DEFAULT, _
          Optional ByVal Gamma As Double = GAMMA_DEFAULT)
    ' Stretches each channel separately over the full black-to-white range.
    Levels(tImage, OUT_LOW_DEFAULT, OUT_HIGH_DEFAULT, Clip, Gamma)
  End Sub

  ''' <summary>
  ''' Sets the contrast levels
  ''' </summary>
  ''' <param name="tImage">image to adjust</param>
  ''' <param name="Out_Low">Output contrast minimum</param>
  ''' <param name="Out_High">Output contrast maximum</param>
  ''' <param name="Clip">Amount image is clipped</param>
  ''' <param name="Gamma">value for gamma</param>
  ''' <remarks></remarks>
  Friend Shared Sub Levels(ByVal tImage As AtalaImage, ByVal Out_Low As Color, ByVal Out_High As Color, _
  Optional ByVal Clip As Double = CLIP_DEFAULT, Optional ByVal Gamma As Double = GAMMA_DEFAULT)

    ' Each channel gets its own table built from its own histogram, so channels are stretched
    ' independently and the colour balance can change. The B, G and R parts of Out_Low and
    ' Out_High are picked to match the BGR channel order. CMYK ignores them and uses 0..255.
    Dim tCmd As ApplyLutCommand
    ' Four slots, enough for the CMYK case. The other formats fill fewer.
    Dim intData(3)() As Integer
    Dim tHisto As Atalasoft.Imaging.ImageProcessing.Histogram = New Atalasoft.Imaging.ImageProcessing.Histogram(tImage)
    Dim bytData(3)() As Byte

    Select Case tImage.PixelFormat
      Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscale 'gray
        intData(0) = tHisto.GetChannelHistogram(0)
        bytData(0) = AutoLevelsLUT(intData(0), Clip, Out_Low.G, Out_High.G, Gamma)
        tCmd = New ApplyLutCommand(bytData(0))
      Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
        intData(0) = tHisto.GetChannelHistogram(0)
        intData(1) = tHisto.GetChannelHistogram(1)
        intData(2) = tHisto.GetChannelHistogram(2)
        bytData(0) = AutoLevelsLUT(intData(0), Clip, Out_Low.B, Out_High.B, Gamma)
        bytData(1) = AutoLevelsLUT(intData(1), Clip, Out_Low.G, Out_High.G, Gamma)
        bytData(2) = AutoLevelsLUT(intData(2), Clip, Out_Low.R, Out_High.R, Gamma)
        tCmd = New ApplyLutCommand(bytData(0), bytData(1), bytData(2))
      Case PixelFormat.Pixel32bppCmyk
        intData(0) = tHisto.GetChannelHistogram(0)
        intData(1) = tHisto.GetChannelHistogram(1)
        intData(2) = tHisto.GetChannelHistogram(2)
        intData(3) = tHisto.GetChannelHistogram(3)
        bytData(0) = AutoLevelsLUT(intData(0), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
        bytData(1) = AutoLevelsLUT(intData(1), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
        bytData(2) = AutoLevelsLUT(intData(2), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
        bytData(3) = AutoLevelsLUT(intData(3), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)

        tCmd = New ApplyLutCommand(bytData(0), bytData(1), bytData(2), bytData(3))

      ' Formats not listed above are left unchanged.
      Case Else
        Exit Sub
    End Select

    Try
      If tCmd.InPlaceProcessing = True Then
        tCmd.ApplyToImage(tImage)
      Else
        MsgBox("Doesn't run in place")
      End If
    Catch oEx As Exception
      dpEx(oEx, "Failed to remap LUTs for AutoLevels", False)
    End Try
  End Sub

  ''' <summary>
  ''' Performs autocontrast on the image
  ''' </summary>
  ''' <param name="tImage">image to adjust</param>
  ''' <param name="Out_Low">Output contrast minimum</param>
  ''' <param name="Out_High">Output contrast maximum</param>
  ''' <param name="Clip">Amount image is clipped</param>
  ''' <param name="Gamma">value for gamma</param>
  ''' <remarks></remarks>
  Friend Shared Sub AutoContrast(ByVal tImage As AtalaImage, Optional ByVal Clip As Double = CLIP_DEFAULT, _
          Optional ByVal Out_Low As Integer = CONTRAST_LOW_DEFAULT, Optional ByVal Out_High As Integer = CONTRAST_HIGH_DEFAULT, _
          Optional ByVal Gamma As Double = GAMMA_DEFAULT)

    ' Builds one table from the brightness histogram, or from the only channel for grayscale, and
    ' applies that same table to every channel. For a format not listed below tCmd stays Nothing,
    ' the property access throws, and the catch logs it without changing the image.
    Dim tCmd As ApplyLutCommand = Nothing
    Dim intData() As Integer
    Dim tHisto As Atalasoft.Imaging.ImageProcessing.Histogram = New Atalasoft.Imaging.ImageProcessing.Histogram(tImage)
    Dim bytData() As Byte

    Try
      Select Case tImage.PixelFormat
        Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscale
          intData = tHisto.GetChannelHistogram(0)
        Case Else
          intData = tHisto.GetBrightnessHistogram()
      End Select
    Catch oEx As Exception
      dpEx(oEx, "Failed to get brightness histogram", False)
      Exit Sub
    End Try
    bytData = AutoLevelsLUT(intData, Clip, Out_Low, Out_High, Gamma)

    Try
      Select Case tImage.PixelFormat
        Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscale
          tCmd = New ApplyLutCommand(bytData)
        Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
          tCmd = New ApplyLutCommand(bytData, bytData, bytData)
        Case PixelFormat.Pixel32bppCmyk
          tCmd = New ApplyLutCommand(bytData, bytData, bytData, bytData)
      End Select

      If tCmd.InPlaceProcessing = True Then
        tCmd.ApplyToImage(tImage)
      Else
        MsgBox("Runs in place")
      End If
    Catch oEx As Exception
      dpEx(oEx, "Failed to remap LUTs for AutoLevels", False)
    End Try
  End Sub

  ''' <summary>
  ''' Sets the contrast limits
  ''' </summary>
  ''' <param name="tImage">image to adjust</param>
  ''' <param name="Clip">Amount image is clipped</param>
  ''' <remarks></remarks>
  Friend Shared Sub AutoColor(ByVal tImage As AtalaImage, Optional ByVal Clip As Double = CLIP_DEFAULT)
    ' Sets black and white points from the average colour of the darkest and brightest pixels. It
    ' then stretches each channel linearly between those averages.
    Dim tCmd As ApplyLutCommand = Nothing
    Dim tHisto As Atalasoft.Imaging.ImageProcessing.Histogram = New Atalasoft.Imaging.ImageProcessing.Histogram(tImage)
    Dim intBrightData() As Integer, intChannelData()() As Integer
    Dim bytData()() As Byte, t As Integer, u As Integer

    Try
      Select Case tImage.PixelFormat
        Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscale
          MsgBox("Autocolor is not supported for Grayscale images--nothing to color--use AutoContrast instead.")
          Exit Sub
        Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
          intBrightData = tHisto.GetBrightnessHistogram()
        Case PixelFormat.Pixel32bppCmyk
          MsgBox("Need Brightness histogram & CMYK Pixel color support to do AutoColor for CMYK")
          Exit Sub
        Case Else
          MsgBox("AutoColor is only supported for continuous tone images.")
          Exit Sub
      End Select
    Catch oEx As Exception
      dpEx(oEx, "Failed to get brightness histogram", False)
      MsgBox("Autocolor is not supported for this image because BrightnessHistogram is not available.", MsgBoxStyle.Exclamation)
      Exit Sub
    End Try

    ' Brightness cut points found from the clip fraction. The pixel scan below compares each pixel
    ' against them.
    Dim lowVal As Integer = GetLowThreshhold(intBrightData, Clip)
    Dim highVal As Integer = GetHighThreshhold(intBrightData, Clip)
    Dim totalLowRGB(2) As Integer, totalHighRGB(2) As Integer, lowCount As Integer, highCount As Integer
    ' Visits every pixel through GetPixelColor and rounds a 0.3/0.59/0.11 weighted brightness. A
    ' pixel counts as dark when it lies within 1 of lowVal, and as bright only when it equals
    ' highVal exactly.
    For t = 0 To tImage.Width - 1
      For u = 0 To tImage.Height - 1
        Dim tColor As Color = tImage.GetPixelColor(t, u)
        Dim Brightness As Double = Math.Round(CDbl((tColor.R * 0.3)) + CDbl((tColor.G * 0.59)) + CDbl((tColor.B * 0.11)))

        If Math.Abs(Brightness - lowVal) <= 1 Then
          totalLowRGB(0) = totalLowRGB(0) + tColor.B
          totalLowRGB(1) = totalLowRGB(1) + tColor.G
          totalLowRGB(2) = totalLowRGB(2) + tColor.R
          lowCount = lowCount + 1
        End If
        If Brightness = highVal Then
          totalHighRGB(0) = totalHighRGB(0) + tColor.B
          totalHighRGB(1) = totalHighRGB(1) + tColor.G
          totalHighRGB(2) = totalHighRGB(2) + tColor.R
          highCount = highCount + 1
        End If

      Next
    Next
    ' Integer division by a zero count throws, so an image with no pixel at the high threshold
    ' is left as it is.
    If highCount = 0 Then Exit Sub
    ' Per-channel average with integer division. Example: dark pixels (10,20,30) and (12,22,32)
    ' give (11,21,31).
    Dim lowestPixel As Color = System.Drawing.Color.FromArgb(totalLowRGB(2) \ lowCount, totalLowRGB(1) \ lowCount, totalLowRGB(0) \ lowCount)
    Dim highestPixel As Color = System.Drawing.Color.FromArgb(totalHighRGB(2) \ highCount, totalHighRGB(1) \ highCount, totalHighRGB(0) \ highCount)

    ReDim bytData(3), intChannelData(3)

    Dim gamma1 As Double = CalculateGamma(lowestPixel.R, highestPixel.R)
    Dim gamma2 As Double = CalculateGamma(lowestPixel.G, highestPixel.G)
    Dim gamma3 As Double = CalculateGamma(lowestPixel.B, highestPixel.B)

    Try
      Select Case tImage.PixelFormat
        Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
          intChannelData(0) = tHisto.GetChannelHistogram(0)
          intChannelData(1) = tHisto.GetChannelHistogram(1)
          intChannelData(2) = tHisto.GetChannelHistogram(2)
          ' Each channel maps its dark average to 0 and its bright average to 255. Example: blue
          ' averages 20 and 220, input 120 gives (100/200) = 0.5, and Math.Round(127.5 + 0.5) =
          ' 128.
          bytData(0) = LevelsLUT(intChannelData(0), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, 1.0, lowestPixel.B, highestPixel.B)
          bytData(1) = LevelsLUT(intChannelData(1), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, 1.0, lowestPixel.G, highestPixel.G)
          bytData(2) = LevelsLUT(intChannelData(2), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, 1.0, lowestPixel.R, highestPixel.R)
        Case PixelFormat.Pixel32bppCmyk
          intChannelData(0) = tHisto.GetChannelHistogram(0)
          intChannelData(1) = tHisto.GetChannelHistogram(1)
          intChannelData(2) = tHisto.GetChannelHistogram(2)
          intChannelData(3) = tHisto.GetChannelHistogram(3)
          bytData(0) = LevelsLUT(intChannelData(0), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, 1.0, lowestPixel.B, highestPixel.B)
          bytData(1) = LevelsLUT(intChannelData(1), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, 1.0, lowestPixel.G, highestPixel.G)
          bytData(2) = LevelsLUT(intChannelData(2), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, 1.0, lowestPixel.R, highestPixel.R)
          bytData(3) = LevelsLUT(intChannelData(2), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, 1.0, lowestPixel.G, highestPixel.G)

      End Select
    Catch oEx As Exception
      dpEx(oEx, "Failed to get brightness histogram", False)
      Exit Sub
    End Try

    Try
      Select Case tImage.PixelFormat
        Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
          tCmd = New ApplyLutCommand(bytData(0), bytData(1), bytData(2))
        Case PixelFormat.Pixel32bppCmyk
          tCmd = New ApplyLutCommand(bytData(0), bytData(1), bytData(2), bytData(3))
      End Select


      If tCmd.InPlaceProcessing = True Then
        tCmd.ApplyToImage(tImage)
      Else
        MsgBox("Runs in place")
      End If
    Catch oEx As Exception
      dpEx(oEx, "Failed to remap LUTs for AutoLevels", False)
    End Try
  End Sub

  ''' <summary>
  ''' When both cut points land on the same bin, for example in a single-tone image, an identity
  ''' table is returned. This also keeps LevelsLUT from dividing by zero.
  ''' </summary>
  Private Shared Function AutoLevelsLUT(ByVal Channel() As Integer, ByVal Clip As Double, ByVal Out_Low As Integer, ByVal Out_High As Integer, ByVal Gamma As Double) As Byte()
    Dim threshMin As Integer = GetLowThreshhold(Channel, Clip)
    Dim threshMax As Integer = GetHighThreshhold(Channel, Clip)
    If threshMin = threshMax Then
      Dim tArray(255) As Byte, t As Integer
      For t = 0 To CONTRAST_HIGH_DEFAULT
        tArray(t) = CByte(t)
      Next
      Return tArray
    Else
      Return LevelsLUT(Channel, Out_Low, Out_High, Gamma, threshMin, threshMax)
    End If
  End Function

  'this uses LEVELS terminology so the calls to this function are the same for autolevels and autocolor
  Private Shared Function LevelsLUT(ByVal Channel() As Integer, ByVal Out_Low As Integer, ByVal Out_High As Integer, ByVal Gamma As Double, _
      ByVal clipMin As Integer, ByVal clipMax As Integer) As Byte()
    'for bright white/dark black image areas, we're taking extremes and using them to normalize
    'contrast, and removing the extremes from the mean brightness calculation
    Dim retVal(255) As Byte

    Dim cnt As Integer = 0
    Try
      For t As Integer = 0 To CONTRAST_HIGH_DEFAULT
        ' Inputs at or below clipMin become Out_Low, and inputs at or above clipMax become
        ' Out_High. Inputs between them are scaled to 0..255, not to Out_Low..Out_High.
        If t <= clipMin Then 'reduces the input image to a high contrast image, maximizes the contrast
          retVal(t) = CType(Out_Low, Byte)
        ElseIf t >= clipMax Then
          retVal(t) = CType(Out_High, Byte)
        Else
          'in  - Input image normally a value between 0 and 255. 
          'Low - Black input level 
          'High - White input level: when the input exceeds this value the output is saturated
          'low and high clip the input.
          'Gamma - apply to the function, gamma = 1 is linear change, gamma != 1 is non-linear
          Dim temp As Double = CDbl(t - clipMin) / CDbl(clipMax - clipMin)
          Dim temp2 As Double
          If Gamma <> 0 Then
            ' The exponent is 1/Gamma, so Gamma above 1 brightens the midtones. Example: Gamma 2
            ' and temp 0.25 give 0.5, and then 0.5*255 + 0.5 = 128. A Gamma of 0 is treated as
            ' linear.
            temp2 = temp ^ (1 / Gamma)

          Else
            temp2 = temp
          End If
          ' Adding 0.5 before Math.Round pushes results half a level higher.
          retVal(t) = CType(Math.Round((temp2 * CONTRAST_HIGH_DEFAULT) + 0.5), Byte)
        End If
      Next
      Return retVal
    Catch oEx As Exception
      ' On failure the error is logged and the function returns Nothing.
      dpEx(oEx, "Failed to calculate LUT for AutoLevels", False)
      Exit Function
    End Try
  End Function

  ''' <summary>
  ''' Adds bins from the dark end and returns the first bin where the running count passes
  ''' total*Clip. Example: 1000 pixels and Clip 0.001 give the first bin whose running count exceeds
  ''' 1. An all-zero histogram never passes and returns 0.
  ''' </summary>
  Private Shared Function GetLowThreshhold(ByVal Channel() As Integer, ByVal Clip As Double) As Integer
    Clip = Clamp(Clip, 0, 1)
    Dim totalPixels As Integer
    For t As Integer = 0 To Channel.Length - 1
      totalPixels += Channel(t)
    Next
    Dim threshVal As Integer = 0
    Dim lowPixels As Integer
    For t As Integer = 0 To Channel.Length - 1
      lowPixels += Channel(t)
      If lowPixels > totalPixels * Clip Then
        threshVal = t
        Exit For
      End If
    Next
    Return threshVal
  End Function

  ''' <summary>
  ''' Mirror of GetLowThreshhold, counting down from the bright end. An all-zero histogram returns
  ''' 0, so both cut points match and AutoLevelsLUT returns the identity table.
  ''' </summary>
  Private Shared Function GetHighThreshhold(ByVal channel() As Integer, ByVal Clip As Double) As Integer
    Clip = Clamp(Clip, 0, 1)
    Dim totalPixels As Integer
    For t As Integer = 0 To channel.Length - 1
      totalPixels += channel(t)
    Next
    Dim threshVal As Integer
    Dim highPixels As Integer
    For t As Integer = channel.Length - 1 To 0 Step -1
      highPixels += channel(t)
      If highPixels > totalPixels * Clip Then
        threshVal = t
        Exit For
      End If
    Next
    Return threshVal
  End Function

  ''' <summary>
  ''' The parameters are Object, so the arithmetic is late-bound under Option Strict Off.
  ''' -1.4427*ln(z1) equals -log2(z1), clamped to 0.1..10. Example: Low 20 and High 220 give
  ''' avgPixVal 100 and z1 0.4, so gamma ≈ 1.32.
  ''' </summary>
  Private Shared Function CalculateGamma(ByVal LowValue As Object, ByVal HighValue As Object) As Double
    Dim avgPixVal As Double = CDbl((HighValue - LowValue) / 2)
    Dim z1 As Double = (avgPixVal - LowValue) / (HighValue - LowValue)
    Dim cGamma As Double
    Try
      cGamma = Clamp(-1.4427 * Math.Log(z1), 0.1, 10.0)
    Catch oEx As Exception
      cGamma = 1
    End Try
    Return cGamma
  End Function

  Private Shared Function Clamp(ByVal InputVariable As Double, ByVal Minimum As Double, ByVal Maximum As Double) As Double
    If InputVariable < Minimum Then
      Return Minimum
    ElseIf InputVariable > Maximum Then
      Return Maximum
    Else
      Return InputVariable
    End If
  End Function

  ''' <summary>
  ''' Sets the memory mapping mode for dotImage
  ''' Memory mapping allows images of any buildable size to be created.
  ''' </summary>
  ''' <param name="bOn">True turns memory mapping to on and false turns it off.</param>
  ''' <remarks></remarks>
  Public Shared Sub SetMemoryMap(ByVal bOn As Boolean)
    Try
      ' Memory mapping is changed only when dpIsGALNORIA returns True. Otherwise the current
      ' setting stays.
      If dpIsGALNORIA() Then
        If bOn Then
          Atalasoft.Imaging.ImageMemory.EnableMemoryFileMapping = True
          Atalasoft.Imaging.ImageMemory.MemoryMapThreshold = 100000
        Else
          Atalasoft.Imaging.ImageMemory.EnableMemoryFileMapping = False
        End If
      End If
    Catch oEx As Exception
      dpEx(oEx, "Failure setting memory map to on in dotImage", False)
    End Try
  End Sub

  ''' <summary>
  ''' Case-insensitive test of the extension from dpExt. Three extensions count as JPEG.
  ''' </summary>
  Public Shared Function IsJPEG(ByVal sFileName As String) As Boolean
    Select Case LCase(dpExt(sFileName))
      Case "jpg"
        Return True
      Case "cmp"
        Return True
      Case "ofl"
        Return True
      Case Else
        Return False
    End Select
  End Function

  Public Shared Function IsCRW(ByVal sImageName As String) As Boolean
    If LCase(dpExt(sImageName)) = "crw" OrElse LCase(dpExt(sImageName)) = "cr2" Then Return True
    Return False
  End Function

  ''' <summary>
  ''' crw and cr2 are matched in any case through IsCRW. The Select below compares the extension
  ''' without LCase, so the other raw extensions match only in lower case. Plain tif also counts as
  ''' raw here.
  ''' </summary>
  Public Shared Function IsRawPath(ByVal sImagename As String) As Boolean
    If IsCRW(sImagename) Then Return True

    Select Case dpExt(sImagename)
      Case "nef", "raf", "orf", "mrw", "dcr", "mos", "cr2", "dng", "tif"
        Return True
      Case "crw"
        Return True
      Case Else
        Return False
    End Select
  End Function

  Public Shared Function IsPSD(ByVal sImageName As String) As Boolean
    If LCase(dpExt(sImageName)) = "psd" Then Return True
    Return False
  End Function

  ''' <summary>
  ''' Sorts a path into three groups: dp_image for listed image extensions, dp_show for documents
  ''' and video, and dp_ignore for sidecar or audio files, empty paths and any extension not listed.
  ''' </summary>
  Friend Shared Function IsImageFile(ByRef sPathName As String) As imgCode.eImageType
    If sPathName = "" Then Return imgCode.eImageType.dp_ignore
    Dim ext As String = dpExt(sPathName)
    Select Case LCase(ext)
      Case "jpg", "png", "pcx", "cmp", "pcd", "tif", "tiff", "psd", "nef", "bmp", "pcs", "crw", "cr2", "gif", "wmf", "emf", "tga", "wbmp", "jp2", "j2k", "cal", "srf", "cr2", "dcr", "tla", "ofl"
        Return imgCode.eImageType.dp_image
      Case "raf", "erf", "dng"
        Return imgCode.eImageType.dp_image
      Case "thm", "ndf", "wav"
        Return imgCode.eImageType.dp_ignore
      Case "stn", "pdf", "avi", "mov"
        Return imgCode.eImageType.dp_show
      Case Else
        If dpLicense_Renamed.UserName = "Jane Q. Sample" Then
        End If
        Return imgCode.eImageType.dp_ignore
    End Select


  End Function

End Class
