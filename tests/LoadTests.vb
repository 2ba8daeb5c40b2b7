''' <summary>
''' Loads generated PDFs into FormMain through the load dialog, by drag and drop, and through
''' loadPDF directly. It then checks the page count, render resolution, 96-dpi page sizes, password
''' handling, paging, and the zoom limits. Each test gets its own form, shown in the constructor and
''' disposed afterwards. Image reads the form's _infoImage, which stays Nothing until a load
''' succeeds.
''' </summary>
Public Class LoadTests
    Implements IDisposable
    Private ReadOnly frm As New FormMain()

    Public Sub New()
        TestEnv.Init()
        frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    Private ReadOnly Property Image As InfoPdfImage
        Get
            Return Priv(frm, "_infoImage")
        End Get
    End Property

    Private Sub LoadWithDialog(pdf As String, resolution As String)
        ' The answer is registered before btn_LoadPdf_Click opens FormLoadPDF. The resolution is
        ' chosen as the combo item text, such as "200.0".
        Answer("FormLoadPDF", Sub(f)
                                  CType(Priv(f, "textPDFName"), TextBox).Text = pdf
                                  CType(Priv(f, "combResolution"), ComboBox).SelectedItem = resolution
                                  Click(f, "cmdLoad")
                              End Sub)
        Run(frm, "btn_LoadPdf_Click", frm, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub LoadThroughDialogAtChosenResolution()
        LoadWithDialog(MakePdf("one.pdf", Nothing, {612, 792, 0}), "200.0")
        Assert.Equal(1, Image.TotalPage)
        Assert.Equal(200.0F, Image.Img.HorizontalResolution)
        ' 612 pt is 816 px at 96 dpi, 1700 px at 200 dpi.
        Assert.Equal(New Size(816, 1056), Image.SzLifeSize)
        ' 612 × 200/72 = 1700 px rendered, while the 96-dpi size above stays 816.
        Assert.Equal(1700, Image.Img.Width)
        Assert.True(CType(Priv(frm, "btn_SavePdf"), ToolStripButton).Enabled)
    End Sub

    <Fact>
    Public Sub LoadDialogRefusesEmptyAndMissingPaths()
        Using dlg As New FormLoadPDF()
            dlg.Show()
            ' Load is pressed first with an empty path and then with a path that does not exist.
            ' Each attempt shows its message, and InpPDFName stays empty.
            Run(dlg, "cmdLoad_Click", dlg, EventArgs.Empty)
            CType(Priv(dlg, "textPDFName"), TextBox).Text = Path.Combine(Dir, "none.pdf")
            Run(dlg, "cmdLoad_Click", dlg, EventArgs.Empty)
            Pump()
            Assert.Equal({"PDFファイルを指定してください", "指定されたPDFファイルが存在しません"}, Messages)
            Assert.Equal("", dlg.InpPDFName)
        End Using
    End Sub

    <Fact>
    Public Sub DroppedPdfLoadsAt300Dpi()
        Dim pdf As String = MakePdf("drop.pdf", Nothing, {612, 792, 0})
        Dim enter As New DragEventArgs(New DataObject(DataFormats.FileDrop, {pdf}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Run(frm, "toolStrip_Menu_DragEnter", frm, enter)
        ' The dropped .pdf path is accepted as Copy, while "a.PDF", in capitals and with no such
        ' file, gets None.
        Assert.Equal(DragDropEffects.Copy, enter.Effect)
        Dim other As New DragEventArgs(New DataObject(DataFormats.FileDrop, {"a.PDF"}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Run(frm, "toolStrip_Menu_DragEnter", frm, other)
        Assert.Equal(DragDropEffects.None, other.Effect)
        Run(frm, "toolStrip_Menu_DragDrop", frm, enter)
        ' Dropping loads without the dialog, at 300 dpi.
        Assert.Equal(300.0F, Image.Img.HorizontalResolution)
    End Sub

    <Fact>
    Public Sub ProtectedPdfAsksForPassword()
        Dim pdf As String = MakePdf("pass.pdf", "secret", {612, 792, 0}, {612, 792, 0})
        Assert.True(PDFSharpUtil.IsPdfPassword(pdf))
        Assert.False(PDFSharpUtil.IsPdfPassword(MakePdf("open.pdf", Nothing, {612, 792, 0})))

        ' Cancel leaves no image; a wrong password shows one message and still no image; the right
        ' password loads both pages.
        Answer("FormPDFPass", Sub(f) Click(f, "cmdCancel"))
        Run(frm, "loadPDF", pdf, 96.0F)
        Assert.Null(Image)

        Answer("FormPDFPass", Sub(f)
                                  CType(Priv(f, "textPasswd"), TextBox).Text = "wrong"
                                  Click(f, "cmdOK")
                              End Sub)
        Run(frm, "loadPDF", pdf, 96.0F)
        Pump()
        Assert.Null(Image)
        Assert.Single(Messages)

        Answer("FormPDFPass", Sub(f)
                                  CType(Priv(f, "textPasswd"), TextBox).Text = "secret"
                                  Click(f, "cmdOK")
                              End Sub)
        Run(frm, "loadPDF", pdf, 96.0F)
        Assert.Equal(2, Image.TotalPage)
    End Sub

    <Fact>
    Public Sub PagesThroughPagesOfDifferentSizes()
        ' The third page is 612x792 rotated by 90 degrees.
        Run(frm, "loadPDF", MakePdf("three.pdf", Nothing, {612, 792, 0}, {842, 595, 0}, {612, 792, 90}), 96.0F)
        Dim now As ToolStripTextBox = Priv(frm, "text_NowPage")
        Dim prev As ToolStripButton = Priv(frm, "btn_Prev")
        Dim nxt As ToolStripButton = Priv(frm, "btn_Next")
        Assert.Equal("3", CType(Priv(frm, "text_TotalPage"), ToolStripTextBox).Text)
        Assert.False(prev.Enabled)
        Run(frm, "btn_Next_Click", frm, EventArgs.Empty)
        Assert.Equal("2", now.Text)
        ' 842 × 96/72 = 1122.67 and 595 × 96/72 = 793.33, so sizes are rounded to 1123x793.
        Assert.Equal(New Size(1123, 793), Image.SzLifeSize)
        Run(frm, "btn_Next_Click", frm, EventArgs.Empty)
        ' The rotated page is shown on its side.
        Assert.Equal(New Size(1056, 816), Image.SzLifeSize)
        Assert.False(nxt.Enabled)
        Run(frm, "btn_Prev_Click", frm, EventArgs.Empty)
        Assert.Equal("2", now.Text)
        Assert.True(prev.Enabled)
        ' The picture box shows the current page at its display size for rate 1.0.
        Assert.Equal(Image.ToDispSize(1.0), CType(Priv(frm, "picPdf"), PictureBox).Image.Size)
    End Sub

    <Fact>
    Public Sub ZoomStaysWithinBoundsAndItemsFollow()
        Run(frm, "loadPDF", MakePdf("zoom.pdf", Nothing, {612, 792, 0}), 96.0F)
        Dim lic As ImageItemData = Priv(frm, "_licItem")
        For i As Integer = 1 To 6
            ' Six steps up reach rate 2.0, where Up is disabled; the licence item follows to
            ' (20,20), and the page image doubles to 1632x2112.
            Run(frm, "btn_Up_Click", frm, EventArgs.Empty)
        Next
        Assert.Equal(2.0, CDbl(Priv(frm, "_dispRate")), 3)
        Assert.False(CType(Priv(frm, "btn_Up"), ToolStripButton).Enabled)
        Assert.Equal(New Point(20, 20), lic.PosDisplay)
        Assert.Equal(New Size(1632, 2112), CType(Priv(frm, "picPdf"), PictureBox).Image.Size)
        For i As Integer = 1 To 9
            ' Nine steps down from 2.0 reach 0.3, where Down is disabled; the licence item is now
            ' at (3,3), which is 10 × 0.3.
            Run(frm, "btn_Down_Click", frm, EventArgs.Empty)
        Next
        Assert.Equal(0.3, CDbl(Priv(frm, "_dispRate")), 3)
        Assert.False(CType(Priv(frm, "btn_Down"), ToolStripButton).Enabled)
        Assert.Equal(New Point(3, 3), lic.PosDisplay)
    End Sub
End Class
