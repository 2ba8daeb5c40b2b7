' Opens a PDF, renders each page to a bitmap, lets the user place text and stamp items on pages,
' and passes the page images and items to PDFSharpUtil.OutputPDF for saving. Loading runs loadPDF,
' which uses writeTiffPage to build a multi-page TIFF, then InfoPdfImage, then one empty item list
' per page in _pageItem, then createLicenseItem and imageDraw. The mouse handlers share _selItem,
' _copyItem, _dragging with its two anchor points, and the IsSelected flag on items, and they
' always index _pageItem by NowPage - 1. Each item keeps a life-size geometry and a display
' geometry equal to it times _dispRate, and only changed rectangles are repainted through
' picInvalidate.
Imports System.IO
Imports System.Runtime.InteropServices.WindowsRuntime
Imports Windows.Data.Pdf
Imports Windows.Storage
Imports Windows.Storage.Streams
Imports BitMiracle.LibTiff.Classic

Public Class FormMain

    ''' <summary>
    ''' Zoom step and limits for _dispRate. The F suffix makes 0.2 and 0.3 Single literals widened
    ''' to Double, so a step is about 0.2000000030. From 1.0, four Up clicks give about 1.8, and the
    ''' fifth goes past 2.0 and is clamped to MAX_RATE. Four Down clicks give about 0.2, which is
    ''' below MIN_RATE and is clamped to it.
    ''' </summary>
    Private Const STEP_RATE As Double = 0.2F
    Private Const MIN_RATE As Double = 0.3F
    Private Const MAX_RATE As Double = 2.0

    ''' <summary>
    ''' Button-name prefixes. InitializeStampBar appends the stamp's index to the last three, and
    ''' toSelectedItem recovers type and index from the name, so renaming one means keeping both
    ''' methods in step.
    ''' </summary>
    Private Const TOOLSTRIP_NAME_TEXT As String = "toolstripText"
    Private Const TOOLSTRIP_NAME_SAMPLE As String = "toolstripSampleStamp"
    Private Const TOOLSTRIP_NAME_NIPPU As String = "toolstripNippuStamp"
    Private Const TOOLSTRIP_NAME_CUSTOM As String = "toolstripCustomStamp"

    Private Const FORM_TITLE As String = "PDFにちょこっと追加できます"

    ''' <summary>
    ''' Fonts loaded from embedded resources in FormMain_Load. GetFontFamily searches these by name
    ''' first, and the collection is also handed to PDFSharpUtil.OutputPDF.
    ''' </summary>
    Private pfc As Drawing.Text.PrivateFontCollection = Nothing
    ''' <summary>
    ''' Installed font family names, filled only when IsSaveImageOnly is set, and passed to
    ''' FormMultiTextData.
    ''' </summary>
    Private _fontList As List(Of String) = New List(Of String)

    Private _opeEnv As InfoOperatingEnv = Nothing
    Private _license As InfoLicense = Nothing
    ''' <summary>
    ''' Stamp definitions. The stamp bar has one button per entry, and placing a stamp copies from
    ''' the entry at the button's index.
    ''' </summary>
    Private _annData As InfoAnnotationStamp = Nothing
    ''' <summary>
    ''' Tool chosen on the stamp bar. The next left click on the page consumes it and sets it back
    ''' to Nothing.
    ''' </summary>
    Private _selItem As InfoSelectedItem = Nothing

    ''' <summary>
    ''' Path of the loaded PDF, later given to the save dialog and to OutputPDF.
    ''' </summary>
    Private _pdfName As String = ""
    ''' <summary>
    ''' Password entered for the loaded PDF. It is reset to empty at the start of every load and
    ''' stays empty when no password was asked.
    ''' </summary>
    Private _passPdf As String = ""
    ''' <summary>
    ''' Rendered pages and current page number. Nothing means no document is open, and every handler
    ''' checks this before touching _pageItem.
    ''' </summary>
    Private _infoImage As InfoPdfImage = Nothing
    ''' <summary>
    ''' Zoom factor between life-size and display coordinates. It is kept between MIN_RATE and
    ''' MAX_RATE and is not reset when another PDF is loaded.
    ''' </summary>
    Private _dispRate As Double = 1.0
    ''' <summary>
    ''' Ratio of the configured resolution to 96, used to scale font sizes when text is measured and
    ''' painted.
    ''' </summary>
    Private _textRate As Double = 1.0     '2021/3/7 (Windowsの縮尺対応)

    ''' <summary>
    ''' Overlay item drawn at life-size position (10,10) while IsLicense is False. createLicenseItem
    ''' creates it for each document, and imageDraw requires it.
    ''' </summary>
    Private _licItem As ImageItemData = Nothing
    ''' <summary>
    ''' One list per page at index page number - 1. List order is paint order, so the last item is
    ''' on top, and hit tests walk the list backwards.
    ''' </summary>
    Private _pageItem As List(Of List(Of ItemData)) = New List(Of List(Of ItemData))

    ''' <summary>
    ''' What a left-drag changes on the selected item: the whole position (Drag), one corner handle,
    ''' or nothing (None).
    ''' </summary>
    Private _dragging As EnumDraggingPos = EnumDraggingPos.None
    ''' <summary>
    ''' Pointer position at the previous mouse event during a drag, used for per-move deltas.
    ''' </summary>
    Private _sPosDrag As Point = New Point(0, 0)
    ''' <summary>
    ''' Pointer position where the drag began, used at mouse-up for the total offset.
    ''' </summary>
    Private _sPosDragSt As Point = New Point(0, 0)
    ''' <summary>
    ''' Item chosen with Copy. The next left click on the page pastes a new item made from it, and
    ''' the source stays in its page list.
    ''' </summary>
    Private _copyItem As ItemData = Nothing

    ''' <summary>
    ''' Loads or creates the operating settings and copies them into the InsOperatingEnv singleton.
    ''' It then prepares fonts, disables document controls until a PDF is loaded, loads license and
    ''' stamp data, and builds the stamp bar. Any failure is shown and then rethrown, so the form
    ''' does not go on with half-initialised fields.
    ''' </summary>
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim envFile As String = SystemUtil.OperatingEnvFile()
            ' A missing settings file is replaced by defaults written back to the same path, so
            ' the next start reads them.
            If File.Exists(envFile) = True Then
                _opeEnv = InfoOperatingEnv.XmlDeserialize(envFile)
            Else
                _opeEnv = New InfoOperatingEnv()
                _opeEnv.IsSaveImgOnly = False
                _opeEnv.DisplayScale = 100          '(デフォルト 100% の解像度になります)
                InfoOperatingEnv.XmlSerialize(envFile, _opeEnv)
            End If
            ' The singleton holds the values that the mouse handlers and kickItemProperty read
            ' later through GetInstance.
            Dim insOpeEnv As InsOperatingEnv = InsOperatingEnv.GetInstance()
            insOpeEnv.IsSaveImageOnly = _opeEnv.IsSaveImgOnly
            insOpeEnv.Resolution = _opeEnv.ToResolution()
            ' Example: a Resolution of 144 gives a _textRate of 1.5, so 10-point text is measured
            ' and drawn at 15 points before zoom.
            _textRate = insOpeEnv.Resolution / 96.0F       '2021/3/7 (Windowsの縮尺対応)

            'システムのフォントを調べる
            If insOpeEnv.IsSaveImageOnly = True Then
                Dim installedFontCollection As Drawing.Text.InstalledFontCollection = New System.Drawing.Text.InstalledFontCollection()
                For Each fontfamily In installedFontCollection.Families
                    _fontList.Add(fontfamily.Name)
                Next
            End If
            '内部フォントをセットする
            pfc = New System.Drawing.Text.PrivateFontCollection()
            ' Both embedded fonts are first written to files by SystemUtil.FontResourceToFile,
            ' because AddFontFile takes a path.
            Dim fontFileG As String = SystemUtil.FontResourceToFile("zennetro.tools.PDFChocottoAddition.ipaexg.ttf")
            pfc.AddFontFile(fontFileG)
            Dim fontFileM As String = SystemUtil.FontResourceToFile("zennetro.tools.PDFChocottoAddition.ipaexm.ttf")
            pfc.AddFontFile(fontFileM)

            ' Gives PdfSharp a font resolver for the text it writes when saving.
            PdfSharp.Fonts.GlobalFontSettings.FontResolver = New FontResolver()

            ' These stay disabled until loadPDF succeeds, and clearPDF disables them again.
            btn_SavePdf.Enabled = False
            btn_Up.Enabled = False
            btn_Down.Enabled = False
            btn_Prev.Enabled = False
            text_NowPage.Enabled = False
            text_TotalPage.Enabled = False
            btn_Next.Enabled = False

            _license = New InfoLicense()
            _license.LoadLicense()
            ' The title is changed only when unregistered. btn_Env_Click sets FORM_TITLE back once
            ' IsLicense becomes True.
            If _license.IsLicense = False Then
                Me.Text = "PDFにちょこっと追加できます（ライセンス未登録）"
            End If
            _annData = New InfoAnnotationStamp()
            _annData.LoadAnnotationStamp()
            ' Must run after LoadAnnotationStamp, because the buttons are built from _annData.
            InitializeStampBar()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds the annotation bar: a Text button first, then the Sample, Nippu and Custom stamp
    ''' buttons, each preceded by a narrow separator. Sample and Nippu buttons are added only when
    ''' their Used flags are set, while Custom buttons are always added. Every button toggles when
    ''' clicked and shares toolStripStampBtn_Click.
    ''' </summary>
    Private Sub InitializeStampBar()
        Dim assem As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim ColorBack As Color = Drawing.Color.White

        'テキストボタンの設定
        Dim bmpText As Bitmap = New Bitmap(assem.GetManifestResourceStream("zennetro.tools.PDFChocottoAddition.Text_Annotatiom.png"))
        ' The icon is a new scaled bitmap held by the button, and ClearStampBar disposes it.
        Dim bmpTextTool As Bitmap = toToolStripIcon(bmpText)
        Dim tbtnText As ToolStripButton = New ToolStripButton(bmpTextTool)
        tbtnText.Name = TOOLSTRIP_NAME_TEXT
        tbtnText.ImageScaling = ToolStripItemImageScaling.SizeToFit
        tbtnText.CheckOnClick = True
        tbtnText.ToolTipText = "TEXT"
        tbtnText.BackColor = ColorBack
        AddHandler tbtnText.Click, AddressOf toolStripStampBtn_Click

        Dim tbtnSampList As List(Of ToolStripButton) = New List(Of ToolStripButton)
        If _annData.UsedSample = True Then
            ' The index counts entries in SampleStamp order and becomes the name suffix. For
            ' example, the third sample is named toolstripSampleStamp2, which toSelectedItem maps
            ' back to SampleStamp(2).
            Dim indexSample As Integer = 0
            For Each stampSample In _annData.SampleStamp
                Dim bmpSampleTool As Bitmap = Nothing
                ' The small bitmap is preferred for the icon, and the full Bmp is scaled down only
                ' when no small one exists.
                If stampSample.SmallBmp IsNot Nothing Then
                    bmpSampleTool = toToolStripIcon(stampSample.SmallBmp)
                Else
                    bmpSampleTool = toToolStripIcon(stampSample.Bmp)
                End If
                Dim tbtnSample As ToolStripButton = New ToolStripButton(bmpSampleTool)
                tbtnSample.Name = TOOLSTRIP_NAME_SAMPLE + indexSample.ToString()
                tbtnSample.ImageScaling = ToolStripItemImageScaling.SizeToFit
                tbtnSample.CheckOnClick = True
                tbtnSample.ToolTipText = stampSample.StampName
                tbtnSample.BackColor = ColorBack
                AddHandler tbtnSample.Click, AddressOf toolStripStampBtn_Click
                tbtnSampList.Add(tbtnSample)

                indexSample += 1
            Next
        End If

        Dim tbtnNippuList As List(Of ToolStripButton) = New List(Of ToolStripButton)
        If _annData.UsedNippu = True Then
            Dim indexNippu As Integer = 0
            ' Same scheme as the samples with the Nippu prefix, so NippuStamp(i) becomes the
            ' button toolstripNippuStamp followed by i.
            For Each stampNippu In _annData.NippuStamp
                Dim bmpNippuTool As Bitmap = Nothing
                If stampNippu.SmallBmp IsNot Nothing Then
                    bmpNippuTool = toToolStripIcon(stampNippu.SmallBmp)
                Else
                    bmpNippuTool = toToolStripIcon(stampNippu.Bmp)
                End If
                Dim tbtnNippu As ToolStripButton = New ToolStripButton(bmpNippuTool)
                tbtnNippu.Name = TOOLSTRIP_NAME_NIPPU + indexNippu.ToString()
                tbtnNippu.ImageScaling = ToolStripItemImageScaling.SizeToFit
                tbtnNippu.CheckOnClick = True
                tbtnNippu.ToolTipText = stampNippu.StampName
                tbtnNippu.BackColor = ColorBack
                AddHandler tbtnNippu.Click, AddressOf toolStripStampBtn_Click
                tbtnNippuList.Add(tbtnNippu)

                indexNippu += 1
            Next
        End If

        Dim tbtnCustomList As List(Of ToolStripButton) = New List(Of ToolStripButton)
        Dim indexCustom As Integer = 0
        ' Custom stamps are added without checking any Used flag.
        For Each stampCustom In _annData.CustomStamp
            Dim bmpCustomTool As Bitmap = Nothing
            If stampCustom.SmallBmp IsNot Nothing Then
                bmpCustomTool = toToolStripIcon(stampCustom.SmallBmp)
            Else
                bmpCustomTool = toToolStripIcon(stampCustom.Bmp)
            End If
            Dim tbtnCustom As ToolStripButton = New ToolStripButton(bmpCustomTool)
            tbtnCustom.Name = TOOLSTRIP_NAME_CUSTOM + indexCustom.ToString()
            tbtnCustom.ImageScaling = ToolStripItemImageScaling.SizeToFit
            tbtnCustom.CheckOnClick = True
            tbtnCustom.ToolTipText = stampCustom.StampName
            tbtnCustom.BackColor = ColorBack
            AddHandler tbtnCustom.Click, AddressOf toolStripStampBtn_Click
            tbtnCustomList.Add(tbtnCustom)

            indexCustom += 1
        Next

        ' Items go onto the bar in a fixed order: Text, then all Sample, all Nippu and all Custom
        ' buttons.
        toolStrip_Annotation.Items.Add(tbtnText)
        For Each sampToolStrip In tbtnSampList
            ' Each stamp button gets its own fixed 2 by 28 separator placed before it.
            Dim toolstrip As ToolStripSeparator = New ToolStripSeparator()
            toolstrip.AutoSize = False
            toolstrip.Width = 2
            toolstrip.Height = 28
            toolStrip_Annotation.Items.Add(toolstrip)
            toolStrip_Annotation.Items.Add(sampToolStrip)
        Next
        For Each nippuToolStrip In tbtnNippuList
            Dim toolstrip As ToolStripSeparator = New ToolStripSeparator()
            toolstrip.AutoSize = False
            toolstrip.Width = 2
            toolstrip.Height = 28
            toolStrip_Annotation.Items.Add(toolstrip)
            toolStrip_Annotation.Items.Add(nippuToolStrip)
        Next
        For Each custToolStrip In tbtnCustomList
            Dim toolstrip As ToolStripSeparator = New ToolStripSeparator()
            toolstrip.AutoSize = False
            toolstrip.Width = 2
            toolstrip.Height = 28
            toolStrip_Annotation.Items.Add(toolstrip)
            toolStrip_Annotation.Items.Add(custToolStrip)
        Next
    End Sub

    '-----------------------------------------------------------
    '   BitmapImageをToolStripのサイズに変換します.
    '   BitmapImageは視覚化しておく必要があります.
    '
    '   return 変換されたBitmapImage
    '-----------------------------------------------------------
    Private Function toToolStripIcon(img As Bitmap) As Bitmap
        ' Scales to a fixed height of 25 pixels and keeps the aspect ratio. A 100x50 image gives a
        ' ratio of 0.5 and a 50x25 icon, and a 40x100 image gives 0.25 and a 10x25 icon. The
        ' source is left as it is, and the result is a new bitmap.
        Const DEFAULT_H As Double = 25
        Dim ratio As Single = DEFAULT_H / img.Height
        Dim width As Integer = img.Width * ratio
        Dim height As Integer = img.Height * ratio

        Dim newImage As Bitmap = New Bitmap(width, height)
        Dim imageGr As Graphics = Graphics.FromImage(newImage)
        imageGr.DrawImage(img, New Rectangle(0, 0, width, height), New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
        imageGr.Dispose()

        Return newImage
    End Function

    ''' <summary>
    ''' Reverses InitializeStampBar: it disposes each button's icon, detaches the shared click
    ''' handler, removes all items and forgets the chosen tool. This lets the bar be rebuilt without
    ''' keeping old icons or handlers.
    ''' </summary>
    Private Sub ClearStampBar()
        For Each itemLeaf As ToolStripItem In toolStrip_Annotation.Items
            If TypeOf itemLeaf Is ToolStripButton Then
                Dim tbtnLeaf As ToolStripButton = itemLeaf
                If (tbtnLeaf.Image Is Nothing) = False Then
                    tbtnLeaf.Image.Dispose()
                    tbtnLeaf.Image = Nothing
                End If
                RemoveHandler tbtnLeaf.Click, AddressOf toolStripStampBtn_Click
            End If
        Next
        toolStrip_Annotation.Items.Clear()
        _selItem = Nothing
        stslabel_Proc.Text = ""
    End Sub

    ''' <summary>
    ''' CheckOnClick has already toggled Checked when Click fires, so Checked tells whether this
    ''' click turned the button on. Any click on the bar also drops a pending copy.
    ''' </summary>
    Private Sub toolStripStampBtn_Click(sender As Object, e As EventArgs)
        Dim tbtnSender As ToolStripButton = sender
        _copyItem = Nothing
        If tbtnSender.Checked = True Then
            _selItem = toSelectedItem(tbtnSender.Name)
            stslabel_Proc.Text = tbtnSender.ToolTipText + " 選択中"
        Else
            _selItem = Nothing
            stslabel_Proc.Text = ""
        End If
        ' Unchecks every other button by name, so the bar behaves like a set of radio buttons.
        ' Separators are skipped by the type test.
        For index As Integer = 0 To toolStrip_Annotation.Items.Count() - 1
            If TypeOf toolStrip_Annotation.Items.Item(index) Is ToolStripButton Then
                If tbtnSender.Name.CompareTo(toolStrip_Annotation.Items.Item(index).Name) <> 0 Then
                    Dim tbtnItem As ToolStripButton = toolStrip_Annotation.Items.Item(index)
                    tbtnItem.Checked = False
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unchecks all tool buttons and clears the status text. It leaves _selItem and _copyItem as
    ''' they are.
    ''' </summary>
    Private Sub toolstripSelectedClear()
        For index As Integer = 0 To toolStrip_Annotation.Items.Count() - 1
            If TypeOf toolStrip_Annotation.Items.Item(index) Is ToolStripButton Then
                Dim tbtnItem As ToolStripButton = toolStrip_Annotation.Items.Item(index)
                tbtnItem.Checked = False
            End If
        Next
        stslabel_Proc.Text = ""
    End Sub

    '-----------------------------------------------------------
    '   インスタンス名よりSelectedItemを生成します.
    '       itemName : SelectedItemを識別する名前
    '
    '   return 生成されたSelectedItem
    '-----------------------------------------------------------
    Private Function toSelectedItem(itemName As String) As InfoSelectedItem
        ' Each branch compares a leading part of itemName with a prefix constant. The Text test
        ' must come first: toolstripText has 13 characters, and cutting 20 characters for the
        ' Sample prefix would make Substring throw. Example: toolstripCustomStamp3 fails the Text,
        ' Sample and Nippu prefixes, matches Custom, and its Index is set from "3".
        Dim selectedItem As InfoSelectedItem = New InfoSelectedItem()
        If TOOLSTRIP_NAME_TEXT.CompareTo(itemName.Substring(0, TOOLSTRIP_NAME_TEXT.Length())) = 0 Then
            selectedItem.AnnotationType = EnumAnnotationType.Text
            selectedItem.Index() = 0
        ElseIf TOOLSTRIP_NAME_SAMPLE.CompareTo(itemName.Substring(0, TOOLSTRIP_NAME_SAMPLE.Length())) = 0 Then
            selectedItem.AnnotationType = EnumAnnotationType.Sample
            selectedItem.Index() = itemName.Substring(TOOLSTRIP_NAME_SAMPLE.Length())
        ElseIf TOOLSTRIP_NAME_NIPPU.CompareTo(itemName.Substring(0, TOOLSTRIP_NAME_NIPPU.Length())) = 0 Then
            selectedItem.AnnotationType = EnumAnnotationType.Nippu
            selectedItem.Index() = itemName.Substring(TOOLSTRIP_NAME_NIPPU.Length())
        ElseIf TOOLSTRIP_NAME_CUSTOM.CompareTo(itemName.Substring(0, TOOLSTRIP_NAME_CUSTOM.Length())) = 0 Then
            selectedItem.AnnotationType = EnumAnnotationType.Custom
            selectedItem.Index() = itemName.Substring(TOOLSTRIP_NAME_CUSTOM.Length())
        End If

        Return selectedItem
    End Function

    ''' <summary>
    ''' Accepts a drop only when the first path's extension is exactly ".pdf". The comparison is
    ''' case-sensitive, so ".PDF" is refused, and any further dropped files are ignored.
    ''' </summary>
    Private Sub toolStrip_Menu_DragEnter(sender As Object, e As DragEventArgs) Handles toolStrip_Menu.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = e.Data.GetData(DataFormats.FileDrop, False)
            If Path.GetExtension(files(0)).CompareTo(".pdf") = 0 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Only the first dropped file is loaded, and it replaces any open document. _pdfName is set
    ''' first so that a later save uses it.
    ''' </summary>
    Private Sub toolStrip_Menu_DragDrop(sender As Object, e As DragEventArgs) Handles toolStrip_Menu.DragDrop
        Dim files As String() = e.Data.GetData(DataFormats.FileDrop, False)
        _pdfName = files(0)
        Try
            ' Old page bitmaps and items are released before loadPDF rebuilds _pageItem, which
            ' loadPDF only appends to.
            clearPDF()
            clearPageItem()
            ' loadPDF is an Async Sub, so control returns here at its first Await, and exceptions
            ' from inside it do not reach this Catch.
            loadPDF(_pdfName, InfoPdfImage.PDF_RESOLUTION)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the displayed bitmap, clears the page data and disables the page and zoom controls
    ''' again. It does nothing when no document is open.
    ''' </summary>
    Private Sub clearPDF()
        If _infoImage IsNot Nothing Then
            If picPdf.Image IsNot Nothing Then
                picPdf.Image.Dispose()
                picPdf.Image = Nothing
            End If
            _infoImage.Clear()
            _infoImage = Nothing
            text_NowPage.Text = ""
            text_TotalPage.Text = ""
            btn_Prev.Enabled = False
            btn_Next.Enabled = False
            btn_Up.Enabled = False
            btn_Down.Enabled = False
            btn_SavePdf.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Disposes the bitmaps of the overlay item and of every ImageItemData item on every page, then
    ''' empties _pageItem. A pending copy is dropped because it points to an item that is now gone.
    ''' </summary>
    Private Sub clearPageItem()
        If _licItem IsNot Nothing Then
            _licItem.Bmp.Dispose()
            _licItem.Bmp = Nothing
        End If
        _licItem = Nothing
        For Each items In _pageItem
            For Each item In items
                If TypeOf (item) Is ImageItemData Then
                    Dim imgItem As ImageItemData = item
                    imgItem.Bmp.Dispose()
                    imgItem.Bmp = Nothing
                End If
            Next
        Next
        _pageItem.Clear()
        If _copyItem IsNot Nothing Then
            _copyItem = Nothing
            stslabel_Proc.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Redraws the page at the given zoom by stretching the current page image into a new bitmap of
    ''' ToDispSize(dblRate), which replaces and disposes the old picPdf.Image. Item positions are
    ''' refreshed from _dispRate, so callers set _dispRate first and pass the same value. _licItem
    ''' must already exist, which loadPDF ensures by calling createLicenseItem first.
    ''' </summary>
    Private Sub imageDraw(dblRate As Double)
        If _infoImage IsNot Nothing Then
            Dim dispSize As Size = _infoImage.ToDispSize(dblRate)
            Dim bitmap As Bitmap = New Bitmap(dispSize.Width, dispSize.Height)
            Dim gr As Graphics = Graphics.FromImage(bitmap)
            gr.DrawImage(_infoImage.Img, 0, 0, dispSize.Width, dispSize.Height)
            gr.Dispose()

            Dim pageIdx As Integer = _infoImage.NowPage - 1
            For Each itemLeaf In _pageItem(pageIdx)
                ' SetUpDownDisplayPos rebuilds display geometry for the current rate. Only the
                ' shown page is updated here, and other pages are updated when they are shown.
                itemLeaf.SetUpDownDisplayPos(_dispRate)
            Next
            _licItem.SetUpDownDisplayPos(_dispRate)
            If picPdf.Image IsNot Nothing Then
                picPdf.Image.Dispose()
                picPdf.Image = Nothing
            End If
            picPdf.Image = bitmap
        End If
    End Sub
    ''' <summary>
    ''' Loads the embedded overlay image and sizes it the same way as a stamp, with RateX =
    ''' WinResolution / bitmap DPI. For example, a 200-pixel bitmap at 192 dpi with a WinResolution
    ''' of 96 gets a life width of 100, shown at 150 pixels when _dispRate is 1.5. Its life position
    ''' is fixed at (10,10), and it cannot be resized.
    ''' </summary>
    Private Sub createLicenseItem()
        If _licItem IsNot Nothing Then
            _licItem.Bmp.Dispose()
            _licItem.Bmp = Nothing
        End If
        Dim assem As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        _licItem = New ImageItemData()
        _licItem.Bmp = New Bitmap(assem.GetManifestResourceStream("zennetro.tools.PDFChocottoAddition.Lic_transparent.png"))
        _licItem.ResolutionX = _licItem.Bmp.HorizontalResolution
        _licItem.ResolutionY = _licItem.Bmp.VerticalResolution
        _licItem.Width = _licItem.Bmp.Width
        _licItem.Height = _licItem.Bmp.Height
        _licItem.RateX = SystemUtil.WinResolution() / _licItem.ResolutionX
        _licItem.RateY = SystemUtil.WinResolution() / _licItem.ResolutionY
        _licItem.SzLifeSize = New Size(_licItem.Width * _licItem.RateX, _licItem.Height * _licItem.RateY)
        _licItem.PosLifeSize = New Point(10, 10)
        _licItem.SzDisplay = New Size(_licItem.SzLifeSize.Width * _dispRate, _licItem.SzLifeSize.Height * _dispRate)
        _licItem.PosDisplay = New Point(_licItem.PosLifeSize.X * _dispRate, _licItem.PosLifeSize.Y * _dispRate)
        _licItem.EnableResize = False

        Dim rectLicense As Rectangle = New Rectangle(_licItem.PosDisplay, _licItem.SzDisplay)
        ' Only the overlay's area is repainted here, and imageDraw repaints the rest.
        picInvalidate(rectLicense)
    End Sub

    ''' <summary>
    ''' Changing page goes through imageDraw, which also recomputes that page's item positions for
    ''' the current zoom.
    ''' </summary>
    Private Sub btn_Prev_Click(sender As Object, e As EventArgs) Handles btn_Prev.Click
        If _infoImage IsNot Nothing Then
            Try
                _infoImage.PrevPage()
                text_NowPage.Text = _infoImage.NowPage().ToString()
                text_TotalPage.Text = _infoImage.TotalPage.ToString()
                btn_Prev.Enabled = _infoImage.EnablePrev
                btn_Next.Enabled = _infoImage.EnableNext
                imageDraw(_dispRate)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub btn_Next_Click(sender As Object, e As EventArgs) Handles btn_Next.Click
        If _infoImage IsNot Nothing Then
            Try
                _infoImage.NextPage()
                text_NowPage.Text = _infoImage.NowPage().ToString()
                text_TotalPage.Text = _infoImage.TotalPage.ToString()
                btn_Prev.Enabled = _infoImage.EnablePrev
                btn_Next.Enabled = _infoImage.EnableNext
                imageDraw(_dispRate)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Zooms in one step, clamped at MAX_RATE. enabledUpDown then disables the button once the
    ''' limit is reached.
    ''' </summary>
    Private Sub btn_Up_Click(sender As Object, e As EventArgs) Handles btn_Up.Click
        If _infoImage IsNot Nothing Then
            Try
                Dim dblRate As Double = _dispRate + STEP_RATE
                If dblRate > MAX_RATE Then
                    dblRate = MAX_RATE
                End If
                _dispRate = dblRate
                enabledUpDown()
                imageDraw(_dispRate)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Zooms out one step, clamped at MIN_RATE.
    ''' </summary>
    Private Sub btn_Down_Click(sender As Object, e As EventArgs) Handles btn_Down.Click
        If _infoImage IsNot Nothing Then
            Try
                Dim dblRate As Double = _dispRate - STEP_RATE
                If dblRate < MIN_RATE Then
                    dblRate = MIN_RATE
                End If
                _dispRate = dblRate
                enabledUpDown()
                imageDraw(_dispRate)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each button is enabled unless _dispRate is at its limit. The clamps store the exact limit
    ''' value, so these comparisons match.
    ''' </summary>
    Private Sub enabledUpDown()
        If _dispRate >= MAX_RATE Then
            btn_Up.Enabled = False
        Else
            btn_Up.Enabled = True
        End If
        If _dispRate <= MIN_RATE Then
            btn_Down.Enabled = False
        Else
            btn_Down.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The dialog supplies both the file and the render resolution. Cancelling leaves the open
    ''' document as it was.
    ''' </summary>
    Private Sub btn_LoadPdf_Click(sender As Object, e As EventArgs) Handles btn_LoadPdf.Click
        Try
            Dim formLoadPDF As FormLoadPDF = New FormLoadPDF()
            If formLoadPDF.ShowDialog() = DialogResult.Cancel Then
                Return
            End If
            _pdfName = formLoadPDF.InpPDFName
            clearPDF()
            clearPageItem()
            loadPDF(_pdfName, formLoadPDF.SelResolution)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The settings dialog receives the shared license, stamp and environment objects. The stamp
    ''' bar is rebuilt after it closes whatever the result, and the title is reset once registered.
    ''' </summary>
    Private Sub btn_Env_Click(sender As Object, e As EventArgs) Handles btn_Env.Click
        Try
            Dim formAppEnv As FormAppEnv = New FormAppEnv()
            formAppEnv.SetInitializeForm(_license, _annData, _opeEnv)
            formAppEnv.ShowDialog()
            ClearStampBar()
            InitializeStampBar()
            If _license.IsLicense = True Then
                Me.Text = FORM_TITLE
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A left click handles three cases in priority order: paste a pending copy, place the chosen
    ''' tool, or hit-test existing items to select one and start a move or corner resize. A right
    ''' click selects the topmost item under the pointer and opens the item menu. Each case repaints
    ''' only the rectangles it changed.
    ''' </summary>
    Private Sub picPdf_MouseDown(sender As Object, e As MouseEventArgs) Handles picPdf.MouseDown
        If e.Button = MouseButtons.Left Then
            If _infoImage IsNot Nothing Then
                Dim insOperatingEnv As InsOperatingEnv = InsOperatingEnv.GetInstance()

                ' Items for the shown page live in _pageItem(NowPage - 1).
                Dim pageIdx As Integer = _infoImage.NowPage - 1
                ' Paste places the copy with its top-left corner at the click. Example: a click at
                ' (150,90) at zoom 1.5 stores a life-size position of (100,60), while the size and
                ' resize flag come from the source.
                If _copyItem IsNot Nothing Then
                    Dim copyItem As ItemData = _copyItem
                    _copyItem = Nothing
                    stslabel_Proc.Text = ""

                    ' CopyCustomItem produces the new item, and the shared fields below are copied
                    ' onto it.
                    Dim newItem As ItemData = copyItem.CopyCustomItem()
                    newItem.ItemType = copyItem.ItemType
                    newItem.SzLifeSize = copyItem.SzLifeSize
                    newItem.SzDisplay = copyItem.SzDisplay
                    newItem.EnableResize = copyItem.EnableResize
                    newItem.PosLifeSize = New Point(e.X / _dispRate, e.Y / _dispRate)
                    newItem.PosDisplay = New Point(e.X, e.Y)
                    If newItem.EnableResize = True Then
                        ' Handle rectangles are recomputed for the new position only when the item
                        ' can be resized.
                        newItem.SetEncloseRect()
                    End If
                    _pageItem(pageIdx).Add(newItem)
                    Dim rect As Rectangle = New Rectangle(newItem.PosDisplay, newItem.SzDisplay)
                    picInvalidate(rect)
                    Return
                End If

                ' The tool is consumed before any dialog opens, so one tool click places at most
                ' one item, and a cancelled dialog still uses it up.
                If _selItem IsNot Nothing Then
                    Dim insSel As InfoSelectedItem = _selItem
                    _selItem = Nothing
                    toolstripSelectedClear()

                    Select Case insSel.AnnotationType
                        Case EnumAnnotationType.Text
                            Dim itemData As TextItemData = New TextItemData()
                            ' Screen anchor for the dialog, built from the form, picture box and
                            ' click offsets.
                            Dim posFrom As Point = New Point(Me.Left + picPdf.Left + e.X, Me.Top + picPdf.Top + e.Y)
                            ' When IsSaveImageOnly is set, the dialog offering installed fonts and
                            ' alignment is used. Otherwise the text is always left-aligned.
                            If insOperatingEnv.IsSaveImageOnly() = True Then
                                Dim formMultiTextData As FormMultiTextData = New FormMultiTextData()
                                formMultiTextData.SetInitializeForm(Nothing, posFrom, _fontList)
                                If formMultiTextData.ShowDialog() = DialogResult.Cancel Then
                                    ' Exit Select skips creating the item and falls through to the
                                    ' Return below.
                                    Exit Select
                                End If
                                itemData.Text = formMultiTextData.PropText
                                itemData.TextColor = formMultiTextData.PropTextColor
                                itemData.TextAlign = formMultiTextData.PropTextAlign
                                itemData.FontFamily = formMultiTextData.FontFamily
                                itemData.FontSize = formMultiTextData.FontSize
                                itemData.FontStyle = formMultiTextData.FontStyle
                                itemData.UnderLine = formMultiTextData.UnderLine
                            Else
                                Dim formTextData As FormTextData = New FormTextData()
                                formTextData.SetInitializeForm(Nothing, posFrom)
                                If formTextData.ShowDialog() = DialogResult.Cancel Then
                                    Exit Select
                                End If
                                itemData.Text = formTextData.PropText
                                itemData.TextColor = formTextData.PropTextColor
                                itemData.TextAlign = EnumTextAlign.Left
                                itemData.FontFamily = formTextData.FontFamily
                                itemData.FontSize = formTextData.FontSize
                                itemData.FontStyle = formTextData.FontStyle
                                itemData.UnderLine = formTextData.UnderLine
                            End If
                            ' Life size is the measured text box at _textRate without zoom, and
                            ' the display size multiplies it by _dispRate to match the font size
                            ' AnnotationPaint uses. Text items are never resizable.
                            itemData.SzLifeSize = getTextSize(itemData)
                            itemData.PosLifeSize = New Point(e.X / _dispRate, e.Y / _dispRate)
                            itemData.SzDisplay = New Size(itemData.SzLifeSize.Width * _dispRate, itemData.SzLifeSize.Height * _dispRate)
                            itemData.PosDisplay = New Point(e.X, e.Y)
                            itemData.EnableResize = False
                            _pageItem(pageIdx).Add(itemData)
                            Dim rect As Rectangle = New Rectangle(itemData.PosDisplay, itemData.SzDisplay)
                            picInvalidate(rect)

                        Case EnumAnnotationType.Sample
                            Dim itemData As ImageItemData = New ImageItemData()
                            ' The placed item holds the bitmap returned by BitmapCopyNew rather
                            ' than the stamp's own Bmp. This is the bitmap that delete and clear
                            ' dispose.
                            itemData.Bmp = SystemUtil.BitmapCopyNew(_annData.SampleStamp(insSel.Index).Bmp)
                            itemData.ResolutionX = itemData.Bmp.HorizontalResolution
                            itemData.ResolutionY = itemData.Bmp.VerticalResolution
                            itemData.Width = itemData.Bmp.Width
                            itemData.Height = itemData.Bmp.Height
                            ' Same sizing as createLicenseItem: pixel size times WinResolution
                            ' over the bitmap's DPI gives the life size, and life size times
                            ' _dispRate gives the display size.
                            itemData.RateX = SystemUtil.WinResolution() / itemData.ResolutionX
                            itemData.RateY = SystemUtil.WinResolution() / itemData.ResolutionY
                            itemData.SzLifeSize = New Size(itemData.Width * itemData.RateX, itemData.Height * itemData.RateY)
                            itemData.PosLifeSize = New Point(e.X / _dispRate, e.Y / _dispRate)
                            itemData.SzDisplay = New Size(itemData.SzLifeSize.Width * _dispRate, itemData.SzLifeSize.Height * _dispRate)
                            itemData.PosDisplay = New Point(e.X, e.Y)
                            ' Whether the placed stamp gets corner handles comes from its
                            ' definition.
                            itemData.EnableResize = _annData.SampleStamp(insSel.Index).IsResize
                            If itemData.EnableResize = True Then
                                itemData.SetEncloseRect()
                            End If
                            _pageItem(pageIdx).Add(itemData)
                            Dim rect As Rectangle = New Rectangle(itemData.PosDisplay, itemData.SzDisplay)
                            picInvalidate(rect)

                        Case EnumAnnotationType.Nippu
                            Dim itemData As NippuItemData = New NippuItemData()
                            ' The item keeps the texts, date kind and fixed date so the properties
                            ' dialog can edit them and regenerate the image. BaseBmp keeps the
                            ' definition's bitmap through BitmapCopyNew, and Bmp is the image
                            ' MakeNippuBmp builds.
                            itemData.UpperText = _annData.NippuStamp(insSel.Index).UpperText
                            itemData.LowerText = _annData.NippuStamp(insSel.Index).LowerText
                            itemData.DateKind = _annData.NippuStamp(insSel.Index).DateType
                            itemData.FixedDate = _annData.NippuStamp(insSel.Index).FixedDate
                            itemData.BaseBmp = SystemUtil.BitmapCopyNew(_annData.NippuStamp(insSel.Index).Bmp)
                            itemData.Bmp = SystemUtil.MakeNippuBmp(_annData.NippuStamp(insSel.Index))
                            itemData.ResolutionX = itemData.Bmp.HorizontalResolution
                            itemData.ResolutionY = itemData.Bmp.VerticalResolution
                            itemData.Width = itemData.Bmp.Width
                            itemData.Height = itemData.Bmp.Height
                            itemData.RateX = SystemUtil.WinResolution() / itemData.ResolutionX
                            itemData.RateY = SystemUtil.WinResolution() / itemData.ResolutionY
                            itemData.SzLifeSize = New Size(itemData.Width * itemData.RateX, itemData.Height * itemData.RateY)
                            itemData.PosLifeSize = New Point(e.X / _dispRate, e.Y / _dispRate)
                            itemData.SzDisplay = New Size(itemData.SzLifeSize.Width * _dispRate, itemData.SzLifeSize.Height * _dispRate)
                            itemData.PosDisplay = New Point(e.X, e.Y)
                            itemData.EnableResize = _annData.NippuStamp(insSel.Index).IsResize
                            If itemData.EnableResize = True Then
                                itemData.SetEncloseRect()
                            End If
                            _pageItem(pageIdx).Add(itemData)
                            Dim rect As Rectangle = New Rectangle(itemData.PosDisplay, itemData.SzDisplay)
                            picInvalidate(rect)

                        Case EnumAnnotationType.Custom
                            Dim itemData As ImageItemData = New ImageItemData()
                            itemData.Bmp = SystemUtil.BitmapCopyNew(_annData.CustomStamp(insSel.Index).Bmp)
                            itemData.ResolutionX = itemData.Bmp.HorizontalResolution
                            itemData.ResolutionY = itemData.Bmp.VerticalResolution
                            itemData.Width = itemData.Bmp.Width
                            itemData.Height = itemData.Bmp.Height
                            itemData.RateX = SystemUtil.WinResolution() / itemData.ResolutionX
                            itemData.RateY = SystemUtil.WinResolution() / itemData.ResolutionY
                            itemData.SzLifeSize = New Size(itemData.Width * itemData.RateX, itemData.Height * itemData.RateY)
                            itemData.PosLifeSize = New Point(e.X / _dispRate, e.Y / _dispRate)
                            itemData.SzDisplay = New Size(itemData.SzLifeSize.Width * _dispRate, itemData.SzLifeSize.Height * _dispRate)
                            itemData.PosDisplay = New Point(e.X, e.Y)
                            itemData.EnableResize = _annData.CustomStamp(insSel.Index).IsResize
                            If itemData.EnableResize = True Then
                                itemData.SetEncloseRect()
                            End If
                            _pageItem(pageIdx).Add(itemData)
                            Dim rect As Rectangle = New Rectangle(itemData.PosDisplay, itemData.SzDisplay)
                            picInvalidate(rect)

                    End Select
                    Return
                End If

                ' The previous selection is cleared first, and selectRect keeps its rectangle so
                ' that its frame is repainted away.
                Dim selectRect As Rectangle = New Rectangle()
                For Each item In _pageItem(pageIdx)
                    If item.IsSelected = True Then
                        selectRect = New Rectangle(item.PosDisplay, item.SzDisplay)
                        item.IsSelected = False
                    End If
                Next

                Dim afterRect As Rectangle = New Rectangle()
                Dim drawFlag As Boolean = False
                ' Walks from the end so the topmost item wins when items overlap.
                For index As Integer = _pageItem(pageIdx).Count() - 1 To 0 Step -1
                    Dim item As ItemData = _pageItem(pageIdx)(index)
                    Dim nowRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                    If nowRect.Contains(e.X, e.Y) = True Then
                        ' On a resizable item the corner handles are tested before the body, so
                        ' pressing a handle starts a resize instead of a move.
                        If item.EnableResize = True Then
                            If item.SelRectLT.Contains(e.X, e.Y) Then
                                _dragging = EnumDraggingPos.LT
                            ElseIf item.SelRectRT.Contains(e.X, e.Y) Then
                                _dragging = EnumDraggingPos.RT
                            ElseIf item.SelRectLB.Contains(e.X, e.Y) Then
                                _dragging = EnumDraggingPos.LB
                            ElseIf item.SelRectRB.Contains(e.X, e.Y) Then
                                _dragging = EnumDraggingPos.RB
                            Else
                                _dragging = EnumDraggingPos.Drag
                            End If
                        Else
                            _dragging = EnumDraggingPos.Drag
                        End If
                        ' Both anchors start at the click. _sPosDrag follows every move, while
                        ' _sPosDragSt stays fixed for the total offset at mouse-up.
                        _sPosDrag = New Point(e.X, e.Y)
                        _sPosDragSt = New Point(e.X, e.Y)
                        item.IsSelected = True
                        drawFlag = True
                        afterRect = nowRect
                        Exit For
                    End If
                Next
                Dim imageRect As Rectangle = New Rectangle()
                If drawFlag = True Then
                    ' The old and new frames are repainted together. With no earlier selection,
                    ' selectRect is the empty rectangle at (0,0), so the union runs from the
                    ' origin to the new item's far corner; this area is larger but still covers
                    ' both frames.
                    imageRect = Rectangle.Union(selectRect, afterRect)
                Else
                    ' Clicking empty space only repaints the frame that was just removed.
                    imageRect = selectRect
                End If
                picInvalidate(imageRect)
            End If
        ElseIf e.Button = MouseButtons.Right Then
            If _infoImage IsNot Nothing Then
                Dim pageIdx As Integer = _infoImage.NowPage - 1

                ' A right click also unchecks the tool buttons.
                toolstripSelectedClear()

                Dim selectRect As Rectangle = New Rectangle()
                For Each item In _pageItem(pageIdx)
                    If item.IsSelected = True Then
                        selectRect = New Rectangle(item.PosDisplay, item.SzDisplay)
                        item.IsSelected = False
                    End If
                Next

                Dim afterRect As Rectangle = New Rectangle()
                Dim drawFlag As Boolean = False
                For index As Integer = _pageItem(pageIdx).Count() - 1 To 0 Step -1
                    Dim item As ItemData = _pageItem(pageIdx)(index)
                    Dim nowRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                    If nowRect.Contains(e.X, e.Y) = True Then
                        item.IsSelected = True
                        drawFlag = True
                        afterRect = nowRect
                        ' Properties is enabled only for Text and Nippu items, the two types
                        ' kickItemProperty edits.
                        If item.ItemType = EnumItemType.Text OrElse item.ItemType = EnumItemType.Nippu Then
                            menuitem_Prop.Enabled = True
                        Else
                            menuitem_Prop.Enabled = False
                        End If
                        Dim nowMousePos As Point = System.Windows.Forms.Cursor.Position
                        ' The menu opens at the screen position of the pointer, because e.X and
                        ' e.Y are picture-box coordinates.
                        menustrip_Item.Show(nowMousePos)
                        Exit For
                    End If
                Next
                Dim imageRect As Rectangle = New Rectangle()
                If drawFlag = True Then
                    imageRect = Rectangle.Union(selectRect, afterRect)
                Else
                    imageRect = selectRect
                End If
                picInvalidate(imageRect)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Measures the text with TextRenderer at FontSize times _textRate, the size used for life-size
    ''' geometry, mapping the style the same way AnnotationPaint does. Example: FontSize 12 with
    ''' _textRate 1.25 is measured at 15 points. Embedded fonts are found through GetFontFamily, and
    ''' any other name is passed to the Font constructor.
    ''' </summary>
    Private Function getTextSize(item As TextItemData) As Size
        Dim gr As Graphics = picPdf.CreateGraphics()
        Dim fstyle As System.Drawing.FontStyle = FontStyle.Regular
        Select Case item.FontStyle
            Case EnumFontStyle.Normal
                fstyle = FontStyle.Regular
            Case EnumFontStyle.Bold
                fstyle = FontStyle.Bold
            Case EnumFontStyle.Italic
                fstyle = FontStyle.Italic
            Case EnumFontStyle.BoldItalic
                fstyle = FontStyle.Bold Or FontStyle.Italic
        End Select
        If item.UnderLine = True Then
            fstyle = fstyle Or FontStyle.Underline
        End If
        Dim ffamily As FontFamily = GetFontFamily(item.FontFamily)
        Dim fnt As Font = Nothing
        If ffamily IsNot Nothing Then
            fnt = New Font(ffamily, CSng(item.FontSize * _textRate), fstyle)
        Else
            fnt = New Font(item.FontFamily, CSng(item.FontSize * _textRate), fstyle)
        End If

        Dim sz As Size = System.Windows.Forms.TextRenderer.MeasureText(gr, item.Text, fnt)
        fnt.Dispose()
        gr.Dispose()
        Return sz
    End Function

    ''' <summary>
    ''' Returns the embedded family whose name matches exactly, or Nothing when none does.
    ''' </summary>
    Private Function GetFontFamily(familyName As String) As FontFamily
        Dim ffamily As FontFamily = Nothing
        For Each ffamilyLeaf In pfc.Families
            If ffamilyLeaf.Name.CompareTo(familyName) = 0 Then
                ffamily = ffamilyLeaf
                Exit For
            End If
        Next
        Return ffamily
    End Function

    ''' <summary>
    ''' Grows a non-empty rectangle by one pixel to the right and downward, because
    ''' Graphics.DrawRectangle, used for the selection frame, covers width + 1 by height + 1 pixels.
    ''' Example: (10,10,40,20) is invalidated as (10,10,41,21). Rectangles with zero width or zero
    ''' height are passed on unchanged.
    ''' </summary>
    Private Sub picInvalidate(rect As Rectangle)
        Dim resetRect As Rectangle = rect
        If resetRect.Width().Equals(0) = False Then
            If resetRect.Height.Equals(0) = False Then
                resetRect.Width = resetRect.Width + 1
                resetRect.Height = resetRect.Height + 1
            End If
        End If
        picPdf.Invalidate(resetRect, False)
    End Sub

    ''' <summary>
    ''' Finishes a left-button drag. A move commits the total offset from the drag start into the
    ''' selected item's life-size position, and a corner resize turns the display size reached
    ''' during MouseMove back into life size. _dragging returns to None in both cases.
    ''' </summary>
    Private Sub picPdf_MouseUp(sender As Object, e As MouseEventArgs) Handles picPdf.MouseUp
        Try
            If e.Button = MouseButtons.Left Then
                If _infoImage Is Nothing Then
                    Return
                End If
                Dim pageIdx As Integer = _infoImage.NowPage - 1
                If _dragging = EnumDraggingPos.Drag Then
                    _dragging = EnumDraggingPos.None
                    ' Example: a drag started at (100,100) and released at (130,90) gives offsets
                    ' of 30 and -10. MouseMove has already moved the display position by the same
                    ' amount step by step.
                    Dim offsetX As Integer = e.X - _sPosDragSt.X
                    Dim offsetY As Integer = e.Y - _sPosDragSt.Y
                    _sPosDragSt = New Point(0, 0)
                    Dim rect As Rectangle = New Rectangle()
                    For Each item In _pageItem(pageIdx)
                        If item.IsSelected = True Then
                            rect = New Rectangle(item.PosDisplay, item.SzDisplay)
                            item.SetOffsetLifeSize(offsetX, offsetY, _dispRate)
                            Exit For
                        End If
                    Next
                    ' rect is read after MouseMove has already moved the item, so it is the item's
                    ' final display area.
                    picInvalidate(rect)
                ElseIf _dragging <> EnumDraggingPos.None Then
                    _dragging = EnumDraggingPos.None
                    ' SetScalingLifeSize converts the display size each selected item reached
                    ' during the drag into life size.
                    For Each item In _pageItem(pageIdx)
                        If item.IsSelected = True Then
                            item.SetScalingLifeSize(_dispRate)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' During a move or resize, applies the pointer delta since the previous event to the selected
    ''' item's display geometry and repaints the old and new areas together. It then sets the cursor
    ''' for the topmost item under the pointer. Cursor feedback is skipped while a copy is pending.
    ''' </summary>
    Private Sub picPdf_MouseMove(sender As Object, e As MouseEventArgs) Handles picPdf.MouseMove
        Try
            If _infoImage Is Nothing Then
                Return
            End If
            Dim pageIdx As Integer = _infoImage.NowPage - 1
            If _dragging = EnumDraggingPos.Drag Then
                ' The delta is per event. For example, a pointer at (105,100) after (100,100)
                ' moves the item 5 pixels right, and _sPosDrag then moves on so no delta is
                ' applied twice.
                Dim offsetX As Integer = e.X - _sPosDrag.X
                Dim offsetY As Integer = e.Y - _sPosDrag.Y
                Dim selRect As Rectangle = New Rectangle()
                For index As Integer = _pageItem(pageIdx).Count() - 1 To 0 Step -1
                    Dim item As ItemData = _pageItem(pageIdx)(index)
                    If item.IsSelected = True Then
                        Dim beforeRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                        item.SetOffsetDisplayPos(offsetX, offsetY, _dispRate)
                        Dim afterRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                        selRect = Rectangle.Union(beforeRect, afterRect)
                        Exit For
                    End If
                Next
                _sPosDrag = New Point(e.X, e.Y)
                picInvalidate(selRect)
            ElseIf _dragging <> EnumDraggingPos.None Then
                Dim offsetX As Integer = e.X - _sPosDrag.X
                Dim offsetY As Integer = e.Y - _sPosDrag.Y
                Dim selRect As Rectangle = New Rectangle()
                For index As Integer = _pageItem(pageIdx).Count() - 1 To 0 Step -1
                    Dim item As ItemData = _pageItem(pageIdx)(index)
                    If item.IsSelected = True Then
                        Dim beforeRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                        ' The corner stored in _dragging tells SetScalingDisplay which edges
                        ' follow the pointer.
                        item.SetScalingDisplay(offsetX, offsetY, _dragging)
                        Dim afterRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                        selRect = Rectangle.Union(beforeRect, afterRect)
                        Exit For
                    End If
                Next
                _sPosDrag = New Point(e.X, e.Y)
                picInvalidate(selRect)
            End If

            Dim bDraw As Boolean = False
            For index As Integer = _pageItem(pageIdx).Count() - 1 To 0 Step -1
                Dim item As ItemData = _pageItem(pageIdx)(index)
                Dim nowRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                If _copyItem Is Nothing = True AndAlso nowRect.Contains(e.X, e.Y) = True Then
                    If item.IsSelected = True Then
                        ' The diagonal cursors match the handles: top-left and bottom-right show
                        ' NWSE, bottom-left and top-right show NESW, and the rest of the item
                        ' shows SizeAll.
                        If item.SelRectLT.Contains(e.X, e.Y) = True OrElse item.SelRectRB.Contains(e.X, e.Y) = True Then
                            Me.Cursor = Cursors.SizeNWSE
                        ElseIf item.SelRectLB.Contains(e.X, e.Y) = True OrElse item.SelRectRT.Contains(e.X, e.Y) = True Then
                            Me.Cursor = Cursors.SizeNESW
                        Else
                            Me.Cursor = Cursors.SizeAll
                        End If
                    Else
                        Me.Cursor = Cursors.SizeAll
                    End If
                    bDraw = True
                    Exit For
                End If
            Next

            ' When nothing is under the pointer, the default cursor comes back.
            If bDraw = False Then
                Me.Cursor = Cursors.Default
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the overlays on top of the page bitmap that the PictureBox paints itself. The license
    ''' overlay is drawn first and the current page's items after it, so items cover it. Exceptions
    ''' are caught and ignored, so a drawing failure does not escape the Paint event.
    ''' </summary>
    Private Sub picPdf_Paint(sender As Object, e As PaintEventArgs) Handles picPdf.Paint
        Try
            If _infoImage Is Nothing Then
                Return
            End If
            Dim pageIdx As Integer = _infoImage.NowPage - 1
            LicensePaint(e.Graphics)
            ' Items are drawn only when the page has any, while the overlay is drawn in every
            ' case.
            If _pageItem(pageIdx).Count() > 0 Then
                AnnotationPaint(e.Graphics, pageIdx)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The overlay is drawn only while IsLicense is False, stretched to its display rectangle.
    ''' </summary>
    Private Sub LicensePaint(g As Graphics)
        If _license.IsLicense = False Then
            Dim rect As Rectangle = New Rectangle(_licItem.PosDisplay, _licItem.SzDisplay)
            g.DrawImage(_licItem.Bmp, rect)
        End If
    End Sub

    ''' <summary>
    ''' Draws in list order, so later items cover earlier ones, matching the reverse hit tests.
    ''' Stamp and Nippu items are bitmaps stretched to their display rectangle. Text is drawn with
    ''' TextRenderer, centred vertically and aligned per TextAlign. An item of any other ItemType
    ''' draws nothing here but still gets a frame when selected.
    ''' </summary>
    Private Sub AnnotationPaint(g As Graphics, pageIdx As Integer)
        For Each item In _pageItem(pageIdx)
            Dim nowRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
            Select Case item.ItemType
                Case EnumItemType.Stamp, EnumItemType.Nippu
                    Dim itemStamp As ImageItemData = item
                    g.DrawImage(itemStamp.Bmp, nowRect)
                Case EnumItemType.Text
                    Dim itemText As TextItemData = item
                    Dim fstyle As System.Drawing.FontStyle = FontStyle.Regular
                    Select Case itemText.FontStyle
                        Case EnumFontStyle.Normal
                            fstyle = FontStyle.Regular
                        Case EnumFontStyle.Bold
                            fstyle = FontStyle.Bold
                        Case EnumFontStyle.Italic
                            fstyle = FontStyle.Italic
                        Case EnumFontStyle.BoldItalic
                            fstyle = FontStyle.Bold Or FontStyle.Italic
                    End Select
                    If itemText.UnderLine = True Then
                        fstyle = fstyle Or FontStyle.Underline
                    End If
                    Dim ffamily As FontFamily = GetFontFamily(itemText.FontFamily)
                    Dim fnt As Font = Nothing
                    If ffamily IsNot Nothing Then
                        ' Example: 12-point text at zoom 1.5 with _textRate 1.25 is drawn with a
                        ' 22.5-point font.
                        fnt = New Font(ffamily, CSng(itemText.FontSize * _dispRate * _textRate), fstyle)
                    Else
                        fnt = New Font(itemText.FontFamily, CSng(itemText.FontSize * _dispRate * _textRate), fstyle)
                    End If

                    Dim flag As System.Windows.Forms.TextFormatFlags = System.Windows.Forms.TextFormatFlags.Default
                    Select Case itemText.TextAlign
                        Case EnumTextAlign.Left
                            flag = System.Windows.Forms.TextFormatFlags.Default
                        Case EnumTextAlign.Center
                            flag = System.Windows.Forms.TextFormatFlags.HorizontalCenter
                        Case EnumTextAlign.Right
                            flag = System.Windows.Forms.TextFormatFlags.Right
                    End Select
                    flag = flag Or System.Windows.Forms.TextFormatFlags.VerticalCenter
                    System.Windows.Forms.TextRenderer.DrawText(g, itemText.Text, fnt, nowRect, itemText.TextColor, flag)
                    fnt.Dispose()
            End Select

            If item.IsSelected = True Then
                ImageEnclose(g, nowRect, item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The selection frame is a dashed one-pixel black rectangle, with four filled handles added
    ''' when the item is resizable.
    ''' </summary>
    Private Sub ImageEnclose(g As Graphics, rect As Rectangle, item As ItemData)
        Dim pen As Pen = New Pen(Color.Black, 1.0)
        pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        g.DrawRectangle(pen, rect)
        If item.EnableResize = True Then
            g.FillRectangle(Brushes.Black, item.SelRectLT)
            g.FillRectangle(Brushes.Black, item.SelRectRT)
            g.FillRectangle(Brushes.Black, item.SelRectLB)
            g.FillRectangle(Brushes.Black, item.SelRectRB)
        End If
    End Sub

    ''' <summary>
    ''' The Delete key removes the first selected item on the shown page.
    ''' </summary>
    Private Sub FormMain_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If _infoImage IsNot Nothing Then
            If e.KeyCode = Keys.Delete Then
                Dim pageIdx As Integer = _infoImage.NowPage - 1
                For index As Integer = 0 To _pageItem(pageIdx).Count() - 1
                    Dim item As ItemData = _pageItem(pageIdx)(index)
                    If item.IsSelected = True Then
                        Dim imageRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                        ' Only the first selected item is removed. The Return stops the loop
                        ' before the shifted indexes are used. A pending copy still reads its
                        ' source's bitmap, so that one is not disposed.
                        If item IsNot _copyItem AndAlso TypeOf (item) Is ImageItemData Then CType(item, ImageItemData).Dispose()
                        _pageItem(pageIdx).RemoveAt(index)
                        picInvalidate(imageRect)
                        Return
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A double-click opens the properties of the selected item under the pointer. The MouseDown
    ''' before it has already selected that item.
    ''' </summary>
    Private Sub picPdf_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles picPdf.MouseDoubleClick
        Try
            If _infoImage Is Nothing Then
                Return
            End If
            If e.Button = MouseButtons.Left Then
                Dim pageIdx As Integer = _infoImage.NowPage - 1
                ' Only a selected item that contains the pointer is edited.
                For Each item In _pageItem(pageIdx)
                    If item.IsSelected = True Then
                        Dim nowRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                        If nowRect.Contains(e.X, e.Y) = True Then
                            kickItemProperty(item, e.X, e.Y)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Edits a Text or Nippu item through its dialog and refits its size, and ignores other types.
    ''' The position is kept and only the size changes, and the old and new areas are repainted
    ''' together.
    ''' </summary>
    Private Sub kickItemProperty(item As ItemData, eX As Integer, eY As Integer)
        Dim insOperatingEnv As InsOperatingEnv = InsOperatingEnv.GetInstance()

        If item.ItemType = EnumItemType.Text Then
            Dim posFrom As Point = New Point(Me.Left + picPdf.Left + eX, Me.Top + picPdf.Top + eY)
            Dim itemText As TextItemData = item
            If insOperatingEnv.IsSaveImageOnly() = True Then
                Dim formMultiTextData As FormMultiTextData = New FormMultiTextData()
                formMultiTextData.SetInitializeForm(itemText, posFrom, _fontList)
                If formMultiTextData.ShowDialog() = DialogResult.Cancel Then
                    Return
                End If
                itemText.Text = formMultiTextData.PropText
                itemText.TextColor = formMultiTextData.PropTextColor
                itemText.TextAlign = formMultiTextData.PropTextAlign
                itemText.FontFamily = formMultiTextData.FontFamily
                itemText.FontSize = formMultiTextData.FontSize
                itemText.FontStyle = formMultiTextData.FontStyle
                itemText.UnderLine = formMultiTextData.UnderLine
            Else
                Dim formTextData As FormTextData = New FormTextData()
                formTextData.SetInitializeForm(itemText, posFrom)
                If formTextData.ShowDialog() = DialogResult.Cancel Then
                    Return
                End If
                itemText.Text = formTextData.PropText
                itemText.TextColor = formTextData.PropTextColor
                itemText.TextAlign = EnumTextAlign.Left
                itemText.FontFamily = formTextData.FontFamily
                itemText.FontSize = formTextData.FontSize
                itemText.FontStyle = formTextData.FontStyle
                itemText.UnderLine = formTextData.UnderLine
            End If
            Dim beforeRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
            ' The text is measured again because its content, font or size may have changed. The
            ' display size is life size times _dispRate.
            itemText.SzLifeSize = getTextSize(itemText)
            item.SzDisplay = New Size(itemText.SzLifeSize.Width * _dispRate, itemText.SzLifeSize.Height * _dispRate)
            Dim afterRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
            Dim rect As Rectangle = Rectangle.Union(beforeRect, afterRect)
            picInvalidate(rect)

        ElseIf item.ItemType = EnumItemType.Nippu Then
            Dim formNippuData As FormNippuData = New FormNippuData()
            Dim posFrom As Point = New Point(Me.Left + picPdf.Left + eX, Me.Top + picPdf.Top + eY)
            Dim itemNippu As NippuItemData = item
            formNippuData.SetInitializeForm(itemNippu, posFrom)
            If formNippuData.ShowDialog() = DialogResult.Cancel Then
                Return
            End If
            Dim beforeRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
            itemNippu.UpperText = formNippuData.UpperText
            itemNippu.LowerText = formNippuData.LowerText
            itemNippu.DateKind = formNippuData.DateKind
            itemNippu.FixedDate = formNippuData.FixedDate
            ' The new bitmap is made before the old one is disposed, so if MakeNippuBmp throws,
            ' the item still holds its old bitmap.
            Dim bmpOld As Bitmap = itemNippu.Bmp
            itemNippu.Bmp = SystemUtil.MakeNippuBmp(itemNippu)
            bmpOld.Dispose()
            ' Resolution, pixel size and rates are recomputed from the new bitmap, exactly as when
            ' the item was placed.
            itemNippu.ResolutionX = itemNippu.Bmp.HorizontalResolution
            itemNippu.ResolutionY = itemNippu.Bmp.VerticalResolution
            itemNippu.Width = itemNippu.Bmp.Width
            itemNippu.Height = itemNippu.Bmp.Height
            itemNippu.RateX = SystemUtil.WinResolution() / itemNippu.ResolutionX
            itemNippu.RateY = SystemUtil.WinResolution() / itemNippu.ResolutionY
            item.SzLifeSize = New Size(itemNippu.Width * itemNippu.RateX, itemNippu.Height * itemNippu.RateY)
            item.SzDisplay = New Size(item.SzLifeSize.Width * _dispRate, item.SzLifeSize.Height * _dispRate)
            Dim afterRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
            ' The handles follow the new size only while the item is selected.
            If item.IsSelected = True Then
                item.SetEncloseRect()
            End If
            Dim rect As Rectangle = Rectangle.Union(beforeRect, afterRect)
            picInvalidate(rect)
        End If
    End Sub

    ''' <summary>
    ''' Saves through PDFSharpUtil.OutputPDF with the chosen destination, image-only flag and
    ''' security settings, while a progress form is shown. After a successful save the document and
    ''' all items are cleared, and after a failure they stay as they were. The Finally block closes
    ''' the progress form in both cases.
    ''' </summary>
    Private Sub btn_SavePdf_Click(sender As Object, e As EventArgs) Handles btn_SavePdf.Click
        Dim formProc As FormProc = Nothing
        Try
            Dim formSavePDF As FormSavePDF = New FormSavePDF()
            formSavePDF.SetInitializeForm(_pdfName)
            If formSavePDF.ShowDialog() = DialogResult.Cancel Then
                Return
            End If
            formProc = New FormProc()
            SystemUtil.SetParentCenter(Me, formProc)
            formProc.ProcMsg = "PDF保存中"
            formProc.Show()
            ' Update makes the progress form paint before the save call, which does not return
            ' until it is finished.
            formProc.Update()
            PDFSharpUtil.OutputPDF(_pdfName, _passPdf, formSavePDF.DestName, formSavePDF.IsImgSave,
                                   formSavePDF.InfoSec, _infoImage, _pageItem, pfc, _license, _licItem)
            clearPDF()
            clearPageItem()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If formProc IsNot Nothing Then
                formProc.Close()
                formProc = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the properties dialog anchored at the item's display position instead of at a click
    ''' point.
    ''' </summary>
    Private Sub menuitem_Prop_Click(sender As Object, e As EventArgs) Handles menuitem_Prop.Click
        If _infoImage IsNot Nothing Then
            Dim pageIdx As Integer = _infoImage.NowPage - 1
            ' Every selected item on the page is passed on, and kickItemProperty ignores types
            ' other than Text and Nippu.
            For Each item In _pageItem(pageIdx)
                If item.IsSelected = True Then
                    kickItemProperty(item, item.PosDisplay.X, item.PosDisplay.Y)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Marks the first selected item as the copy source and deselects it. The next left click in
    ''' picPdf_MouseDown pastes a new item made from it.
    ''' </summary>
    Private Sub menuitem_Copy_Click(sender As Object, e As EventArgs) Handles menuitem_Copy.Click
        If _infoImage IsNot Nothing Then
            Dim pageIdx As Integer = _infoImage.NowPage - 1
            For index As Integer = 0 To _pageItem(pageIdx).Count() - 1
                Dim item As ItemData = _pageItem(pageIdx)(index)
                If item.IsSelected = True Then
                    Dim imageRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                    item.IsSelected = False
                    _copyItem = item
                    stslabel_Proc.Text = "コピー中"
                    picInvalidate(imageRect)
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same removal as the Delete key, reached from the item menu.
    ''' </summary>
    Private Sub menuitem_Del_Click(sender As Object, e As EventArgs) Handles menuitem_Del.Click
        If _infoImage IsNot Nothing Then
            Dim pageIdx As Integer = _infoImage.NowPage - 1
            For index As Integer = 0 To _pageItem(pageIdx).Count() - 1
                Dim item As ItemData = _pageItem(pageIdx)(index)
                If item.IsSelected = True Then
                    Dim imageRect As Rectangle = New Rectangle(item.PosDisplay, item.SzDisplay)
                    If item IsNot _copyItem AndAlso TypeOf (item) Is ImageItemData Then CType(item, ImageItemData).Dispose()
                    _pageItem(pageIdx).RemoveAt(index)
                    picInvalidate(imageRect)
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends img to the TIFF as one 24-bit RGB page, LZW-compressed, at dpi.
    ''' </summary>
    Private Sub writeTiffPage(tif As Tiff, img As Image, dpi As Single)
        ' The image is drawn onto a white 24-bit canvas, so transparent areas become white and
        ' every input format is written the same way.
        Using bmp As Bitmap = New Bitmap(img.Width, img.Height, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.DrawImage(img, 0, 0, img.Width, img.Height)
            End Using
            tif.SetField(TiffTag.IMAGEWIDTH, bmp.Width)
            tif.SetField(TiffTag.IMAGELENGTH, bmp.Height)
            tif.SetField(TiffTag.SAMPLESPERPIXEL, 3)
            tif.SetField(TiffTag.BITSPERSAMPLE, 8)
            tif.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB)
            tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
            tif.SetField(TiffTag.COMPRESSION, Compression.LZW)
            ' DefaultStripSize(0) lets LibTiff choose the number of rows per strip.
            tif.SetField(TiffTag.ROWSPERSTRIP, tif.DefaultStripSize(0))
            tif.SetField(TiffTag.XRESOLUTION, dpi)
            tif.SetField(TiffTag.YRESOLUTION, dpi)
            tif.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
            ' WriteDirectory below closes this page, so the next call starts a new page in the
            ' same file.
            tif.SetField(TiffTag.SUBFILETYPE, FileType.PAGE)
            Dim data As Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)
            ' A row holds width times 3 bytes. Stride can be larger because GDI+ pads rows to 4
            ' bytes, so only the pixel bytes are copied. Example: a width of 5 gives a 15-byte row
            ' and a 16-byte stride.
            Dim row(bmp.Width * 3 - 1) As Byte
            For y As Integer = 0 To bmp.Height - 1
                Runtime.InteropServices.Marshal.Copy(IntPtr.Add(data.Scan0, y * data.Stride), row, 0, row.Length)
                ' GDI+ keeps BGR; TIFF wants RGB.
                For x As Integer = 0 To row.Length - 1 Step 3
                    Dim b As Byte = row(x)
                    row(x) = row(x + 2)
                    row(x + 2) = b
                Next
                ' Rows are written top to bottom, each with its own index.
                tif.WriteScanline(row, y)
            Next
            bmp.UnlockBits(data)
            tif.WriteDirectory()
        End Using
    End Sub

    ''' <summary>
    ''' Asks for a password when the PDF needs one, then renders every page at resolutionPDF through
    ''' Windows.Data.Pdf and writes all pages to a temp TIFF. That TIFF is loaded into InfoPdfImage,
    ''' and the per-page item lists, overlay and display are rebuilt. Callers regain control at the
    ''' first Await, and the Try below shows failures during rendering and loading.
    ''' </summary>
    Private Async Sub loadPDF(pdfName As String, resolutionPDF As Single)
        _passPdf = ""
        ' Cancelling the password dialog returns before anything is loaded, leaving the state the
        ' caller already cleared.
        If PDFSharpUtil.IsPdfPassword(pdfName) = True Then
            Dim formPDFPass As FormPDFPass = New FormPDFPass()
            If formPDFPass.ShowDialog() = DialogResult.Cancel Then
                Return
            End If
            _passPdf = formPDFPass.InpPasswd
            formPDFPass = Nothing
        End If

        Dim formProc As FormProc = Nothing
        Try

            formProc = New FormProc()
            SystemUtil.SetParentCenter(Me, formProc)
            formProc.ProcMsg = "PDF読込中"
            formProc.Show()
            formProc.Update()

            ' The same temp path holds first the rendered first page and then the final multi-page
            ' TIFF.
            Dim destTiff As String = SystemUtil.GetTempTiffName()
            Using fs As FileStream = New FileStream(pdfName, FileMode.Open, FileAccess.Read)
                Using fsrs As IRandomAccessStream = fs.AsRandomAccessStream()   'PdfDocumentが仕様するStream
                    ' The password is passed even when it is empty.
                    Dim pdfDoc As PdfDocument = Await PdfDocument.LoadFromStreamAsync(fsrs, _passPdf)

                    Dim renderOptions As PdfPageRenderOptions = New PdfPageRenderOptions()
                    Using pdfPage As PdfPage = pdfDoc.GetPage(0)
                        Using pgStream As Stream = File.OpenWrite(destTiff)               'PdfPage.RenderToStreamAsyncが仕様するStream
                            Using irasm As IRandomAccessStream = pgStream.AsRandomAccessStream()
                                renderOptions.IsIgnoringHighContrast = True
                                ' Pixel size is page size times resolutionPDF divided by
                                ' WinResolution. Example: with a WinResolution of 96 and a
                                ' resolutionPDF of 200, a page 816 wide renders 1700 pixels wide.
                                renderOptions.DestinationWidth = pdfPage.Size.Width * resolutionPDF / SystemUtil.WinResolution
                                renderOptions.DestinationHeight = pdfPage.Size.Height * resolutionPDF / SystemUtil.WinResolution
                                Await pdfPage.RenderToStreamAsync(irasm, renderOptions)
                                Await irasm.FlushAsync()
                            End Using
                        End Using
                    End Using

                    ' The rendered page is read into memory first, so the bitmap does not hold the
                    ' temp file open and the TIFF below can overwrite the same path.
                    Using bmpFirst As Bitmap = New Bitmap(New MemoryStream(File.ReadAllBytes(destTiff)))
                        ' One TIFF page per PDF page, in page order, each carrying resolutionPDF as
                        ' its DPI, so InfoPdfImage.LoadTiff gets every page at its own size.
                        Using tif As Tiff = Tiff.Open(destTiff, "w")
                            writeTiffPage(tif, bmpFirst, resolutionPDF)

                            ' Page 0 was rendered above, so this loop adds pages 1 through
                            ' PageCount - 1, and for a one-page document it runs zero times.
                            For pageIdx As UInteger = 1 To pdfDoc.PageCount - 1
                                Using pdfAddPage As PdfPage = pdfDoc.GetPage(pageIdx)
                                    Using mstrm As MemoryStream = New MemoryStream()
                                        Using irasm As IRandomAccessStream = mstrm.AsRandomAccessStream()
                                            renderOptions.IsIgnoringHighContrast = True
                                            renderOptions.DestinationWidth = pdfAddPage.Size.Width * resolutionPDF / SystemUtil.WinResolution
                                            renderOptions.DestinationHeight = pdfAddPage.Size.Height * resolutionPDF / SystemUtil.WinResolution
                                            Await pdfAddPage.RenderToStreamAsync(irasm, renderOptions)
                                            Await irasm.FlushAsync()

                                            ' Each further page is rendered into memory and
                                            ' decoded from there, without a temp file.
                                            Using ist As Stream = irasm.AsStreamForRead()
                                                Using imageAdd As Image = Image.FromStream(ist)
                                                    writeTiffPage(tif, imageAdd, resolutionPDF)
                                                End Using
                                            End Using
                                        End Using
                                    End Using
                                End Using
                            Next
                        End Using
                    End Using
                End Using
            End Using

            _infoImage = New InfoPdfImage()
            ' The TIFF just written is read back as the document's page set.
            _infoImage.LoadTiff(destTiff)
            text_NowPage.Text = _infoImage.NowPage().ToString()
            text_TotalPage.Text = _infoImage.TotalPage.ToString()
            btn_Prev.Enabled = _infoImage.EnablePrev
            btn_Next.Enabled = _infoImage.EnableNext
            btn_Up.Enabled = True
            btn_Down.Enabled = True
            btn_SavePdf.Enabled = True
            ' One empty item list per page makes _pageItem(NowPage - 1) valid for every page.
            For pageIdx As Integer = 0 To _infoImage.TotalPage - 1
                Dim itemList As List(Of ItemData) = New List(Of ItemData)
                _pageItem.Add(itemList)
            Next
            ' The overlay must exist before imageDraw, which updates its display position.
            createLicenseItem()
            imageDraw(_dispRate)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If formProc IsNot Nothing Then
                formProc.Close()
                formProc = Nothing
            End If
        End Try
    End Sub

End Class
