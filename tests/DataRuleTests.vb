''' <summary>
''' Checks the data rules beneath the annotation tools. Stamp definitions go through
''' SaveAnnotationStamp and LoadAnnotationStamp and back, LoadMem must reject a broken record, the
''' operating settings map display scale to resolution and round-trip through XML, a licence is
''' refused, and a loaded PDF pages within bounds. The constructor calls TestEnv.Init before each
''' test. The stamp and licence tests delete the files they write so that later tests start without
''' them.
''' </summary>
Public Class DataRuleTests
    Public Sub New()
        TestEnv.Init()
    End Sub

    ''' <summary>
    ''' Saves a blank bitmap as PNG and reopens it from the memory stream, so the result is a
    ''' decoded PNG independent of the disposed original; the memory stream is left open because the
    ''' new bitmap reads from it.
    ''' </summary>
    Private Shared Function Bmp(w As Integer, h As Integer) As Bitmap
        Using b As New Bitmap(w, h)
            Dim ms As New MemoryStream()
            b.Save(ms, Imaging.ImageFormat.Png)
            Return New Bitmap(ms)
        End Using
    End Function

    <Fact>
    Public Sub DefinitionsRoundTripAllThreeKinds()
        ' With no data file, LoadAnnotationStamp falls back to the built-in definitions asserted
        ' below: two sample stamps, one date stamp and no custom stamps.
        File.Delete(SystemUtil.AnnotationDataFile())
        Dim ann As New InfoAnnotationStamp()
        ann.LoadAnnotationStamp()
        Assert.True(ann.UsedSample AndAlso ann.UsedNippu)
        Assert.Equal({"社外秘", "重要"}, ann.SampleStamp.Select(Function(s) s.StampName).ToArray())
        Assert.Equal("日付印", ann.NippuStamp.Single().StampName)
        Assert.Empty(ann.CustomStamp)
        ' Loading the defaults writes nothing; the file appears only when SaveAnnotationStamp
        ' runs.
        Assert.False(File.Exists(SystemUtil.AnnotationDataFile()))

        ann.UsedSample = False
        ann.NippuStamp(0).UpperText = "上"
        ann.NippuStamp(0).LowerText = "下"
        ann.NippuStamp(0).DateType = EnumDateType.Fixed
        ann.NippuStamp(0).FixedDate = "2022/02/22"
        ' A null small bitmap, here and on the second custom stamp, checks that an absent bitmap
        ' comes back as null after the round trip.
        ann.NippuStamp(0).SmallBmp = Nothing
        ann.CustomStamp.Add(New InfoCustomStamp With {.StampName = "c1", .Bmp = Bmp(7, 3), .SmallBmp = Bmp(2, 1), .IsResize = True})
        ann.CustomStamp.Add(New InfoCustomStamp With {.StampName = "c2", .Bmp = Bmp(5, 5)})
        ann.SaveAnnotationStamp()

        Dim back As New InfoAnnotationStamp()
        back.LoadAnnotationStamp()
        Assert.False(back.UsedSample)
        Assert.True(back.UsedNippu)
        ' The sample stamps still load with their 240x90 image and IsResize, even though
        ' UsedSample was switched off before saving.
        Assert.Equal(New Size(240, 90), back.SampleStamp(0).Bmp.Size)
        Assert.True(back.SampleStamp(1).IsResize)
        Dim n As InfoNippuStamp = back.NippuStamp.Single()
        Assert.Equal({"上", "下", "2022/02/22"}, {n.UpperText, n.LowerText, n.FixedDate})
        Assert.Equal(EnumDateType.Fixed, n.DateType)
        Assert.Null(n.SmallBmp)
        Assert.Equal({"c1", "c2"}, back.CustomStamp.Select(Function(c) c.StampName).ToArray())
        Assert.Equal(New Size(7, 3), back.CustomStamp(0).Bmp.Size)
        Assert.Equal(New Size(2, 1), back.CustomStamp(0).SmallBmp.Size)
        Assert.True(back.CustomStamp(0).IsResize)
        Assert.Null(back.CustomStamp(1).SmallBmp)
        File.Delete(SystemUtil.AnnotationDataFile())
    End Sub

    <Fact>
    Public Sub LoadMemRefusesALengthPastTheData()
        Dim ms As New MemoryStream()
        Dim sample As New InfoSampleStamp With {.StampName = "s", .Bmp = Bmp(3, 3)}
        sample.SaveMem(ms)
        ' Drops the first four bytes that SaveMem wrote and overwrites the next byte with 200; the
        ' sample and custom LoadMem must both refuse the result with InvalidDataException.
        Dim record As Byte() = ms.ToArray().Skip(4).ToArray()
        record(0) = 200
        Assert.Throws(Of InvalidDataException)(Sub() Call New InfoSampleStamp().LoadMem(New MemoryStream(record)))
        Assert.Throws(Of InvalidDataException)(Sub() Call New InfoCustomStamp().LoadMem(New MemoryStream(record)))
        ' The date stamp gets a stream of only four 0xFF bytes, so no length read from them can be
        ' met by the data.
        Assert.Throws(Of InvalidDataException)(Sub() Call New InfoNippuStamp().LoadMem(New MemoryStream({&HFF, &HFF, &HFF, &HFF})))
    End Sub

    <Fact>
    Public Sub OperatingSettingsMapScaleAndRoundTrip()
        ' Expected resolutions by display scale: 100 gives 96, 125 gives 110, 150 gives 134, 175
        ' gives 182, and 200 gives 96 again, the same as 100.
        Assert.Equal({96.0F, 110, 134, 182, 96}, {100, 125, 150, 175, 200}.Select(
                     Function(s) New InfoOperatingEnv With {.DisplayScale = s}.ToResolution()).ToArray())
        Dim file As String = Path.Combine(Dir, "env.xml")
        ' IsSaveImgOnly and DisplayScale are written to a file and read back, so both must survive
        ' XmlSerialize and XmlDeserialize.
        InfoOperatingEnv.XmlSerialize(file, New InfoOperatingEnv With {.IsSaveImgOnly = True, .DisplayScale = 175})
        Dim back As InfoOperatingEnv = InfoOperatingEnv.XmlDeserialize(file)
        Assert.True(back.IsSaveImgOnly)
        Assert.Equal(175, back.DisplayScale)
    End Sub

    <Fact>
    Public Sub LicenceNeedsAFileMatchingThisMachine()
        Dim lic As New InfoLicense()
        File.Delete(SystemUtil.LicenseFile())
        ' With no licence file, IsLicense stays false. A file that exists but holds content other
        ' than what this machine needs must leave it false too.
        lic.LoadLicense()
        Assert.False(lic.IsLicense)
        File.WriteAllText(SystemUtil.LicenseFile(), "5A-65-6E" & vbLf)
        Try
            lic.LoadLicense()
            Assert.False(lic.IsLicense)
        Finally
            ' Finally removes the file so that a failing assert cannot leave a licence file behind
            ' for later tests.
            File.Delete(SystemUtil.LicenseFile())
        End Try
    End Sub

    <Fact>
    Public Sub PdfImagePagesWithinBoundsAtEachPageSize()
        Using frm As New FormMain()
            frm.Show()
            ' Three pages in points, 612x792, 842x595 and 300x300, each unrotated and rendered at
            ' 150 dpi.
            Run(frm, "loadPDF", MakePdf("bounds.pdf", Nothing, {612, 792, 0}, {842, 595, 0}, {300, 300, 0}), 150.0F)
            Dim img As InfoPdfImage = Priv(frm, "_infoImage")
            ' Page sizes are in 96-dpi pixels whatever the render resolution: 612 × 96/72 = 816
            ' and 792 × 96/72 = 1056.
            Assert.Equal(New Size(816, 1056), img.SzLifeSize)
            ' PrevPage on page 1 stays on page 1.
            img.PrevPage()
            Assert.Equal(1, img.NowPage)
            img.SetPage(2)
            ' 300 × 96/72 = 400 px, and ToDispSize(0.5) halves this to 200.
            Assert.Equal(New Size(400, 400), img.SzLifeSize)
            Assert.Equal(New Size(200, 200), img.ToDispSize(0.5))
            ' On the last page EnableNext is false, and the following NextPage and out-of-range
            ' SetPage(7) both leave the page at 3.
            Assert.False(img.EnableNext)
            img.NextPage()
            img.SetPage(7)
            Assert.Equal(3, img.NowPage)
            ' TopPage goes back to page 1, where EnablePrev is false; the image keeps the 150 dpi
            ' passed to loadPDF.
            img.TopPage()
            Assert.False(img.EnablePrev)
            Assert.Equal(150.0F, img.Img.HorizontalResolution)
        End Using
    End Sub
End Class
