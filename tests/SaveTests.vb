''' <summary>
''' Drives the main form's save path end to end: each test loads a generated PDF, places the same
''' stamp and right-aligned text through Edit, saves through the save dialog with Save, then checks
''' the result with pdftoppm and pdfinfo. Render and the colour predicates probe fixed pixels of a
''' 96-dpi render, so they rely on the coordinates Edit uses. Edit must run before Save, because
''' Save writes whatever the form holds. One FormMain is built for each test instance and disposed
''' afterwards, and the definitions file is removed before it is shown.
''' </summary>
Public Class SaveTests
    Implements IDisposable
    Private ReadOnly frm As New FormMain()

    Public Sub New()
        TestEnv.Init()
        ' Definitions saved by another test would change which buttons the stamp bar offers, so
        ' the file is removed before Show.
        File.Delete(DataFile("zennetrotoolspdfchocottoaddition.dat"))
        frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    ''' <summary>Loads the PDF, places the red 社外秘 stamp at (100, 100) and the right-aligned text "Hi" at (100, 300) on page 1.</summary>
    Private Sub Edit(pdf As String)
        SetPriv(frm, "_pdfName", pdf)
        ' Loading at 96 makes one form pixel match one pixel of Render's 96-dpi output, so the
        ' mouse and item coordinates are the ones checked later.
        Run(frm, "loadPDF", pdf, 96.0F)
        Dim bar As ToolStrip = Priv(frm, "toolStrip_Annotation")
        ' The button is found by its tooltip; clicking it arms that stamp, and the mouse-down that
        ' follows drops it on page 1.
        bar.Items.OfType(Of ToolStripButton).First(Function(b) b.ToolTipText = "社外秘").PerformClick()
        Run(frm, "picPdf_MouseDown", frm, Mouse(100, 100))
        Dim pages As List(Of List(Of ItemData)) = Priv(frm, "_pageItem")
        Dim text As New TextItemData With {.Text = "Hi", .FontFamily = "IPAexゴシック", .FontSize = 40, .TextColor = Color.Black, .TextAlign = EnumTextAlign.Right,
            .PosLifeSize = New Point(100, 300), .SzLifeSize = New Size(120, 60)}
        ' The text item goes straight into page 1's item list; PosLifeSize and SzLifeSize give a
        ' box from x 100 to 220 and y 300 to 360.
        pages(0).Add(text)
    End Sub

    Private Function Save(name As String, Optional setup As Action(Of Form) = Nothing) As String
        Dim dest As String = Path.Combine(Dir, name)
        ' Answer must be registered first: btn_SavePdf_Click opens FormSavePDF modally and only
        ' returns after the timer has set the name, run setup and clicked cmdSave inside that
        ' dialog's loop.
        Answer("FormSavePDF", Sub(f)
                                  CType(Priv(f, "textPDFName"), TextBox).Text = dest
                                  If setup IsNot Nothing Then setup(f)
                                  Click(f, "cmdSave")
                              End Sub)
        Run(frm, "btn_SavePdf_Click", frm, EventArgs.Empty)
        Return dest
    End Function

    ''' <summary>Renders one page at 96 dpi as a viewer shows it.</summary>
    Private Shared Function Render(pdf As String, page As Integer, Optional pass As String = Nothing) As Bitmap
        ' A fresh GUID prefix keeps renders from overwriting each other; with -singlefile pdftoppm
        ' writes exactly prefix & ".png".
        Dim prefix As String = Path.Combine(Dir, "r" & Guid.NewGuid().ToString("N"))
        ' -f and -l both take the page number, so one page is rendered; -upw is added only when a
        ' password is given.
        Dim args As String = String.Format("-r 96 -png -singlefile -f {0} -l {0} {1} ""{2}"" ""{3}""", page,
                                           If(pass Is Nothing, "", "-upw " & pass), pdf, prefix)
        Using p As Process = Process.Start(New ProcessStartInfo("pdftoppm", args) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        ' Copying the bytes into a MemoryStream keeps the Bitmap from holding the PNG file open.
        Return New Bitmap(New MemoryStream(File.ReadAllBytes(prefix & ".png")))
    End Function

    Private Shared Function Info(pdf As String, pass As String) As String
        ' Only standard output is redirected, so when pdfinfo cannot open the file with the
        ' password the result is an empty string.
        Dim psi As New ProcessStartInfo("pdfinfo", "-upw " & pass & " """ & pdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Return p.StandardOutput.ReadToEnd()
        End Using
    End Function

    Private Shared Function IsRed(c As Color) As Boolean
        Return c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60
    End Function

    ''' <summary>The placeholder licence mark: half-transparent grey over white.</summary>
    Private Shared Function IsMark(c As Color) As Boolean
        ' Equal channels strictly between 180 and 230 exclude the white page (255), the blue
        ' border and the red stamp.
        Return c.R > 180 AndAlso c.R < 230 AndAlso c.R = c.G AndAlso c.G = c.B
    End Function

    Private Shared Function IsDark(c As Color) As Boolean
        ' GetBrightness is HSL lightness from 0 to 1, so this accepts black text and near-black
        ' rendered pixels alike.
        Return c.GetBrightness() < 0.3
    End Function

    ''' <summary>The right-aligned text "Hi" ends at the right of its box (100 to 220) and leaves the left free.</summary>
    Private Shared Function TextAtRight(b As Bitmap, match As Func(Of Color, Boolean)) As Boolean
        ' HasPixel's ranges include Right and Bottom, so the strips scanned are x 190 to 215 and x
        ' 102 to 132, both for y 305 to 355; left-aligned text would hit the second strip.
        Return HasPixel(b, New Rectangle(190, 305, 25, 50), match) AndAlso Not HasPixel(b, New Rectangle(102, 305, 30, 50), match)
    End Function

    Private Shared Function HasPixel(b As Bitmap, area As Rectangle, match As Func(Of Color, Boolean)) As Boolean
        ' Rectangle.Right is Left + Width, so with To the loops also scan one column and one row
        ' past the rectangle.
        For x As Integer = area.Left To area.Right
            For y As Integer = area.Top To area.Bottom
                If match(b.GetPixel(x, y)) Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub SavesItemsOverPagesWithLicenceMarkOnEach()
        ' Page 1 is 612 by 792 points, page 2 is 842 by 595, both unrotated; only page 1 receives
        ' items.
        Edit(MakePdf("save.pdf", Nothing, {612, 792, 0}, {842, 595, 0}))
        ' The text is made red so TextAtRight can use IsRed, which the blue border and grey mark
        ' never satisfy.
        CType(Priv(frm, "_pageItem"), List(Of List(Of ItemData)))(0).OfType(Of TextItemData).Single().TextColor = Color.Red
        Dim dest As String = Save("save_out.pdf")
        Assert.Null(Priv(frm, "_infoImage"))
        Dim p1 As Bitmap = Render(dest, 1)
        ' (220, 145) falls on the stamp placed at (100, 100) and (90, 145) lies left of it, so
        ' together they show the stamp kept its position.
        Assert.True(IsRed(p1.GetPixel(220, 145)))
        Assert.False(IsRed(p1.GetPixel(90, 145)))
        Assert.True(TextAtRight(p1, AddressOf IsRed))
        ' The mark is expected on page 2 as well, although that page had no items.
        For Each page As Bitmap In {p1, Render(dest, 2)}
            Assert.True(IsMark(page.GetPixel(100, 40)))
        Next
    End Sub

    <Fact>
    Public Sub SavesPagesAsImages()
        Edit(MakePdf("img.pdf", Nothing, {612, 792, 0}))
        Dim dest As String = Save("img_out.pdf", Sub(f) CType(Priv(f, "chkImageSave"), CheckBox).Checked = True)
        ' Decoding as ASCII is enough to run the regex over the PDF's keywords, where an image
        ' XObject shows as /Subtype /Image.
        Dim raw As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(dest))
        Assert.Matches("/Subtype\s*/Image", raw)
        Dim p1 As Bitmap = Render(dest, 1)
        Assert.True(IsRed(p1.GetPixel(220, 145)))
        ' IsDark is used because the black text is checked on rasterized output.
        Assert.True(TextAtRight(p1, AddressOf IsDark))
        Assert.True(IsMark(p1.GetPixel(100, 40)))
    End Sub

    <Theory>
    <InlineData(90, False)>
    <InlineData(180, False)>
    <InlineData(270, False)>
    <InlineData(90, True)>
    Public Sub ItemsLandWhereSeenOnTurnedPages(rotate As Integer, asImages As Boolean)
        ' MakePdf's third value sets the page's /Rotate.
        Edit(MakePdf("rot" & rotate & ".pdf", Nothing, {612, 792, rotate}))
        Dim p1 As Bitmap = Render(Save("rot_out" & rotate & asImages & ".pdf", Sub(f) CType(Priv(f, "chkImageSave"), CheckBox).Checked = asImages), 1)
        ' 96 dpi scales points by 96/72, so 612 by 792 becomes 816 by 1056 pixels; 90 and 270 turn
        ' it to 1056 by 816, while 180 keeps 816 by 1056.
        Assert.Equal(New Size(If(rotate = 180, 816, 1056), If(rotate = 180, 1056, 816)), p1.Size)
        Assert.True(IsRed(p1.GetPixel(220, 145)))
        ' The same form coordinates as on unturned pages must still hit the stamp, which shows
        ' items are saved where they were seen.
        Assert.True(IsRed(p1.GetPixel(110, 110)))
        Assert.False(IsRed(p1.GetPixel(90, 145)))
        Assert.True(TextAtRight(p1, AddressOf IsDark))
    End Sub

    <Fact>
    Public Sub EncryptsWithPasswordsAndPermissions()
        Edit(MakePdf("sec.pdf", Nothing, {612, 792, 0}))
        Dim dest As String = Save("sec_out.pdf", Sub(f)
                                                     CType(Priv(f, "chkSecurity"), CheckBox).Checked = True
                                                     CType(Priv(f, "textUserPassword"), TextBox).Text = "user"
                                                     CType(Priv(f, "textOwnerPassword"), TextBox).Text = "owner"
                                                     CType(Priv(f, "chkPrint"), CheckBox).Checked = True
                                                     CType(Priv(f, "chkExtractCont"), CheckBox).Checked = False
                                                 End Sub)
        Assert.True(PDFSharpUtil.IsPdfPassword(dest))
        Dim text As String = Info(dest, "user")
        Assert.Contains("print:yes", text)
        Assert.Contains("copy:no", text)
        ' Opening with the owner password in Import mode exposes the permission flags; with the
        ' options set above, assembling is expected to be refused.
        Using doc As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(dest, "owner", PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.False(doc.SecuritySettings.PermitAssembleDocument)
        End Using
        Assert.True(IsRed(Render(dest, 1, "user").GetPixel(220, 145)))
        ' "bad" matches neither password, so pdfinfo writes nothing to standard output.
        Assert.Equal("", Info(dest, "bad"))
    End Sub

    <Fact>
    Public Sub SaveDialogChecksItsInput()
        Using dlg As New FormSavePDF()
            dlg.SetInitializeForm(Path.Combine(Dir, "doc.pdf"))
            dlg.Show()
            Dim suggested As String = Nothing
            ' The file dialog is cancelled after reading the name it proposes for doc.pdf.
            Answer("DialogForm", Sub(f)
                                     Dim owner As Object = Priv(f, "owner")
                                     suggested = CType(Priv(owner, "fileNameComboBox"), ComboBox).Text
                                     CType(Priv(owner, "cancelButton"), Button).PerformClick()
                                 End Sub)
            Run(dlg, "cmdFind_Click", dlg, EventArgs.Empty)
            Assert.Equal("doc_Edit.pdf", suggested)

            ' Three saves each fail one check in turn: no name, a folder that does not exist, and
            ' security on with both passwords empty.
            Run(dlg, "cmdSave_Click", dlg, EventArgs.Empty)
            CType(Priv(dlg, "textPDFName"), TextBox).Text = Path.Combine(Dir, "nofolder", "a.pdf")
            Run(dlg, "cmdSave_Click", dlg, EventArgs.Empty)
            CType(Priv(dlg, "textPDFName"), TextBox).Text = Path.Combine(Dir, "a.pdf")
            CType(Priv(dlg, "chkSecurity"), CheckBox).Checked = True
            Run(dlg, "cmdSave_Click", dlg, EventArgs.Empty)
            ' Pending events are processed so the TestEnv timer has closed and recorded each
            ' message box before Messages is compared.
            Pump()
            Assert.Equal({"保存ファイル名を指定してください", "保存先フォルダが存在しません",
                          "セキュリティオプション有効の場合、「文書を開くパスワード」、「権限パスワード」のどちらかの入力が必要です。"}, Messages)
            ' DestName stays empty because no save got past the checks.
            Assert.Equal("", dlg.DestName)
        End Using
    End Sub
End Class
