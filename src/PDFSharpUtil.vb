' Writes an annotated copy of a PDF. OutputPDF opens the source, then builds a new document from
' imported pages or from blank pages sized to the displayed orientation, and passes each page with
' its own item list to one of two renderers. SavePageAnnotation draws bitmaps and text onto the
' real page, counter-rotating them through BitmapToXImage and ImageRotateRect when the page has a
' Rotate value. SavePageAnnotationImage flattens the page raster and its items into one bitmap
' that covers the page. Item positions are in display pixels at SystemUtil.WinResolution and are
' divided by WinResolution / PT_RESOLUTION to get PDF points.
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports PdfSharp.Pdf.Security

Public Class PDFSharpUtil


    ''' <summary>
    ''' Returns True only when the open fails with an exception whose message contains the password
    ''' phrase, so the check depends on PdfSharp's English message text. A file that opens returns
    ''' False, and any other error is rethrown to the caller.
    ''' </summary>
    Public Shared Function IsPdfPassword(pdfName As String) As Boolean
        Dim ret As Boolean = False
        Try
            Dim pdfDoc As PdfDocument = PdfReader.Open(pdfName, PdfDocumentOpenMode.ReadOnly)
            pdfDoc.Dispose()
        Catch ex As Exception
            If ex.Message.IndexOf("A password is required to open") >= 0 Then
                ret = True
            Else
                Throw
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' pageItem is indexed by page number and needs one list per source page. When
    ''' infoLic.IsLicense is False, itemLic is drawn on every page beneath the items. pfc is used
    ''' only when text is rasterized.
    ''' </summary>
    Public Shared Sub OutputPDF(srcName As String, passPdf As String, destName As String, isImgSave As Boolean, infoSec As InfoPDFSecurity, infoPdf As InfoPdfImage, pageItem As List(Of List(Of ItemData)), ByVal pfc As PrivateFontCollection, ByVal infoLic As InfoLicense, ByVal itemLic As ImageItemData)
        Dim outPdf As PdfDocument = New PdfDocument
        ' Import mode is needed so that outPdf.AddPage(page) can take pages that belong to another
        ' document.
        Dim srcPdf As PdfDocument = PdfReader.Open(srcName, passPdf, PdfDocumentOpenMode.Import)
        For Each page As PdfPage In srcPdf.Pages
            ' In image mode only blank pages of the size displayed are created, because each page
            ' is later covered entirely by a rendered bitmap; a page turned by 90 or 270 swaps
            ' its MediaBox's width and height.
            If isImgSave Then
                Dim newPage As PdfPage = outPdf.AddPage()
                newPage.Width = If(page.Rotate Mod 180 = 0, page.Width, page.Height)
                newPage.Height = If(page.Rotate Mod 180 = 0, page.Height, page.Width)
            Else
                outPdf.AddPage(page)
            End If
        Next
        ' The pages were imported into outPdf, so the source can be closed before the pages are
        ' rendered.
        srcPdf.Close()

        For ii As Integer = 0 To outPdf.Pages.Count - 1
            Dim page As PdfPage = outPdf.Pages(ii)
            ' SetPage must run before each renderer so that infoPdf.Img and infoPdf.SzLifeSize
            ' describe page ii and not the previous page.
            infoPdf.SetPage(ii)
            If Not isImgSave Then
                SavePageAnnotation(page, pageItem(ii), infoPdf, pfc, infoLic, itemLic)
            Else
                SavePageAnnotationImage(page, pageItem(ii), infoPdf, pfc, infoLic, itemLic)
            End If
        Next

        ' Encryption is applied only when security info is supplied; each permission flag is
        ' copied one-to-one onto the PdfSharp settings.
        If Not infoSec Is Nothing Then
            Dim setting As PdfSecuritySettings = outPdf.SecuritySettings()
            outPdf.SecurityHandler.SetEncryption(PdfDefaultEncryption.V2With128Bits)
            setting.UserPassword = infoSec.UserPassword
            setting.OwnerPassword = infoSec.OwnerPassword
            setting.PermitAnnotations = infoSec.IsAnnotation
            setting.PermitAssembleDocument = infoSec.IsAssemble
            setting.PermitExtractContent = infoSec.IsExtractContent
            setting.PermitFormsFill = infoSec.IsForms
            setting.PermitFullQualityPrint = infoSec.IsFullQualityPrint
            setting.PermitModifyDocument = infoSec.IsModifyDoc
            setting.PermitPrint = infoSec.IsPrint
        End If
        ' Encryption takes effect when the document is written, so the settings must be set before
        ' Save.
        outPdf.Save(destName)
    End Sub

    ''' <summary>
    ''' Picks the opposite rotation so that a drawn image looks upright after the viewer applies the
    ''' page's Rotate value. For example, Rotate 90 gives Rotate270FlipNone, and 90 + 270 = 360
    ''' turns it back to upright. A Rotate value other than 90, 180 or 270 leaves the images
    ''' unturned.
    ''' </summary>
    Private Shared Sub SavePageAnnotation(page As PdfPage, listItem As List(Of ItemData), infoPdf As InfoPdfImage, ByVal pfc As PrivateFontCollection, ByVal infoLic As InfoLicense, ByVal itemLic As ImageItemData)
        Dim flipType As RotateFlipType = RotateFlipType.RotateNoneFlipNone
        Select Case page.Rotate
            Case 90
                flipType = RotateFlipType.Rotate270FlipNone
            Case 180
                flipType = RotateFlipType.Rotate180FlipNone
            Case 270
                flipType = RotateFlipType.Rotate90FlipNone
        End Select

        ' XGraphics draws in the page's unrotated point space, which is why ImageRotateRect has to
        ' remap rotated positions.
        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)
        ' The license image is drawn first, so annotation items placed later cover it where they
        ' overlap.
        If Not infoLic.IsLicense Then
            Dim xImg As XImage = BitmapToXImage(itemLic.Bmp, flipType)
            Dim src As Rectangle = ImageRotateRect(infoPdf.SzLifeSize, itemLic, flipType)
            gfx.DrawImage(xImg, New XRect(src.X, src.Y, src.Width, src.Height))
            xImg.Dispose()
        End If
        For Each itemData As ItemData In listItem
            Select Case itemData.ItemType
                Case EnumItemType.Stamp, EnumItemType.Nippu
                    Dim itemImage As ImageItemData = itemData
                    Dim xImg As XImage = BitmapToXImage(itemImage.Bmp, flipType)
                    Dim src As Rectangle = ImageRotateRect(infoPdf.SzLifeSize, itemImage, flipType)
                    gfx.DrawImage(xImg, New XRect(src.X, src.Y, src.Width, src.Height))
                    xImg.Dispose()
                Case EnumItemType.Text
                    Dim itemText As TextItemData = itemData
                    ' Only unrotated pages keep text as vector text. On rotated pages the text is
                    ' drawn to a bitmap so it can be turned with the same flipType as the images.
                    If flipType = RotateFlipType.RotateNoneFlipNone Then
                        Dim style As XFontStyleEx = 0
                        Select Case itemText.FontStyle
                            Case EnumFontStyle.Normal
                                style = XFontStyleEx.Regular
                            Case EnumFontStyle.Bold
                                style = XFontStyleEx.Bold
                            Case EnumFontStyle.Italic
                                style = XFontStyleEx.Italic
                            Case EnumFontStyle.BoldItalic
                                style = XFontStyleEx.Italic Or XFontStyleEx.Bold
                        End Select
                        If itemText.UnderLine Then
                            style = style Or XFontStyleEx.Underline
                        End If
                        ' The XFont is found by family name alone and pfc is not consulted, and
                        ' FontSize is used directly as the point size.
                        Dim xf As XFont = New XFont(itemText.FontFamily, itemText.FontSize, style)
                        ' For example, if WinResolution is twice PT_RESOLUTION, a 200-pixel
                        ' position becomes 100 points. CInt rounds a .5 to the even neighbour.
                        Dim xptX As Integer = CInt(itemData.PosLifeSize.X / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                        Dim xptY As Integer = CInt(itemData.PosLifeSize.Y / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                        Dim xptW As Integer = CInt(itemData.SzLifeSize.Width / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                        Dim xptH As Integer = CInt(itemData.SzLifeSize.Height / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                        Dim rect As New XRect(xptX, xptY, xptW, xptH)
                        ' Text is always centered vertically in its rectangle; horizontal
                        ' placement starts at left and changes only for Center or Right.
                        Dim format As XStringFormat = XStringFormats.CenterLeft
                        Select Case itemText.TextAlign
                            Case EnumTextAlign.Center
                                format = XStringFormats.Center
                            Case EnumTextAlign.Right
                                format = XStringFormats.CenterRight
                        End Select
                        gfx.DrawString(itemText.Text, xf, New XSolidBrush(XColor.FromArgb(itemText.TextColor.ToArgb())), rect, format)
                    Else
                        ' The bitmap has the item's display pixel size. It is filled with white so
                        ' that the background can be made transparent after the text is drawn.
                        Dim bmpText As System.Drawing.Bitmap = New Bitmap(itemData.SzLifeSize.Width, itemData.SzLifeSize.Height)
                        Dim gText As System.Drawing.Graphics = Graphics.FromImage(bmpText)
                        Dim rectDest As Rectangle = New Rectangle(0, 0, bmpText.Width, bmpText.Height)
                        gText.FillRectangle(Brushes.White, rectDest)
                        Dim style As FontStyle = FontStyle.Regular
                        Select Case itemText.FontStyle
                            Case EnumFontStyle.Normal
                                style = FontStyle.Regular
                            Case EnumFontStyle.Bold
                                style = FontStyle.Bold
                            Case EnumFontStyle.Italic
                                style = FontStyle.Italic
                            Case EnumFontStyle.BoldItalic
                                style = FontStyle.Bold Or FontStyle.Italic
                        End Select
                        If itemText.UnderLine Then
                            style = style Or FontStyle.Underline
                        End If
                        ' A font from the private collection is used first; if none matches, the
                        ' installed family with the same name is used.
                        Dim ff As FontFamily = GetFontFamily(pfc, itemText.FontFamily)
                        Dim f As Font = Nothing
                        If Not ff Is Nothing Then
                            f = New Font(ff, itemText.FontSize, style)
                        Else
                            f = New Font(itemText.FontFamily, itemText.FontSize, style)
                        End If
                        Dim flags As TextFormatFlags = TextFormatFlags.Default
                        Select Case itemText.TextAlign
                            Case EnumTextAlign.Center
                                flags = TextFormatFlags.HorizontalCenter
                            Case EnumTextAlign.Right
                                flags = TextFormatFlags.Right
                        End Select
                        ' The back color is white so that smoothed glyph edges blend toward the
                        ' same white that MakeTransparent removes later.
                        TextRenderer.DrawText(gText, itemText.Text, f, rectDest, itemText.TextColor, Color.White, flags Or TextFormatFlags.VerticalCenter)
                        f.Dispose()
                        gText.Dispose()

                        bmpText.MakeTransparent(Color.White)
                        Dim mem As MemoryStream = New MemoryStream
                        ' The bitmap is rotated after the transparency step and saved as PNG,
                        ' which keeps the alpha channel for XImage.
                        bmpText.RotateFlip(flipType)
                        bmpText.Save(mem, ImageFormat.Png)
                        Dim xImg As XImage = XImage.FromStream(mem)
                        bmpText.Dispose()
                        ' itemData supplies the position and size; for 90 and 270 the function
                        ' also swaps width and height to match the turned bitmap.
                        Dim src As Rectangle = ImageRotateRect(infoPdf.SzLifeSize, itemData, flipType)
                        gfx.DrawImage(xImg, New XRect(src.X, src.Y, src.Width, src.Height))
                        xImg.Dispose()
                        mem.Dispose()
                    End If
            End Select
        Next
        gfx.Dispose()
    End Sub

    ''' <summary>
    ''' Rotates a copy, so the caller's bitmap, which is reused for later pages, is never turned in
    ''' place. PNG encoding keeps the stamp's transparency.
    ''' </summary>
    Private Shared Function BitmapToXImage(bmp As System.Drawing.Bitmap, flipType As RotateFlipType) As XImage
        Dim mem As MemoryStream = New MemoryStream
        Dim temp As Bitmap = New Bitmap(bmp)
        If flipType <> RotateFlipType.RotateNoneFlipNone Then
            temp.RotateFlip(flipType)
        End If
        temp.Save(mem, ImageFormat.Png)
        Dim retImage As XImage = XImage.FromStream(mem)
        temp.Dispose()
        Return retImage
    End Function

    ''' <summary>
    ''' Converts an item's display rectangle into unrotated page points. Take a ratio of 1,
    ''' szLifeSize of 1000×800, and an item at (100,200) sized 50×30. Rotate90FlipNone (page Rotate
    ''' 270) gives X = 800-200-30 = 570, Y = 100, W = 30, H = 50. Rotate180FlipNone gives X =
    ''' 1000-100-50 = 850, Y = 800-200-30 = 570, with the size unchanged.
    ''' </summary>
    Private Shared Function ImageRotateRect(szLifeSize As System.Drawing.Size, itemImage As ItemData, flipType As RotateFlipType) As Rectangle
        Dim src As Rectangle = New Rectangle
        Select Case flipType
            Case RotateFlipType.Rotate90FlipNone
                src.X = CInt((szLifeSize.Height - itemImage.PosLifeSize.Y - itemImage.SzLifeSize.Height) / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Y = CInt((itemImage.PosLifeSize.X) / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Width = CInt(itemImage.SzLifeSize.Height / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Height = CInt(itemImage.SzLifeSize.Width / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
            Case RotateFlipType.Rotate180FlipNone
                src.X = CInt((szLifeSize.Width - itemImage.PosLifeSize.X - itemImage.SzLifeSize.Width) / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Y = CInt((szLifeSize.Height - itemImage.PosLifeSize.Y - itemImage.SzLifeSize.Height) / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Width = CInt(itemImage.SzLifeSize.Width / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Height = CInt(itemImage.SzLifeSize.Height / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
            Case RotateFlipType.Rotate270FlipNone
                src.X = CInt((itemImage.PosLifeSize.Y) / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Y = CInt((szLifeSize.Width - itemImage.PosLifeSize.X - itemImage.SzLifeSize.Width) / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Width = CInt(itemImage.SzLifeSize.Height / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Height = CInt(itemImage.SzLifeSize.Width / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
            ' RotateNoneFlipNone, and any flipType not listed above, only scales the rectangle
            ' without moving it.
            Case Else
                src.X = CInt(itemImage.PosLifeSize.X / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Y = CInt(itemImage.PosLifeSize.Y / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Width = CInt(itemImage.SzLifeSize.Width / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
                src.Height = CInt(itemImage.SzLifeSize.Height / (SystemUtil.WinResolution() / InfoPdfImage.PT_RESOLUTION))
        End Select
        Return src
    End Function

    ''' <summary>
    ''' Every item is drawn into one raster at the page image's own resolution, and that raster
    ''' replaces the page's visible content.
    ''' </summary>
    Private Shared Sub SavePageAnnotationImage(page As PdfPage, listItem As List(Of ItemData), infoPdf As InfoPdfImage, ByVal pfc As PrivateFontCollection, ByVal infoLic As InfoLicense, ByVal itemLic As ImageItemData)
        Dim bmp As Bitmap = New Bitmap(infoPdf.Img.Width, infoPdf.Img.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        ' The base page image is drawn at the bitmap's own size, so it fills the bitmap without
        ' scaling.
        g.DrawImage(infoPdf.Img, 0, 0, bmp.Width, bmp.Height)
        ' Converts display pixels into image pixels. For example, a 300 dpi image with
        ' WinResolution 100 gives 3, so x = 50 becomes 150.
        Dim dbRY As Double = infoPdf.Img.VerticalResolution / SystemUtil.WinResolution
        Dim dbRX As Double = infoPdf.Img.HorizontalResolution / SystemUtil.WinResolution
        ' The ratio of the display resolution to 96. For example, WinResolution 144 gives 1.5, so
        ' font size 10 with dbRY 3 becomes 10 × 3 × 1.5 = 45.
        Dim dblDpi As Double = SystemUtil.WinResolution() / 96
        If Not infoLic.IsLicense Then
            Dim pos As Point = New Point(CInt(itemLic.PosLifeSize.X * dbRX), CInt(itemLic.PosLifeSize.Y * dbRY))
            Dim sz As Size = New Size(CInt(itemLic.SzLifeSize.Width * dbRX), CInt(itemLic.SzLifeSize.Height * dbRY))
            Dim rect As Rectangle = New Rectangle(pos, sz)
            g.DrawImage(itemLic.Bmp, rect)
        End If
        For Each itemData As ItemData In listItem
            ' The rectangle is computed for every item, but it is used only by the Stamp, Nippu
            ' and Text cases.
            Dim pos As Point = New Point(CInt(itemData.PosLifeSize.X * dbRX), CInt(itemData.PosLifeSize.Y * dbRY))
            Dim sz As Size = New Size(CInt(itemData.SzLifeSize.Width * dbRX), CInt(itemData.SzLifeSize.Height * dbRY))
            Dim rect As Rectangle = New Rectangle(pos, sz)
            Select Case itemData.ItemType
                Case EnumItemType.Stamp, EnumItemType.Nippu
                    Dim itemImage As ImageItemData = itemData
                    g.DrawImage(itemImage.Bmp, rect)
                Case EnumItemType.Text
                    Dim itemText As TextItemData = itemData
                    Dim style As FontStyle = FontStyle.Regular
                    Select Case itemText.FontStyle
                        Case EnumFontStyle.Normal
                            style = FontStyle.Regular
                        Case EnumFontStyle.Bold
                            style = FontStyle.Bold
                        Case EnumFontStyle.Italic
                            style = FontStyle.Italic
                        Case EnumFontStyle.BoldItalic
                            style = FontStyle.Bold Or FontStyle.Italic
                    End Select
                    If itemText.UnderLine Then
                        style = style Or FontStyle.Underline
                    End If

                    Dim ff As FontFamily = GetFontFamily(pfc, itemText.FontFamily)
                    Dim f As Font = Nothing
                    If Not ff Is Nothing Then
                        f = New Font(ff, CSng(itemText.FontSize * dbRY * dblDpi), style)
                    Else
                        f = New Font(itemText.FontFamily, CSng(itemText.FontSize * dbRY * dblDpi), style)
                    End If

                    Dim flags As TextFormatFlags = TextFormatFlags.Default
                    Select Case itemText.TextAlign
                        Case EnumTextAlign.Left
                            flags = TextFormatFlags.Default
                        Case EnumTextAlign.Center
                            flags = TextFormatFlags.HorizontalCenter
                        Case EnumTextAlign.Right
                            flags = TextFormatFlags.Right
                    End Select
                    flags = flags Or TextFormatFlags.VerticalCenter
                    ' No back color is passed, so the text is drawn straight over the page image
                    ' without a filled box.
                    TextRenderer.DrawText(g, itemText.Text, f, rect, itemText.TextColor, flags)
                    f.Dispose()
            End Select
        Next
        g.Dispose()

        Dim mem As MemoryStream = New MemoryStream
        ' BMP is used because the composed page is fully opaque, so no alpha channel is needed.
        bmp.Save(mem, ImageFormat.Bmp)
        Dim img As XImage = XImage.FromStream(mem)
        bmp.Dispose()
        Using gfx As XGraphics = XGraphics.FromPdfPage(page)
            ' The blank page was created with the displayed width and height, so stretching the
            ' image to the page keeps its proportions.
            gfx.DrawImage(img, 0, 0, page.Width, page.Height)
        End Using
        img.Dispose()
        mem.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the first family whose Name equals familyName under a case-sensitive culture
    ''' comparison, or Nothing when there is no match; callers then fall back to an installed font.
    ''' </summary>
    Private Shared Function GetFontFamily(pfc As PrivateFontCollection, familyName As String) As FontFamily
        Dim ffName As FontFamily = Nothing
        For Each ff As FontFamily In pfc.Families
            If ff.Name.CompareTo(familyName) = 0 Then
                ffName = ff
                Exit For
            End If
        Next
        Return ffName
    End Function
End Class
