''' <summary>
''' Exercises the settings dialog's stamp, definition-file, operating-environment and licence pages
''' by calling its private handlers directly. The constructor deletes the definitions file, loads
''' the built-in stamps into a fresh InfoAnnotationStamp and builds the dialog over it with fresh
''' licence and environment objects, so each test starts from defaults. Edits land straight in those
''' objects, which is where most assertions read results. Ctl, Choose and Drop wrap the reflection
''' helpers to reach named controls, select grid rows and imitate file drops, and Dispose deletes
''' the definitions file again.
''' </summary>
Public Class SettingsTests
    Implements IDisposable
    Private ReadOnly defFile As String = DataFile("zennetrotoolspdfchocottoaddition.dat")
    Private ReadOnly license As New InfoLicense()
    Private ReadOnly ann As New InfoAnnotationStamp()
    Private ReadOnly env As New InfoOperatingEnv()
    Private ReadOnly dlg As New FormAppEnv()

    Public Sub New()
        TestEnv.Init()
        File.Delete(defFile)
        ' Built-in stamps are loaded before SetInitializeForm, so the dialog opens with them; the
        ' export test later expects two sample stamps from this set.
        ann.LoadAnnotationStamp()
        dlg.SetInitializeForm(license, ann, env)
        dlg.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dlg.Dispose()
        ' Deleting the file here as well keeps definitions saved by these tests away from tests
        ' that expect the default stamp bar.
        File.Delete(defFile)
    End Sub

    Private Function Ctl(Of T)(name As String) As T
        ' The control is found by field or property name and converted with CType, so asking for
        ' the wrong T throws.
        Return CType(Priv(dlg, name), T)
    End Function

    Private Sub Choose(grid As String, row As Integer)
        Ctl(Of DataGridView)(grid).Rows(row).Selected = True
    End Sub

    Private Function Drop(field As String, file As String) As DragEventArgs
        ' The args start with Effect None and all effects allowed, leaving the handlers to decide.
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {file}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Run(dlg, field & "_DragEnter", dlg, e)
        ' Windows Forms raises a drop only after an accepted enter, so DragDrop runs only when
        ' DragEnter set Copy; the returned args tell the caller whether the file was taken.
        If e.Effect = DragDropEffects.Copy Then Run(dlg, field & "_DragDrop", dlg, e)
        Return e
    End Function

    ''' <summary>An image file of one colour, written as BMP for a .bmp name and as PNG otherwise.</summary>
    Private Shared Function ImageFile(name As String, w As Integer, h As Integer, c As Color) As String
        Dim file As String = Path.Combine(Dir, name)
        Using b As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(c)
            End Using
            ' EndsWith is case-sensitive, so names such as "stamp.PNG" or "stamp2.gif" get PNG
            ' content; only a lower-case ".bmp" ending gives BMP.
            b.Save(file, If(name.EndsWith(".bmp"), Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Png))
        End Using
        Return file
    End Function

    <Fact>
    Public Sub EditsSampleAndDateStampsWithTheirChecks()
        ' Unticking the group clears ann.UsedSample at once, before any save.
        Ctl(Of CheckBox)("chkGrpSample").Checked = False
        Assert.False(ann.UsedSample)
        Choose("gviewSample", 1)
        Assert.Equal("重要", Ctl(Of TextBox)("textSampleName").Text)
        ' A blank name is refused with the first name message, and nothing is stored.
        Ctl(Of TextBox)("textSampleName").Text = " "
        Run(dlg, "cmdSampleSave_Click", dlg, EventArgs.Empty)
        Ctl(Of TextBox)("textSampleName").Text = "至急"
        Ctl(Of CheckBox)("chkSampleResize").Checked = False
        Run(dlg, "cmdSampleSave_Click", dlg, EventArgs.Empty)
        Assert.Equal("至急", ann.SampleStamp(1).StampName)
        Assert.False(ann.SampleStamp(1).IsResize)
        ' After the save, the grid's third column shows the resize flag as text.
        Assert.Equal("不可", Ctl(Of DataGridView)("gviewSample").Rows(1).Cells(2).Value)

        Choose("gviewNippu", 0)
        Dim before As Image = Ctl(Of PictureBox)("picNippu").Image
        Ctl(Of TextBox)("textUpper").Text = "総務"
        Ctl(Of RadioButton)("radioFixed").Checked = True
        Dim picker As DateTimePicker = Ctl(Of DateTimePicker)("datePicFixed")
        ' Delete in the picker clears the fixed date, so saving with radioFixed on is refused and
        ' DateType stays System.
        Run(dlg, "datePicFixed_KeyDown", picker, New KeyEventArgs(Keys.Delete))
        Run(dlg, "cmdNippuSave_Click", dlg, EventArgs.Empty)
        Assert.Equal(EnumDateType.System, ann.NippuStamp(0).DateType)
        picker.Value = New Date(2023, 4, 5)
        Ctl(Of CheckBox)("chkNippuResize").Checked = True
        ' With a date set the save succeeds; FixedDate is stored as slash-separated year, month
        ' and day text.
        Run(dlg, "cmdNippuSave_Click", dlg, EventArgs.Empty)
        Dim stamp As InfoNippuStamp = ann.NippuStamp(0)
        Assert.Equal({"総務", "2023/04/05"}, {stamp.UpperText, stamp.FixedDate})
        Assert.Equal(EnumDateType.Fixed, stamp.DateType)
        Assert.True(stamp.IsResize)
        ' The preview gets a new Image object rather than being redrawn in place.
        Assert.NotSame(before, Ctl(Of PictureBox)("picNippu").Image)
        Ctl(Of TextBox)("textNippuName").Text = ""
        ' An empty name is refused and the stamp keeps its earlier name.
        Run(dlg, "cmdNippuSave_Click", dlg, EventArgs.Empty)
        Pump()
        ' The three refusals of this test arrive in call order: blank sample name, missing date,
        ' empty date-stamp name.
        Assert.Equal({"名称を入力してください", "指定日付の場合は、日付を指定してください", "名称を入力してください"}, Messages)
        Assert.Equal("日付印", stamp.StampName)
    End Sub

    <Fact>
    Public Sub AddsUpdatesAndDeletesCustomStamps()
        ' A .jpg path that was never created is refused at DragEnter, so DragDrop does not run.
        Assert.Equal(DragDropEffects.None, Drop("textStampImage", Path.Combine(Dir, "a.jpg")).Effect)
        ' Add without a name gives the name message; with a name but no image it gives the image
        ' message.
        Run(dlg, "cmdCustomAdd_Click", dlg, EventArgs.Empty)
        Ctl(Of TextBox)("textCustomName").Text = "承認"
        Run(dlg, "cmdCustomAdd_Click", dlg, EventArgs.Empty)
        Assert.Equal(DragDropEffects.Copy, Drop("textStampImage", ImageFile("stamp.PNG", 60, 30, Color.Blue)).Effect)
        Drop("textSmallImage", ImageFile("small.bmp", 20, 10, Color.Green))
        Ctl(Of CheckBox)("chkCustomResize").Checked = True
        Run(dlg, "cmdCustomAdd_Click", dlg, EventArgs.Empty)
        Pump()
        Assert.Equal({"名称を入力してください", "画像を指定してください"}, Messages)
        ' Single proves only the third add stored a stamp; its images keep the sizes of the
        ' dropped files, 60 by 30 and 20 by 10.
        Dim cust As InfoCustomStamp = ann.CustomStamp.Single()
        Assert.Equal(New Size(60, 30), cust.Bmp.Size)
        Assert.Equal(New Size(20, 10), cust.SmallBmp.Size)
        Assert.True(cust.IsResize)

        Choose("gviewCustom", 0)
        ' Clearing the small image and dropping a new one change only the fields; cmdCustomSave
        ' then writes them into the same InfoCustomStamp that cust refers to.
        Run(dlg, "linkSmallClear_LinkClicked", dlg, Nothing)
        Drop("textStampImage", ImageFile("stamp2.gif", 30, 30, Color.Red))
        Ctl(Of TextBox)("textCustomName").Text = "却下"
        Run(dlg, "cmdCustomSave_Click", dlg, EventArgs.Empty)
        Assert.Equal("却下", cust.StampName)
        Assert.Null(cust.SmallBmp)
        Assert.Equal(New Size(30, 30), cust.Bmp.Size)

        ' Delete acts on the row still selected and removes the stamp from both the model and the
        ' grid.
        Run(dlg, "cmdCustomDel_Click", dlg, EventArgs.Empty)
        Assert.Empty(ann.CustomStamp)
        Assert.Equal(0, Ctl(Of DataGridView)("gviewCustom").Rows.Count)
    End Sub

    <Fact>
    Public Sub SavedDefinitionsLoadAtNextStartAndBarIsRebuiltOnClose()
        Ctl(Of TextBox)("textCustomName").Text = "mine"
        Drop("textStampImage", ImageFile("c.bmp", 30, 20, Color.Blue))
        Run(dlg, "cmdCustomAdd_Click", dlg, EventArgs.Empty)
        ' This name is changed on the model, not through the grid, and cmdSave still writes it.
        ann.SampleStamp(0).StampName = "部外秘"
        Ctl(Of CheckBox)("chkGrpNippu").Checked = False
        Run(dlg, "cmdSave_Click", dlg, EventArgs.Empty)
        Assert.True(File.Exists(defFile))
        dlg.Hide()
        ' A new FormMain reads the saved file at start: the bar holds TEXT, the renamed sample,
        ' the second sample and the custom stamp, with the date stamp left out.
        Using frm As New FormMain()
            frm.Show()
            Dim tips = Function() CType(Priv(frm, "toolStrip_Annotation"), ToolStrip).Items.OfType(Of ToolStripButton).Select(Function(b) b.ToolTipText).ToArray()
            Assert.Equal({"TEXT", "部外秘", "重要", "mine"}, tips())
            Run(frm, "loadPDF", MakePdf("defs.pdf", Nothing, {612, 792, 0}), 96.0F)
            CType(Priv(frm, "toolStrip_Annotation"), ToolStrip).Items.OfType(Of ToolStripButton).Last().PerformClick()
            ' The last button is the custom stamp, and the placed item takes its 30 by 20 image
            ' size.
            Run(frm, "picPdf_MouseDown", frm, Mouse(50, 50))
            Assert.Equal(New Size(30, 20), CType(Priv(frm, "_pageItem"), List(Of List(Of ItemData)))(0).Single().SzLifeSize)
            ' Even though the dialog is cancelled after the sample group is unticked, the bar is
            ' rebuilt without the sample stamps.
            Answer("FormAppEnv", Sub(f)
                                     CType(Priv(f, "chkGrpSample"), CheckBox).Checked = False
                                     Click(f, "cmdCancel")
                                 End Sub)
            Run(frm, "btn_Env_Click", frm, EventArgs.Empty)
            Assert.Equal({"TEXT", "mine"}, tips())
        End Using
    End Sub

    <Fact>
    Public Sub ExportsAndImportsDefinitions()
        ' Exporting before anything has been saved only gives the no-definitions message.
        Run(dlg, "linkEnvExport_Click", dlg, EventArgs.Empty)
        Run(dlg, "cmdSave_Click", dlg, EventArgs.Empty)
        Dim saved As Byte() = File.ReadAllBytes(defFile)
        Dim export As String = Path.Combine(Dir, "export.dat")
        AnswerFile(export)
        Run(dlg, "linkEnvExport_Click", dlg, EventArgs.Empty)
        ' The export is the saved definitions file with 24 leading bytes; once those are skipped
        ' the rest matches byte for byte.
        Assert.Equal(saved, File.ReadAllBytes(export).Skip(24).ToArray())

        Dim bad As String = Path.Combine(Dir, "bad.dat")
        ' A file of 100 zero bytes is refused on import, and the definitions file stays unchanged.
        File.WriteAllBytes(bad, New Byte(99) {})
        AnswerFile(bad)
        Run(dlg, "linkEnvImport_Click", dlg, EventArgs.Empty)
        Assert.Equal(saved, File.ReadAllBytes(defFile))

        ' The model and grid are emptied so the import can be seen restoring both.
        ann.SampleStamp.Clear()
        Ctl(Of DataGridView)("gviewSample").Rows.Clear()
        AnswerFile(export)
        Run(dlg, "linkEnvImport_Click", dlg, EventArgs.Empty)
        Pump()
        ' A successful import adds no message, so only these four appear, in call order.
        Assert.Equal({"エクスポートする定義情報がありません", "定義情報を保存しました", "定義情報をエクスポートしました",
                      "指定されたファイルは本ツールの定義情報ファイルではありません"}, Messages)
        Assert.Equal(2, ann.SampleStamp.Count)
        Assert.Equal(2, Ctl(Of DataGridView)("gviewSample").Rows.Count)
    End Sub

    <Fact>
    Public Sub OperatingSettingsAreWrittenAndUsedAtNextStart()
        Dim envFile As String = DataFile("operatingenvironment.xml")
        Try
            Answer("FormOpeEnv", Sub(f)
                                     ' SelectedIndex -1 leaves no scale chosen, so the first
                                     ' cmdSet_Click is refused with the scale message.
                                     CType(Priv(f, "combScale"), ComboBox).SelectedIndex = -1
                                     Run(f, "cmdSet_Click", f, EventArgs.Empty)
                                     CType(Priv(f, "chkSaveImage"), CheckBox).Checked = True
                                     CType(Priv(f, "combScale"), ComboBox).Text = "150"
                                     Run(f, "cmdSet_Click", f, EventArgs.Empty)
                                 End Sub)
            Run(dlg, "linkEnv_LinkClicked", dlg, Nothing)
            Pump()
            Assert.Equal({"表示スケールを選択してください"}, Messages)
            Assert.True(env.IsSaveImgOnly)
            Dim read As InfoOperatingEnv = InfoOperatingEnv.XmlDeserialize(envFile)
            Assert.Equal(150, read.DisplayScale)
            Using frm As New FormMain()
                frm.Show()
                ' A new FormMain reads the written file at start, and the shared InsOperatingEnv
                ' instance then holds the resolution taken from scale 150 and the image-only flag.
                Assert.Equal(134.0F, InsOperatingEnv.GetInstance().Resolution)
                Assert.True(InsOperatingEnv.GetInstance().IsSaveImageOnly)
                Assert.NotEmpty(CType(Priv(frm, "_fontList"), List(Of String)))
            End Using
        Finally
            ' The shared instance outlives this test, so its values are put back and the file
            ' removed, or they would carry into later tests.
            File.Delete(envFile)
            InsOperatingEnv.GetInstance().IsSaveImageOnly = False
            InsOperatingEnv.GetInstance().Resolution = 96
        End Try
    End Sub

    <Fact>
    Public Sub LicenceRegistrationIsRefused()
        ' Pressing the form's CancelButton abandons the registration.
        Answer("FormRegistLicense", Sub(f) f.CancelButton.PerformClick())
        Run(dlg, "linkRegistLicense_LinkClicked", dlg, Nothing)
        Assert.False(license.IsLicense)
        Assert.False(File.Exists(SystemUtil.LicenseFile()))
        ' No licence was stored, so the registration link stays visible.
        Assert.True(Ctl(Of LinkLabel)("linkRegistLicense").Visible)
    End Sub
End Class
