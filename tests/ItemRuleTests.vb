''' <summary>
''' Checks the geometry and copy rules of placed items without loading a PDF. It covers corner
''' scaling with SetScalingDisplay, conversion between display and life-size values by a rate,
''' CopyCustomItem for image, date and text items, the mapping of toolbar button names to stamp kind
''' and index, and the date-stamp image built by MakeNippuBmp. Stamp builds a resizable item from a
''' display position and size. Pixels samples every second pixel in both directions into a string,
''' so that two bitmaps can be compared with one Assert.Equal.
''' </summary>
Public Class ItemRuleTests
    Public Sub New()
        TestEnv.Init()
    End Sub

    Private Shared Function Stamp(x As Integer, y As Integer, w As Integer, h As Integer) As ImageItemData
        Return New ImageItemData With {.PosDisplay = New Point(x, y), .SzDisplay = New Size(w, h), .EnableResize = True}
    End Function

    <Theory>
    <InlineData(EnumDraggingPos.LT, -20, -5, 80, 90, 120, 60)>
    <InlineData(EnumDraggingPos.RT, 20, 5, 100, 90, 120, 60)>
    <InlineData(EnumDraggingPos.LB, -5, 10, 80, 100, 120, 60)>
    <InlineData(EnumDraggingPos.RB, 5, 10, 100, 100, 120, 60)>
    <InlineData(EnumDraggingPos.RB, -200, 0, 100, 100, 15, 8)>
    <InlineData(EnumDraggingPos.LT, 0, 300, 170, 135, 30, 15)>
    Public Sub ScalingKeepsOppositeCornerProportionsAndFloor(corner As EnumDraggingPos, dx As Integer, dy As Integer,
                                                             x As Integer, y As Integer, w As Integer, h As Integer)
        ' The item starts at (100,100) with size 100x50, a 2:1 ratio; the opposite corner stays
        ' fixed and the ratio is kept. For example, LT moved by (-20,-5) gives 120x60 with the
        ' corner at (200,150) unmoved, so the top-left becomes (80,90).
        Dim item As ImageItemData = Stamp(100, 100, 100, 50)
        ' Shrinking too far stops at a small positive size, still anchored on the opposite corner:
        ' RB moved 200 left gives 15x8, and LT moved 300 down gives 30x15 ending at (200,150).
        item.SetScalingDisplay(dx, dy, corner)
        Assert.Equal(New Rectangle(x, y, w, h), New Rectangle(item.PosDisplay, item.SzDisplay))
        ' SelRectRB is the 5x5 handle ending exactly at the bottom-right corner, so it must follow
        ' every resize.
        Assert.Equal(New Rectangle(x + w - 5, y + h - 5, 5, 5), item.SelRectRB)
    End Sub

    <Fact>
    Public Sub DisplayAndLifeSizeConvertByRate()
        Dim item As ImageItemData = Stamp(0, 0, 0, 0)
        item.PosLifeSize = New Point(600, 300)
        item.SzLifeSize = New Size(200, 100)
        ' Rate 0.5 halves everything: (600,300) at 200x100 becomes (300,150) at 100x50, and the
        ' top-left handle moves with it.
        item.SetUpDownDisplayPos(0.5)
        Assert.Equal(New Rectangle(300, 150, 100, 50), New Rectangle(item.PosDisplay, item.SzDisplay))
        Assert.Equal(New Point(300, 150), item.SelRectLT.Location)
        ' The 100x50 display rectangle grows 50 px right at 2:1 to 150x75; SetScalingLifeSize(0.5)
        ' divides by the rate to give 300x150, while the life-size position stays (600,300).
        item.SetScalingDisplay(50, 0, EnumDraggingPos.RB)
        item.SetScalingLifeSize(0.5)
        Assert.Equal(New Rectangle(600, 300, 300, 150), New Rectangle(item.PosLifeSize, item.SzLifeSize))
        ' The display offset is divided by the rate: 30/1.5 = 20 and -15/1.5 = -10, so (600,300)
        ' moves to (620,290).
        item.SetOffsetLifeSize(30, -15, 1.5)
        Assert.Equal(New Point(620, 290), item.PosLifeSize)
    End Sub

    <Fact>
    Public Sub CopiesCarryFieldsWithOwnBitmaps()
        Dim bmp As Bitmap = SystemUtil.BitmapCopyNew(New Bitmap(New MemoryStream(File.ReadAllBytes(MakePng()))))
        Dim img As New ImageItemData With {.Bmp = bmp, .ResolutionX = 72, .ResolutionY = 144, .Width = 8, .Height = 4, .RateX = 2, .RateY = 0.5}
        Dim imgCopy As ImageItemData = img.CopyCustomItem()
        ' The copy must hold its own bitmap object rather than share the source's.
        Assert.NotSame(img.Bmp, imgCopy.Bmp)
        Assert.Equal({72.0F, 144, 8, 4, 2, 0.5F}, {imgCopy.ResolutionX, imgCopy.ResolutionY, imgCopy.Width, imgCopy.Height, imgCopy.RateX, imgCopy.RateY})

        ' One bitmap is given as both Bmp and BaseBmp, and the copy must have a separate object
        ' for each.
        Dim nippu As New NippuItemData With {.Bmp = bmp, .BaseBmp = bmp, .Width = 8, .UpperText = "u", .LowerText = "l",
            .DateKind = EnumDateType.Fixed, .FixedDate = "2020/01/02"}
        Dim nCopy As NippuItemData = nippu.CopyCustomItem()
        Assert.Equal(EnumItemType.Nippu, nCopy.ItemType)
        Assert.NotSame(bmp, nCopy.Bmp)
        Assert.NotSame(bmp, nCopy.BaseBmp)
        Assert.Equal({"u", "l", "2020/01/02"}, {nCopy.UpperText, nCopy.LowerText, nCopy.FixedDate})
        Assert.Equal(EnumDateType.Fixed, nCopy.DateKind)
        Assert.Equal(8, nCopy.Width)

        Dim text As New TextItemData With {.Text = "t", .FontFamily = "IPAex明朝", .FontSize = 11, .FontStyle = EnumFontStyle.Italic,
            .UnderLine = True, .TextColor = Color.Red, .TextAlign = EnumTextAlign.Center}
        Dim tCopy As TextItemData = text.CopyCustomItem()
        Assert.Equal({"t", "IPAex明朝"}, {tCopy.Text, tCopy.FontFamily})
        Assert.Equal(11.0F, tCopy.FontSize)
        Assert.Equal(EnumFontStyle.Italic, tCopy.FontStyle)
        Assert.True(tCopy.UnderLine)
        Assert.Equal(Color.Red, tCopy.TextColor)
        Assert.Equal(EnumTextAlign.Center, tCopy.TextAlign)
    End Sub

    ''' <summary>
    ''' Writes a blank 8x4 PNG, the same size as the Width and Height set on the item above, and
    ''' returns its path.
    ''' </summary>
    Friend Shared Function MakePng() As String
        Dim file As String = Path.Combine(Dir, "img.png")
        Using b As New Bitmap(8, 4)
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    <Theory>
    <InlineData("toolstripText", EnumAnnotationType.Text, 0)>
    <InlineData("toolstripSampleStamp1", EnumAnnotationType.Sample, 1)>
    <InlineData("toolstripNippuStamp0", EnumAnnotationType.Nippu, 0)>
    <InlineData("toolstripCustomStamp12", EnumAnnotationType.Custom, 12)>
    Public Sub ButtonNamesMapToStampKindAndIndex(name As String, kind As EnumAnnotationType, index As Integer)
        Using frm As New FormMain()
            ' The number at the end of a button name is the index into that stamp kind's list and
            ' may have more than one digit, as with 12; the text button maps to index 0.
            Dim sel As InfoSelectedItem = Run(frm, "toSelectedItem", name)
            Assert.Equal(kind, sel.AnnotationType)
            Assert.Equal(index, sel.Index)
        End Using
    End Sub

    <Fact>
    Public Sub DateStampDrawsTodayOrTheFixedDate()
        ' A white 171x152 template, the same size as the built-in date-stamp image, is saved and
        ' then reread from its bytes.
        Using big As New Bitmap(171, 152)
            Using g As Graphics = Graphics.FromImage(big)
                g.Clear(Color.White)
            End Using
            big.Save(Path.Combine(Dir, "tpl.png"), Imaging.ImageFormat.Png)
        End Using
        Dim template As New Bitmap(New MemoryStream(File.ReadAllBytes(Path.Combine(Dir, "tpl.png"))))
        Dim sys As New InfoNippuStamp With {.Bmp = template, .DateType = EnumDateType.System}
        Dim today As New InfoNippuStamp With {.Bmp = template, .DateType = EnumDateType.Fixed, .FixedDate = Date.Today.ToString("yyyy/MM/dd")}
        Dim other As New InfoNippuStamp With {.Bmp = template, .DateType = EnumDateType.Fixed, .FixedDate = "2001/02/03"}
        Dim a As Bitmap = SystemUtil.MakeNippuBmp(sys)
        ' A System date must draw exactly what a Fixed stamp holding today's date draws, and a
        ' different fixed date must change the pixels.
        Assert.Equal(Pixels(a), Pixels(SystemUtil.MakeNippuBmp(today)))
        Assert.NotEqual(Pixels(a), Pixels(SystemUtil.MakeNippuBmp(other)))
        ' Red date text is drawn in the middle band.
        Assert.Contains(Enumerable.Range(5, 160).Select(Function(x) a.GetPixel(x, 85)), Function(c) c.R > 150 AndAlso c.G < 100)
        Dim item As New NippuItemData With {.BaseBmp = template, .DateKind = EnumDateType.Fixed, .FixedDate = "2001/02/03"}
        ' MakeNippuBmp also takes a placed NippuItemData, using its BaseBmp and date fields, and
        ' gives the same image as an InfoNippuStamp with equal settings.
        Assert.Equal(Pixels(SystemUtil.MakeNippuBmp(other)), Pixels(SystemUtil.MakeNippuBmp(item)))
    End Sub

    Private Shared Function Pixels(b As Bitmap) As String
        Dim sb As New Text.StringBuilder()
        ' Sampling every second row and column keeps the string to about a quarter of the pixels.
        For y As Integer = 0 To b.Height - 1 Step 2
            For x As Integer = 0 To b.Width - 1 Step 2
                sb.Append(b.GetPixel(x, y).ToArgb())
            Next
        Next
        Return sb.ToString()
    End Function
End Class
