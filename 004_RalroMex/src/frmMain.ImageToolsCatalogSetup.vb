#Region "Imports"
Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Imports RalroMex.My.Resources
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.Vbe.Interop

Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors

Imports RalroMex.GlobalID

Imports SD1


Imports xcore_common

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.btnNameAZ.Tag = 2
        Me.btnNameZA.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnNameZA.Caption = "Name (Z-A)"
        Me.btnNameZA.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnNameZA.GroupIndex = 3
        Me.btnNameZA.Id = 53
        Me.btnNameZA.ImageIndex = 75
        Me.btnNameZA.Name = "btnNameZA"
        Me.btnNameZA.Tag = 3
        Me.btnSortPriority.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortPriority.Caption = "Sort by Priority (uses Catalog)"
        Me.btnSortPriority.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnSortPriority.GroupIndex = 3
        Me.btnSortPriority.Id = 218
        Me.btnSortPriority.Name = "btnSortPriority"
        Me.btnSortPriority.Tag = 6
        Me.btnSortCaptureDate.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortCaptureDate.Caption = "Sort by Capture Date (uses Catalog)"
        Me.btnSortCaptureDate.CategoryGuid = New System.Guid("6aa738dc-db5b-4871-b328-280f441d924a")
        Me.btnSortCaptureDate.GroupIndex = 3
        Me.btnSortCaptureDate.Id = 219
        Me.btnSortCaptureDate.Name = "btnSortCaptureDate"
        Me.btnSortCaptureDate.Tag = 4
        Me.btnViewJPEGRAW.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnViewJPEGRAW.Caption = "Group JPEG+RAW Together"
        Me.btnViewJPEGRAW.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnViewJPEGRAW.Id = 235
        Me.btnViewJPEGRAW.Name = "btnViewJPEGRAW"
        Me.btnToolbar.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnToolbar.Caption = "Toolbar"
        Me.btnToolbar.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnToolbar.Description = "Show or Hide the RalroMex Toolbar"
        Me.btnToolbar.Down = True
        Me.btnToolbar.Id = 38
        Me.btnToolbar.Name = "btnToolbar"
        Me.btnToolbar.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        Me.subLightTableStyle.Caption = "Light Table Style"
        Me.subLightTableStyle.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subLightTableStyle.Id = 41
        Me.subLightTableStyle.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableStyle5x4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableStyle4x3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableStyle2x2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableStyle5x3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableStyle4x2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableStyleThumbnails), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableStylePano), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableStyleFixed200, True)})
        Me.subLightTableStyle.Name = "subLightTableStyle"
        Me.btnLightTableStyle5x4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableStyle5x4.Caption = "Slide Sheet (5x4)"
        Me.btnLightTableStyle5x4.CategoryGuid = New System.Guid("72bac612-4976-466e-90bd-fb02c5c6f1f2")
        Me.btnLightTableStyle5x4.Down = True
        Me.btnLightTableStyle5x4.GroupIndex = 5
        Me.btnLightTableStyle5x4.Id = 42
        Me.btnLightTableStyle5x4.Name = "btnLightTableStyle5x4"
        Me.btnLightTableStyle5x4.Tag = 0
        Me.btnLightTableStyle4x3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableStyle4x3.Caption = "Wide Slides (4x3)"
        Me.btnLightTableStyle4x3.CategoryGuid = New System.Guid("72bac612-4976-466e-90bd-fb02c5c6f1f2")
        Me.btnLightTableStyle4x3.GroupIndex = 5
        Me.btnLightTableStyle4x3.Id = 43
        Me.btnLightTableStyle4x3.Name = "btnLightTableStyle4x3"
        Me.btnLightTableStyle4x3.Tag = 1
        Me.btnLightTableStyle2x2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableStyle2x2.Caption = "Submission (2x2)"
        Me.btnLightTableStyle2x2.CategoryGuid = New System.Guid("72bac612-4976-466e-90bd-fb02c5c6f1f2")
        Me.btnLightTableStyle2x2.GroupIndex = 5
        Me.btnLightTableStyle2x2.Id = 44
        Me.btnLightTableStyle2x2.Name = "btnLightTableStyle2x2"
        Me.btnLightTableStyle2x2.Tag = 2
        Me.btnLightTableStyle5x3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableStyle5x3.Caption = "Vertical Slides (5x3)"
        Me.btnLightTableStyle5x3.CategoryGuid = New System.Guid("72bac612-4976-466e-90bd-fb02c5c6f1f2")
        Me.btnLightTableStyle5x3.GroupIndex = 5
        Me.btnLightTableStyle5x3.Id = 46
        Me.btnLightTableStyle5x3.Name = "btnLightTableStyle5x3"
        Me.btnLightTableStyle5x3.Tag = 4
        Me.btnLightTableStyle4x2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableStyle4x2.Caption = "Wide Vertical Slides (4x2)"
        Me.btnLightTableStyle4x2.CategoryGuid = New System.Guid("72bac612-4976-466e-90bd-fb02c5c6f1f2")
        Me.btnLightTableStyle4x2.GroupIndex = 5
        Me.btnLightTableStyle4x2.Id = 47
        Me.btnLightTableStyle4x2.Name = "btnLightTableStyle4x2"
        Me.btnLightTableStyle4x2.Tag = 5
        Me.btnLightTableStyleThumbnails.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableStyleThumbnails.Caption = "Thumbnails (max number of images)"
        Me.btnLightTableStyleThumbnails.CategoryGuid = New System.Guid("72bac612-4976-466e-90bd-fb02c5c6f1f2")
        Me.btnLightTableStyleThumbnails.GroupIndex = 5
        Me.btnLightTableStyleThumbnails.Id = 48
        Me.btnLightTableStyleThumbnails.Name = "btnLightTableStyleThumbnails"
        Me.btnLightTableStyleThumbnails.Tag = 6
        Me.btnLightTableStylePano.Caption = "Panoramic Images"
        Me.btnLightTableStylePano.CategoryGuid = New System.Guid("72bac612-4976-466e-90bd-fb02c5c6f1f2")
        Me.btnLightTableStylePano.Id = 169
        Me.btnLightTableStylePano.Name = "btnLightTableStylePano"
        Me.btnLightTableStylePano.Tag = 7
        Me.btnLightTableStyleFixed200.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableStyleFixed200.Caption = "200 pixel fixed size"
        Me.btnLightTableStyleFixed200.CategoryGuid = New System.Guid("72bac612-4976-466e-90bd-fb02c5c6f1f2")
        Me.btnLightTableStyleFixed200.Id = 237
        Me.btnLightTableStyleFixed200.Name = "btnLightTableStyleFixed200"
        Me.btnLightTableStyleFixed200.Tag = 8
        Me.subThumbnailCaptions.Caption = "Thumbnail Captions"
        Me.subThumbnailCaptions.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subThumbnailCaptions.Id = 55
        Me.subThumbnailCaptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableCaption1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableCaption2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableCaption3)})
        Me.subThumbnailCaptions.Name = "subThumbnailCaptions"
        Me.btnLightTableCaption1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableCaption1.Caption = "1 line (Title)"
        Me.btnLightTableCaption1.CategoryGuid = New System.Guid("9ffd6b2c-00ce-4f3f-a765-60340dfdea84")
        Me.btnLightTableCaption1.Down = True
        Me.btnLightTableCaption1.GroupIndex = 6
        Me.btnLightTableCaption1.Id = 56
        Me.btnLightTableCaption1.Name = "btnLightTableCaption1"
        Me.btnLightTableCaption1.Tag = 1
        Me.btnLightTableCaption2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableCaption2.Caption = "2 lines (Title && Date)"
        Me.btnLightTableCaption2.CategoryGuid = New System.Guid("9ffd6b2c-00ce-4f3f-a765-60340dfdea84")
        Me.btnLightTableCaption2.GroupIndex = 6
        Me.btnLightTableCaption2.Id = 57
        Me.btnLightTableCaption2.Name = "btnLightTableCaption2"
        Me.btnLightTableCaption2.Tag = 2
        Me.btnLightTableCaption3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableCaption3.Caption = "3 lines (Title, Date && Size)"
        Me.btnLightTableCaption3.CategoryGuid = New System.Guid("9ffd6b2c-00ce-4f3f-a765-60340dfdea84")
        Me.btnLightTableCaption3.GroupIndex = 6
        Me.btnLightTableCaption3.Id = 58
        Me.btnLightTableCaption3.Name = "btnLightTableCaption3"
        Me.btnLightTableCaption3.Tag = 3
        Me.subLightTableLook.Caption = "Light Table Look"
        Me.subLightTableLook.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subLightTableLook.Id = 60
        Me.subLightTableLook.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLookPlain), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLook3D), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLookSlides)})
        Me.subLightTableLook.Name = "subLightTableLook"
        Me.btnLightTableLookPlain.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLookPlain.Caption = "Plain"
        Me.btnLightTableLookPlain.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLookPlain.GroupIndex = 7
        Me.btnLightTableLookPlain.Id = 61
        Me.btnLightTableLookPlain.Name = "btnLightTableLookPlain"
        Me.btnLightTableLookPlain.Tag = 0
        Me.btnLightTableLook3D.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLook3D.Caption = "3-d "
        Me.btnLightTableLook3D.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLook3D.Down = True
        Me.btnLightTableLook3D.GroupIndex = 7
        Me.btnLightTableLook3D.Id = 62
        Me.btnLightTableLook3D.Name = "btnLightTableLook3D"
        Me.btnLightTableLook3D.Tag = 1
        Me.btnLightTableLookSlides.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLookSlides.Caption = "Slides"
        Me.btnLightTableLookSlides.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLookSlides.GroupIndex = 7
        Me.btnLightTableLookSlides.Id = 63
        Me.btnLightTableLookSlides.Name = "btnLightTableLookSlides"
        Me.btnLightTableLookSlides.Tag = 2
        Me.btnViewRefresh.Caption = "Refresh"
        Me.btnViewRefresh.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnViewRefresh.Id = 242
        Me.btnViewRefresh.Name = "btnViewRefresh"
        Me.subImage.Caption = "&Image"
        Me.subImage.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subImage.Id = 65
        Me.subImage.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.subPriority), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecordEvent), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowHistogram, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEdit, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageAlternateEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRaw), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawAlernate), New DevExpress.XtraBars.LinkPersistInfo(Me.btnViewSlideshow, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRenameImage), New DevExpress.XtraBars.LinkPersistInfo(Me.subRotatePreview, True), New DevExpress.XtraBars.LinkPersistInfo(Me.subLosslessJPEGtransforms), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImagePropertiesEXIF, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImagePropertiesIPTC), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImagePropertiesBatch), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMailImages, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSetAsWallpaper), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageDeleteRaw, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowPreviewwithonly4stopsofLight), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecreateThumbnail)})
        Me.subImage.Name = "subImage"
        Me.btnRecordEvent.Caption = "Log Event for Image(s)"
        Me.btnRecordEvent.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnRecordEvent.Id = 213
        Me.btnRecordEvent.Name = "btnRecordEvent"
        Me.btnShowHistogram.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnShowHistogram.Caption = "Show Histogram..."
        Me.btnShowHistogram.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnShowHistogram.Glyph = CType(resources.GetObject("btnShowHistogram.Glyph"), System.Drawing.Image)
        Me.btnShowHistogram.Id = 73
        Me.btnShowHistogram.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H)
        Me.btnShowHistogram.Name = "btnShowHistogram"
        Me.btnImageAlternateEdit.Caption = "Edit Image (using Alternate Editor)..."
        Me.btnImageAlternateEdit.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnImageAlternateEdit.Id = 211
        Me.btnImageAlternateEdit.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.E)
        Me.btnImageAlternateEdit.Name = "btnImageAlternateEdit"
        Me.btnImageEditRaw.Caption = "Edit Raw Version of Image..."
        Me.btnImageEditRaw.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnImageEditRaw.Id = 236
        Me.btnImageEditRaw.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E)
        Me.btnImageEditRaw.Name = "btnImageEditRaw"
        Me.btnImageEditRawAlernate.Caption = "Edit Raw with Alternate Editor"
        Me.btnImageEditRawAlernate.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnImageEditRawAlernate.Id = 248
        Me.btnImageEditRawAlernate.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E)
        Me.btnImageEditRawAlernate.Name = "btnImageEditRawAlernate"
        Me.btnViewSlideshow.Caption = "Slideshow (Image Viewer)..."
        Me.btnViewSlideshow.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnViewSlideshow.Glyph = CType(resources.GetObject("btnViewSlideshow.Glyph"), System.Drawing.Image)
        Me.btnViewSlideshow.Id = 76
        Me.btnViewSlideshow.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F5)
        Me.btnViewSlideshow.Name = "btnViewSlideshow"
        Me.subLosslessJPEGtransforms.Caption = "Lossless JPEG transforms"
        Me.subLosslessJPEGtransforms.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subLosslessJPEGtransforms.Id = 83
        Me.subLosslessJPEGtransforms.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGClockwise), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGCounterclockwise), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEG180degrees), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGFlipHorizontal), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGFlipVertical), New DevExpress.XtraBars.LinkPersistInfo(Me.btnJPEGMatchOriginal, True)})
        Me.subLosslessJPEGtransforms.Name = "subLosslessJPEGtransforms"
        Me.btnJPEGClockwise.Caption = "Rotate Clockwise"
        Me.btnJPEGClockwise.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGClockwise.Id = 84
        Me.btnJPEGClockwise.Name = "btnJPEGClockwise"
        Me.btnJPEGClockwise.Tag = "Clockwise"
        Me.btnJPEGCounterclockwise.Caption = "Rotate Counter-clockwise"
        Me.btnJPEGCounterclockwise.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGCounterclockwise.Id = 85
        Me.btnJPEGCounterclockwise.Name = "btnJPEGCounterclockwise"
        Me.btnJPEGCounterclockwise.Tag = "Counter-Clockwise"
        Me.btnJPEG180degrees.Caption = "Rotate 180 degrees"
        Me.btnJPEG180degrees.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEG180degrees.Id = 86
        Me.btnJPEG180degrees.Name = "btnJPEG180degrees"
        Me.btnJPEG180degrees.Tag = "180"
        Me.btnJPEGFlipHorizontal.Caption = "Flip Horizontally"
        Me.btnJPEGFlipHorizontal.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGFlipHorizontal.Id = 87
        Me.btnJPEGFlipHorizontal.Name = "btnJPEGFlipHorizontal"
        Me.btnJPEGFlipHorizontal.Tag = "Flip-Horizontal"
        Me.btnJPEGFlipVertical.Caption = "Flip Vertically"
        Me.btnJPEGFlipVertical.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGFlipVertical.Id = 88
        Me.btnJPEGFlipVertical.Name = "btnJPEGFlipVertical"
        Me.btnJPEGFlipVertical.Tag = "Flip-Vertical"
        Me.btnJPEGMatchOriginal.Caption = "Rotate original to match Thumbnail"
        Me.btnJPEGMatchOriginal.CategoryGuid = New System.Guid("3335cbbc-ce02-4f25-babd-76b735523632")
        Me.btnJPEGMatchOriginal.Id = 89
        Me.btnJPEGMatchOriginal.Name = "btnJPEGMatchOriginal"
        Me.btnJPEGMatchOriginal.Tag = "Match-Original"
        Me.btnImagePropertiesEXIF.Caption = "Shooting data (EXIF) ..."
        Me.btnImagePropertiesEXIF.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesEXIF.Glyph = CType(resources.GetObject("btnImagePropertiesEXIF.Glyph"), System.Drawing.Image)
        Me.btnImagePropertiesEXIF.Id = 90
        Me.btnImagePropertiesEXIF.ImageIndex = 3
        Me.btnImagePropertiesEXIF.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F4)
        Me.btnImagePropertiesEXIF.Name = "btnImagePropertiesEXIF"
        Me.btnImagePropertiesEXIF.Tag = 0
        Me.btnImagePropertiesIPTC.Caption = "Captioning Editor (IPTC)..."
        Me.btnImagePropertiesIPTC.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesIPTC.Id = 91
        Me.btnImagePropertiesIPTC.ImageIndex = 2
        Me.btnImagePropertiesIPTC.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F4)
        Me.btnImagePropertiesIPTC.Name = "btnImagePropertiesIPTC"
        Me.btnImagePropertiesIPTC.Tag = 1
        Me.btnImagePropertiesBatch.Caption = "Batch Caption Images..."
        Me.btnImagePropertiesBatch.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesBatch.Id = 92
        Me.btnImagePropertiesBatch.ImageIndex = 46
        Me.btnImagePropertiesBatch.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B)
        Me.btnImagePropertiesBatch.Name = "btnImagePropertiesBatch"
        Me.btnMailImages.Caption = "Mail Image(s)..."
        Me.btnMailImages.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnMailImages.Id = 212
        Me.btnMailImages.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F)
        Me.btnMailImages.Name = "btnMailImages"
        Me.btnImageDeleteRaw.Caption = "Delete Raw files for Selected Images"
        Me.btnImageDeleteRaw.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnImageDeleteRaw.Id = 240
        Me.btnImageDeleteRaw.Name = "btnImageDeleteRaw"
        Me.btnShowPreviewwithonly4stopsofLight.Caption = "Show Preview with only 4 stops of Light"
        Me.btnShowPreviewwithonly4stopsofLight.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnShowPreviewwithonly4stopsofLight.Id = 95
        Me.btnShowPreviewwithonly4stopsofLight.Name = "btnShowPreviewwithonly4stopsofLight"
        Me.subTools.Caption = "&Tools"
        Me.subTools.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subTools.Id = 98
        Me.subTools.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsAutoRenameimages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFind), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsDeliveryMemo, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsTravelReturn), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCatalogOfflineMediaforArchiving), New DevExpress.XtraBars.LinkPersistInfo(Me.chkWatchImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsOptions, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolsClearPreviewCache)})
        Me.subTools.Name = "subTools"
        Me.btnToolsAutoRenameimages.Caption = "Rename images in folder"
        Me.btnToolsAutoRenameimages.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsAutoRenameimages.Id = 100
        Me.btnToolsAutoRenameimages.Name = "btnToolsAutoRenameimages"
        Me.btnFind.Caption = "Find Images..."
        Me.btnFind.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnFind.Glyph = CType(resources.GetObject("btnFind.Glyph"), System.Drawing.Image)
        Me.btnFind.Id = 178
        Me.btnFind.Name = "btnFind"
        Me.btnToolsDeliveryMemo.Caption = "Prepare Delivery Memo..."
        Me.btnToolsDeliveryMemo.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsDeliveryMemo.Glyph = CType(resources.GetObject("btnToolsDeliveryMemo.Glyph"), System.Drawing.Image)
        Me.btnToolsDeliveryMemo.Id = 101
        Me.btnToolsDeliveryMemo.Name = "btnToolsDeliveryMemo"
        Me.btnToolsTravelReturn.Caption = "Travel && Return..."
        Me.btnToolsTravelReturn.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsTravelReturn.Glyph = CType(resources.GetObject("btnToolsTravelReturn.Glyph"), System.Drawing.Image)
        Me.btnToolsTravelReturn.Id = 102
        Me.btnToolsTravelReturn.Name = "btnToolsTravelReturn"
        Me.btnCatalogOfflineMediaforArchiving.Caption = "Catalog Offline Media for Archiving ..."
        Me.btnCatalogOfflineMediaforArchiving.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnCatalogOfflineMediaforArchiving.Glyph = CType(resources.GetObject("btnCatalogOfflineMediaforArchiving.Glyph"), System.Drawing.Image)
        Me.btnCatalogOfflineMediaforArchiving.Id = 103
        Me.btnCatalogOfflineMediaforArchiving.Name = "btnCatalogOfflineMediaforArchiving"
        Me.chkWatchImages.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.chkWatchImages.Caption = "Watch for Images (Wireless or Tethered)"
        Me.chkWatchImages.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.chkWatchImages.Id = 241
        Me.chkWatchImages.Name = "chkWatchImages"
        Me.btnToolsOptions.Caption = "&Options..."
        Me.btnToolsOptions.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsOptions.Glyph = CType(resources.GetObject("btnToolsOptions.Glyph"), System.Drawing.Image)
        Me.btnToolsOptions.Id = 105
        Me.btnToolsOptions.Name = "btnToolsOptions"
        Me.btnToolsOptions.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.btnToolsClearPreviewCache.Caption = "Clear Preview Cache"
        Me.btnToolsClearPreviewCache.CategoryGuid = New System.Guid("76b997a6-8b17-4bc1-b99c-24350473e9be")
        Me.btnToolsClearPreviewCache.Id = 107
        Me.btnToolsClearPreviewCache.Name = "btnToolsClearPreviewCache"
        Me.subCatalog.Caption = "Catalog"
        Me.subCatalog.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subCatalog.Id = 224
        Me.subCatalog.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnFind), New DevExpress.XtraBars.LinkPersistInfo(Me.subReports), New DevExpress.XtraBars.LinkPersistInfo(Me.subUtilities), New DevExpress.XtraBars.LinkPersistInfo(Me.subCatalogImport), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCatalogOfflineMediaforArchiving, True)})
        Me.subCatalog.Name = "subCatalog"
        Me.subReports.Caption = "Reports"
        Me.subReports.CategoryGuid = New System.Guid("8c6b14c9-00eb-499a-bfc0-463e7c869dc0")
        Me.subReports.Id = 231
        Me.subReports.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportEvents), New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportEventList), New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportKeywords, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnReportCategories)})
        Me.subReports.Name = "subReports"
        Me.btnReportEvents.Caption = "Event / Image Log Report"
        Me.btnReportEvents.CategoryGuid = New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")
        Me.btnReportEvents.Id = 230
        Me.btnReportEvents.Name = "btnReportEvents"
        Me.btnReportEventList.Caption = "Submissions && Other Lists of Events"
        Me.btnReportEventList.CategoryGuid = New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")
        Me.btnReportEventList.Id = 232
        Me.btnReportEventList.Name = "btnReportEventList"
        Me.btnReportKeywords.Caption = "Print Keyword List"
        Me.btnReportKeywords.CategoryGuid = New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")
        Me.btnReportKeywords.Id = 246
        Me.btnReportKeywords.Name = "btnReportKeywords"
        Me.btnReportCategories.Caption = "Print Category List"
        Me.btnReportCategories.CategoryGuid = New System.Guid("3e68a1f1-2d09-4fe2-8f52-baa6ce55de19")
        Me.btnReportCategories.Id = 247
        Me.btnReportCategories.Name = "btnReportCategories"
        Me.subUtilities.Caption = "Utilities"
        Me.subUtilities.CategoryGuid = New System.Guid("8c6b14c9-00eb-499a-bfc0-463e7c869dc0")
        Me.subUtilities.Id = 225
        Me.subUtilities.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBCompact), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCatalogUtilitiesOrphans), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBBackup, True), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDBRestore)})
        Me.subUtilities.Name = "subUtilities"
        Me.mnuDBCompact.Caption = "Compact && Repair Catalog Database"
        Me.mnuDBCompact.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBCompact.Id = 226
        Me.mnuDBCompact.Name = "mnuDBCompact"
        Me.btnCatalogUtilitiesOrphans.Caption = "Remove / Move Orphaned Entries"
        Me.btnCatalogUtilitiesOrphans.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.btnCatalogUtilitiesOrphans.Id = 249
        Me.btnCatalogUtilitiesOrphans.Name = "btnCatalogUtilitiesOrphans"
        Me.mnuDBBackup.Caption = "Backup Catalog Database..."
        Me.mnuDBBackup.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBBackup.Id = 227
        Me.mnuDBBackup.Name = "mnuDBBackup"
        Me.mnuDBRestore.Caption = "Restore Catalog Database..."
        Me.mnuDBRestore.CategoryGuid = New System.Guid("140f6339-216d-41e0-8b5f-45c90121c12e")
        Me.mnuDBRestore.Id = 228
        Me.mnuDBRestore.Name = "mnuDBRestore"
        Me.subCatalogImport.Caption = "Import"
        Me.subCatalogImport.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subCatalogImport.Id = 245
        Me.subCatalogImport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportKeywords), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportCategories)})
        Me.subCatalogImport.Name = "subCatalogImport"
        Me.btnImportKeywords.Caption = "Import Keyword File"
        Me.btnImportKeywords.CategoryGuid = New System.Guid("6a05b7ed-10e7-4559-bb80-a75bfb512b98")
        Me.btnImportKeywords.Id = 243
        Me.btnImportKeywords.Name = "btnImportKeywords"
        Me.btnImportCategories.Caption = "Import Category File"
        Me.btnImportCategories.CategoryGuid = New System.Guid("6a05b7ed-10e7-4559-bb80-a75bfb512b98")
        Me.btnImportCategories.Id = 244
        Me.btnImportCategories.Name = "btnImportCategories"
        Me.subWebSites.Caption = "&Web Sites"
        Me.subWebSites.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subWebSites.Id = 108
        Me.subWebSites.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnRalroMexProductPage), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRalroMexSupportResources), New DevExpress.XtraBars.LinkPersistInfo(Me.btnTorsaBex, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZalbeZaLLC), New DevExpress.XtraBars.LinkPersistInfo(Me.btnObviDex), New DevExpress.XtraBars.LinkPersistInfo(Me.btnNikonUSATechSupportSite), New DevExpress.XtraBars.LinkPersistInfo(Me.btnwwwnikondigitalorg, True)})
        Me.subWebSites.Name = "subWebSites"
        Me.btnRalroMexProductPage.Caption = "RalroMex Product Page"
        Me.btnRalroMexProductPage.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnRalroMexProductPage.Id = 109
        Me.btnRalroMexProductPage.Name = "btnRalroMexProductPage"
        Me.btnRalroMexProductPage.Tag = "http://www.softwarevendor.example/dp"
        Me.btnRalroMexSupportResources.Caption = "RalroMex Support Resources"
        Me.btnRalroMexSupportResources.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnRalroMexSupportResources.Id = 110
        Me.btnRalroMexSupportResources.Name = "btnRalroMexSupportResources"
        Me.btnRalroMexSupportResources.Tag = "http://www.softwarevendor.example/support2/"
        Me.btnTorsaBex.Caption = "Nature Imaging Studio"
        Me.btnTorsaBex.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnTorsaBex.Glyph = CType(resources.GetObject("btnWildlifeResearchPhotography.Glyph"), System.Drawing.Image)
        Me.btnTorsaBex.Id = 111
        Me.btnTorsaBex.Name = "btnWildlifeResearchPhotography"
        Me.btnTorsaBex.Tag = "http://www.naturestudio.example"
        Me.btnZalbeZaLLC.Caption = "Example Camera Co"
        Me.btnZalbeZaLLC.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnZalbeZaLLC.Id = 112
        Me.btnZalbeZaLLC.Name = "btnZalbeZaLLC"
        Me.btnZalbeZaLLC.Tag = "http://www.softwarevendor.example"
        Me.btnObviDex.Caption = "Partner Studio"
        Me.btnObviDex.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnObviDex.Id = 113
        Me.btnObviDex.Name = "btnCardinalPhoto"
        Me.btnObviDex.Tag = "http://www.partnerstudio.example"
        Me.btnNikonUSATechSupportSite.Caption = "Nikon USA Tech Support Site"
        Me.btnNikonUSATechSupportSite.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnNikonUSATechSupportSite.Id = 114
        Me.btnNikonUSATechSupportSite.Name = "btnNikonUSATechSupportSite"
        Me.btnNikonUSATechSupportSite.Tag = "http://www.nikontechusa.com"
        Me.btnwwwnikondigitalorg.Caption = "www.nikondigital.org"
        Me.btnwwwnikondigitalorg.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnwwwnikondigitalorg.Id = 116
        Me.btnwwwnikondigitalorg.Name = "btnwwwnikondigitalorg"
        Me.btnwwwnikondigitalorg.Tag = "http://www.nikondigital.org"
        Me.subWindow.Caption = "Window"
        Me.subWindow.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subWindow.Id = 117
    End Sub


End Class
