''' <summary>
''' Drives FormMain through its private handlers to place, select, move, resize, copy, delete and
''' edit annotation items on a loaded two-page PDF. The constructor deletes a data file, creates and
''' shows the form, and loads the PDF at 96 dpi, where a press at (x,y) places an item at the same
''' life-size point. Dispose closes the form and puts the shared resolution back to 96, because one
''' test changes it. Pick clicks a tool button by its tooltip, Press and Drag send mouse events to
''' the page, and Items returns the item list of the current page.
''' </summary>
Public Class ItemTests
    Implements IDisposable
    Private frm As FormMain

    Public Sub New()
        TestEnv.Init()
        File.Delete(DataFile("zennetrotoolsPDFChocottoAddition".ToLower() & ".dat"))
        frm = New FormMain()
        frm.Show()
        Run(frm, "loadPDF", MakePdf("items.pdf", Nothing, {612, 792, 0}, {612, 792, 0}), 96.0F)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
        InsOperatingEnv.GetInstance().Resolution = 96
    End Sub

    Private Function Items() As List(Of ItemData)
        ' NowPage counts from 1, while _pageItem holds one item list per page counting from 0.
        Return CType(Priv(frm, "_pageItem"), List(Of List(Of ItemData)))(CType(Priv(frm, "_infoImage"), InfoPdfImage).NowPage - 1)
    End Function

    Private Sub Pick(tip As String)
        Dim bar As ToolStrip = Priv(frm, "toolStrip_Annotation")
        ' Buttons are matched by tooltip, which for stamps is the stamp name and for the text tool
        ' is TEXT; First throws if no button matches.
        bar.Items.OfType(Of ToolStripButton).First(Function(b) b.ToolTipText = tip).PerformClick()
    End Sub

    Private Sub Press(x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        Run(frm, "picPdf_MouseDown", frm, Mouse(x, y, button))
    End Sub

    Private Sub Drag(x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer)
        Press(x0, y0)
        ' A drag is one press, a single move straight to the end point, and a release there.
        Run(frm, "picPdf_MouseMove", frm, Mouse(x1, y1))
        Run(frm, "picPdf_MouseUp", frm, Mouse(x1, y1))
    End Sub

    <Fact>
    Public Sub PlacesTextFromTheTextDialog()
        Pick("TEXT")
        Answer("FormTextData", Sub(f)
                                   CType(Priv(f, "textData"), TextBox).Text = "Hello"
                                   CType(Priv(f, "combFontSize"), ComboBox).Text = "12"
                                   CType(Priv(f, "combFontStyle"), ComboBox).SelectedIndex = 1
                                   CType(Priv(f, "chkUnderLine"), CheckBox).Checked = True
                                   Click(f, "cmdOK")
                               End Sub)
        ' Answer is registered before this press, which is when the text dialog is expected to
        ' open and be confirmed.
        Press(100, 120)
        Dim item As TextItemData = Items().Single()
        Assert.Equal({"Hello", "IPAexゴシック"}, {item.Text, item.FontFamily})
        Assert.Equal(12.0F, item.FontSize)
        ' Style index 1 is Bold; the font family is the default, because the dialog leaves it
        ' unchanged.
        Assert.Equal(EnumFontStyle.Bold, item.FontStyle)
        Assert.True(item.UnderLine)
        Assert.Equal(New Point(100, 120), item.PosLifeSize)
        Assert.True(item.SzLifeSize.Width > 0)
        ' The tool is released once the item is placed.
        Assert.Null(Priv(frm, "_selItem"))
    End Sub

    <Fact>
    Public Sub TextDialogRefusesNoTextAndNonNumericSize()
        Using dlg As New FormTextData()
            dlg.SetInitializeForm(Nothing, New Point(0, 0))
            dlg.Show()
            ' OK is pressed first with no text and then with text but a non-numeric size. Each
            ' attempt shows one message, which Pump lets appear, and PropText stays empty because
            ' OK never succeeded.
            Run(dlg, "cmdOK_Click", dlg, EventArgs.Empty)
            CType(Priv(dlg, "textData"), TextBox).Text = "x"
            CType(Priv(dlg, "combFontSize"), ComboBox).Text = "big"
            Run(dlg, "cmdOK_Click", dlg, EventArgs.Empty)
            Pump()
            Assert.Equal({"テキストを指定してください", "フォントサイズは数値で指定してください"}, Messages)
            Assert.Equal("", dlg.PropText)
        End Using
    End Sub

    <Fact>
    Public Sub ImageOnlyModeUsesMultiLineDialogWithInstalledFonts()
        ' In image-only mode the text tool opens FormMultiTextData. The setting is written to XML
        ' before the form is created and is removed in Finally, along with the shared singleton
        ' flag.
        Dim env As New InfoOperatingEnv With {.IsSaveImgOnly = True, .DisplayScale = 100}
        InfoOperatingEnv.XmlSerialize(DataFile("operatingenvironment.xml"), env)
        Try
            Using frm2 As New FormMain()
                frm2.Show()
                Run(frm2, "loadPDF", MakePdf("multi.pdf", Nothing, {612, 792, 0}), 96.0F)
                ' With this setting, the first annotation button is the text tool.
                CType(Priv(frm2, "toolStrip_Annotation"), ToolStrip).Items.OfType(Of ToolStripButton).First().PerformClick()
                Dim fonts As Integer = 0
                Answer("FormMultiTextData", Sub(f)
                                                fonts = CType(Priv(f, "combFont"), ComboBox).Items.Count
                                                CType(Priv(f, "textData"), TextBox).Text = "a" & vbCrLf & "b"
                                                CType(Priv(f, "radioRight"), RadioButton).Checked = True
                                                Click(f, "cmdOK")
                                            End Sub)
                Run(frm2, "picPdf_MouseDown", frm2, Mouse(50, 50))
                Dim item As TextItemData = CType(Priv(frm2, "_pageItem"), List(Of List(Of ItemData)))(0).Single()
                Assert.True(fonts > 0)
                Assert.Equal(EnumTextAlign.Right, item.TextAlign)
                Assert.Equal("a" & vbCrLf & "b", item.Text)
            End Using
        Finally
            File.Delete(DataFile("operatingenvironment.xml"))
            InsOperatingEnv.GetInstance().IsSaveImageOnly = False
        End Try
    End Sub

    <Fact>
    Public Sub PlacesSampleDateAndCustomStamps()
        Dim ann As InfoAnnotationStamp = Priv(frm, "_annData")
        ' A custom stamp is added to the loaded definitions, and the bar is rebuilt by
        ' ClearStampBar and then InitializeStampBar so that a button for it exists.
        ann.CustomStamp.Add(New InfoCustomStamp With {.StampName = "mine", .Bmp = SystemUtil.BitmapCopyNew(ann.NippuStamp(0).Bmp), .IsResize = True})
        Run(frm, "ClearStampBar")
        Run(frm, "InitializeStampBar")
        Pick("社外秘")
        Press(10, 20)
        Pick("日付印")
        Press(200, 20)
        Pick("mine")
        Press(300, 300)
        Dim placed As List(Of ItemData) = Items()
        Assert.Equal({EnumItemType.Stamp, EnumItemType.Nippu, EnumItemType.Stamp}, placed.Select(Function(i) i.ItemType).ToArray())
        ' The sample stamp keeps its 240x90 size and can be resized. The date stamp cannot be
        ' resized and starts with a System date. The custom stamp keeps the 171x152 of the
        ' date-stamp bitmap it was copied from.
        Assert.Equal(New Size(240, 90), placed(0).SzLifeSize)
        Assert.True(placed(0).EnableResize)
        Assert.False(placed(1).EnableResize)
        Assert.Equal(EnumDateType.System, CType(placed(1), NippuItemData).DateKind)
        Assert.Equal(New Size(171, 152), CType(placed(2), ImageItemData).Bmp.Size)
        ' A second click on the same button releases it.
        Pick("重要")
        Pick("重要")
        Assert.Null(Priv(frm, "_selItem"))
        ' With no tool chosen, a press adds nothing, so three items remain.
        Press(400, 400)
        Assert.Equal(3, Items().Count)
    End Sub

    <Fact>
    Public Sub SelectsMovesAndResizesFromACorner()
        Pick("社外秘")
        Press(100, 100)
        Dim item As ItemData = Items().Single()
        ' Pressing inside the stamp at (110,110) and releasing at (130,140) moves it by (20,30),
        ' from (100,100) to (120,130).
        Drag(110, 110, 130, 140)
        Assert.True(item.IsSelected)
        Assert.Equal(New Point(120, 130), item.PosLifeSize)
        ' Bottom-right handle: 240x90 dragged 24 px right grows by a tenth, keeping its proportions.
        Drag(120 + 238, 130 + 88, 120 + 262, 130 + 90)
        ' The press at (358,218) lies in the 5x5 handle ending at the corner (360,220); the 2 px
        ' of vertical drag has no effect of its own, because the kept proportions decide the
        ' height.
        Assert.Equal(New Size(264, 99), item.SzLifeSize)
        Assert.Equal(New Point(120, 130), item.PosLifeSize)
        ' Items stay with their page.
        Run(frm, "btn_Next_Click", frm, EventArgs.Empty)
        Assert.Empty(Items())
        Run(frm, "btn_Prev_Click", frm, EventArgs.Empty)
        Assert.Same(item, Items().Single())
    End Sub

    <Fact>
    Public Sub ContextMenuCopiesDeletesAndEditsProperties()
        ' Display scale 125: the date stamp keeps the size it was placed at through its properties.
        InsOperatingEnv.GetInstance().Resolution = 110
        Pick("社外秘")
        Press(10, 10)
        Pick("日付印")
        Press(300, 300)
        ' The date stamp's size as placed at resolution 110 is kept, to compare with after its
        ' properties change.
        Dim placed As Size = Items()(1).SzLifeSize
        Dim menu As ContextMenuStrip = Priv(frm, "menustrip_Item")
        Press(20, 20, MouseButtons.Right)
        ' The Properties menu item is off for the sample stamp and, further down, on for the date
        ' stamp.
        Assert.False(CType(Priv(frm, "menuitem_Prop"), ToolStripMenuItem).Enabled)
        menu.Close()
        Run(frm, "menuitem_Copy_Click", frm, EventArgs.Empty)
        ' Copy followed by a left press pastes the right-clicked stamp at the press point as a
        ' third item with its own bitmap.
        Press(500, 500)
        Assert.Equal(3, Items().Count)
        Dim copy As ImageItemData = Items()(2)
        Assert.Equal(New Point(500, 500), copy.PosLifeSize)
        Assert.NotSame(CType(Items()(0), ImageItemData).Bmp, copy.Bmp)

        Press(310, 310, MouseButtons.Right)
        Assert.True(CType(Priv(frm, "menuitem_Prop"), ToolStripMenuItem).Enabled)
        menu.Close()
        Answer("FormNippuData", Sub(f)
                                    CType(Priv(f, "textUpper"), TextBox).Text = "経理"
                                    CType(Priv(f, "radioFixed"), RadioButton).Checked = True
                                    CType(Priv(f, "datepicFixed"), DateTimePicker).Value = New Date(2024, 3, 9)
                                    Click(f, "cmdOK")
                                End Sub)
        ' The properties dialog changes the upper text and sets a fixed date, while the life size
        ' stays as placed.
        Run(frm, "menuitem_Prop_Click", frm, EventArgs.Empty)
        Dim nippu As NippuItemData = Items()(1)
        Assert.Equal({"経理", "2024/03/09"}, {nippu.UpperText, nippu.FixedDate})
        Assert.Equal(EnumDateType.Fixed, nippu.DateKind)
        Assert.Equal(placed, nippu.SzLifeSize)

        Answer("FormNippuData", Sub(f)
                                    CType(Priv(f, "radioSystem"), RadioButton).Checked = True
                                    Click(f, "cmdOK")
                                End Sub)
        ' A double click on the date stamp opens the same dialog, here switching it back to the
        ' System date.
        Run(frm, "picPdf_MouseDoubleClick", frm, Mouse(310, 310))
        Assert.Equal(EnumDateType.System, nippu.DateKind)

        ' Delete removes the selected date stamp; then a press on the sample stamp and the Delete
        ' key remove that too, leaving only the copy.
        Run(frm, "menuitem_Del_Click", frm, EventArgs.Empty)
        Assert.DoesNotContain(nippu, Items())
        Press(20, 20)
        Run(frm, "FormMain_KeyDown", frm, New KeyEventArgs(Keys.Delete))
        Assert.Equal({copy}, Items())
    End Sub
End Class
