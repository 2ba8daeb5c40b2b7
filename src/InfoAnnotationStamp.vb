' Holds three stamp lists (sample, date and custom) and two in-use flags, and stores them in a
' binary file at SystemUtil.AnnotationDataFile(). LoadAnnotationStamp first disposes and empties
' the current lists. It then reads the file, or builds a default set from embedded resources when
' the file is missing. The file consists of three length-prefixed blocks in the fixed order
' sample, date, custom. SaveAnnotationStamp and loadStampData must keep the same block order and
' layout.
Imports System.IO
Imports System.Drawing

''' <summary>アノテーションスタンプの情報</summary>
Public Class InfoAnnotationStamp

    ''' <summary>
    ''' The properties hand out these same list instances. Callers can change the contents, but
    ''' clearAnnotationStamp always empties these exact lists.
    ''' </summary>
    Private _listSample As New List(Of InfoSampleStamp)
    Private _listNippu As New List(Of InfoNippuStamp)
    Private _listCustom As New List(Of InfoCustomStamp)

    Public Sub New()
    End Sub

    ''' <summary>SampleStampリスト</summary>
    Public ReadOnly Property SampleStamp As List(Of InfoSampleStamp)
        Get
            Return _listSample
        End Get
    End Property

    ''' <summary>日付印Stampリスト</summary>
    Public ReadOnly Property NippuStamp As List(Of InfoNippuStamp)
        Get
            Return _listNippu
        End Get
    End Property

    ''' <summary>CustomStampリスト</summary>
    Public ReadOnly Property CustomStamp As List(Of InfoCustomStamp)
        Get
            Return _listCustom
        End Get
    End Property

    ''' <summary>Sampleスタンプを使用中</summary>
    Public Property UsedSample As Boolean = False

    ''' <summary>日付印スタンプを使用中</summary>
    Public Property UsedNippu As Boolean = False

    ''' <summary>
    ''' Disposes both bitmaps of every item in all three lists before clearing them, so reloading
    ''' does not leave bitmaps undisposed.
    ''' </summary>
    Private Sub clearAnnotationStamp()
        'Sample
        For Each item In Me._listSample
            If item.Bmp IsNot Nothing Then
                item.Bmp.Dispose()
                item.Bmp = Nothing
            End If
            If item.SmallBmp IsNot Nothing Then
                item.SmallBmp.Dispose()
                item.SmallBmp = Nothing
            End If
        Next
        Me._listSample.Clear()
        'NippuStamp
        For Each item In Me._listNippu
            If item.Bmp IsNot Nothing Then
                item.Bmp.Dispose()
                item.Bmp = Nothing
            End If
            If item.SmallBmp IsNot Nothing Then
                item.SmallBmp.Dispose()
                item.SmallBmp = Nothing
            End If
        Next
        Me._listNippu.Clear()
        'Custom
        For Each item In Me._listCustom
            If item.Bmp IsNot Nothing Then
                item.Bmp.Dispose()
                item.Bmp = Nothing
            End If
            If item.SmallBmp IsNot Nothing Then
                item.SmallBmp.Dispose()
                item.SmallBmp = Nothing
            End If
        Next
        Me._listCustom.Clear()

        ' These are the backing fields Visual Basic gives the auto-implemented UsedSample and
        ' UsedNippu properties, so this resets both properties.
        Me._usedSample = False
        Me._usedNippu = False
    End Sub

    ''' <summary>
    ''' Clearing first means a reload replaces the lists instead of appending duplicates.
    ''' </summary>
    Public Sub LoadAnnotationStamp()
        Me.clearAnnotationStamp()
        Dim strDataFile As String = SystemUtil.AnnotationDataFile()
        If File.Exists(strDataFile) = False Then
            Me.initializeStampData()
            Return
        End If
        Me.loadStampData(strDataFile)
    End Sub

    ''' <summary>
    ''' The default set is two resizable sample stamps, one non-resizable date stamp with empty
    ''' texts that uses the system date, and no custom stamps. Both flags are set to true. If a
    ''' resource name does not match, GetManifestResourceStream returns Nothing and New Bitmap
    ''' throws.
    ''' </summary>
    Private Sub initializeStampData()
        Dim asm = System.Reflection.Assembly.GetExecutingAssembly()

        Me._usedSample = True
        'SampleStamp
        Dim sample As New InfoSampleStamp()
        sample.StampName = "社外秘"
        sample.Bmp = New Bitmap(asm.GetManifestResourceStream("zennetro.tools.PDFChocottoAddition.社外秘_Sample.png"))
        sample.SmallBmp = New Bitmap(asm.GetManifestResourceStream("zennetro.tools.PDFChocottoAddition.社外秘_small.png"))
        sample.IsResize = True
        Me._listSample.Add(sample)
        sample = New InfoSampleStamp()
        sample.StampName = "重要"
        sample.Bmp = New Bitmap(asm.GetManifestResourceStream("zennetro.tools.PDFChocottoAddition.重要_Sample.png"))
        sample.SmallBmp = New Bitmap(asm.GetManifestResourceStream("zennetro.tools.PDFChocottoAddition.重要_small.png"))
        sample.IsResize = True
        Me._listSample.Add(sample)

        Me._usedNippu = True
        'NippuStamp
        Dim nippu As New InfoNippuStamp()
        nippu.StampName = "日付印"
        nippu.Bmp = New Bitmap(asm.GetManifestResourceStream("zennetro.tools.PDFChocottoAddition.日付印_Template.png"))
        nippu.SmallBmp = New Bitmap(asm.GetManifestResourceStream("zennetro.tools.PDFChocottoAddition.日付印_small.png"))
        nippu.UpperText = ""
        nippu.LowerText = ""
        nippu.DateType = EnumDateType.System        'システム日付
        nippu.FixedDate = ""
        nippu.IsResize = False
        Me._listNippu.Add(nippu)
    End Sub

    ''' <summary>
    ''' Each block is copied into its own MemoryStream, so each list reader sees only its own
    ''' block's bytes.
    ''' </summary>
    Private Sub loadStampData(dataFile As String)
        Using fs As New FileStream(dataFile, FileMode.Open)
            Using mem As New MemoryStream()
                loadBlock(fs, mem)
                loadSampleStamp(mem)
            End Using
            Using mem As New MemoryStream()
                loadBlock(fs, mem)
                loadNippuStamp(mem)
            End Using
            Using mem As New MemoryStream()
                loadBlock(fs, mem)
                loadCustomStamp(mem)
            End Using
        End Using
    End Sub

    ''' <summary>ブロックごとにバッファから読み込み</summary>
    Private Sub loadBlock(ByRef fs As FileStream, ByRef mem As MemoryStream)
        ' Reads an 8-byte Int64 length prefix, as written by saveBlock, then copies that many
        ' bytes into mem. It rewinds mem so the caller reads from the start. For example, a prefix
        ' of 5 copies 5 bytes. The length is narrowed with CInt, so a block larger than
        ' Integer.MaxValue throws.
        Dim buff As Byte() = New Byte(7) {}
        fs.Read(buff, 0, buff.Length)
        Dim data As Byte() = New Byte(CInt(BitConverter.ToInt64(buff, 0)) - 1) {}
        fs.Read(data, 0, data.Length)
        mem.Write(data, 0, data.Length)
        mem.Seek(0, SeekOrigin.Begin)
    End Sub

    ''' <summary>
    ''' The block holds a 1-byte Boolean flag, a 4-byte Int32 count, and then one entry per item: a
    ''' 4-byte length followed by that many bytes for LoadMem. A count of 0 skips the loop and
    ''' leaves the list empty. Each payload gets its own stream, so LoadMem cannot read into the
    ''' next item.
    ''' </summary>
    Private Sub loadSampleStamp(mem As MemoryStream)
        Dim buff As Byte() = New Byte(0) {}
        mem.Read(buff, 0, buff.Length)
        Me._usedSample = BitConverter.ToBoolean(buff, 0)
        buff = New Byte(3) {}
        mem.Read(buff, 0, buff.Length)
        Dim nums As Integer = BitConverter.ToInt32(buff, 0)
        For i = 0 To nums - 1
            buff = New Byte(3) {}
            mem.Read(buff, 0, buff.Length)
            buff = New Byte(BitConverter.ToInt32(buff, 0) - 1) {}
            mem.Read(buff, 0, buff.Length)
            Using memTmp As New MemoryStream(buff)
                Dim item As New InfoSampleStamp()
                item.LoadMem(memTmp)
                Me._listSample.Add(item)
            End Using
        Next
    End Sub

    Private Sub loadNippuStamp(mem As MemoryStream)
        Dim buff As Byte() = New Byte(0) {}
        mem.Read(buff, 0, buff.Length)
        Me._usedNippu = BitConverter.ToBoolean(buff, 0)
        buff = New Byte(3) {}
        mem.Read(buff, 0, buff.Length)
        Dim nums As Integer = BitConverter.ToInt32(buff, 0)
        For i = 0 To nums - 1
            buff = New Byte(3) {}
            mem.Read(buff, 0, buff.Length)
            buff = New Byte(BitConverter.ToInt32(buff, 0) - 1) {}
            mem.Read(buff, 0, buff.Length)
            Using memTmp As New MemoryStream(buff)
                Dim item As New InfoNippuStamp()
                item.LoadMem(memTmp)
                Me._listNippu.Add(item)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Same layout as the other blocks but with no leading flag byte, because SaveAnnotationStamp
    ''' writes no flag for custom stamps.
    ''' </summary>
    Private Sub loadCustomStamp(mem As MemoryStream)
        Dim buff As Byte() = New Byte(3) {}
        mem.Read(buff, 0, buff.Length)
        Dim nums As Integer = BitConverter.ToInt32(buff, 0)
        For i = 0 To nums - 1
            buff = New Byte(3) {}
            mem.Read(buff, 0, buff.Length)
            buff = New Byte(BitConverter.ToInt32(buff, 0) - 1) {}
            mem.Read(buff, 0, buff.Length)
            Using memTmp As New MemoryStream(buff)
                Dim item As New InfoCustomStamp()
                item.LoadMem(memTmp)
                Me._listCustom.Add(item)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The whole file is built in memory and written only at the end, and FileMode.Create replaces
    ''' any existing file. Nothing here writes the per-item length that the loaders read before each
    ''' payload, so each SaveMem must write its own 4-byte length prefix for the data to load back.
    ''' </summary>
    Public Sub SaveAnnotationStamp()
        Dim strDataFile As String = SystemUtil.AnnotationDataFile()
        Using memWrite As New MemoryStream()
            Using mem As New MemoryStream()
                Dim buff As Byte() = BitConverter.GetBytes(Me._usedSample)
                mem.Write(buff, 0, buff.Length)
                buff = BitConverter.GetBytes(Me._listSample.Count)
                mem.Write(buff, 0, buff.Length)
                For Each item In Me._listSample
                    item.SaveMem(mem)
                Next
                saveBlock(memWrite, mem)
            End Using
            Using mem As New MemoryStream()
                Dim buff As Byte() = BitConverter.GetBytes(Me._usedNippu)
                mem.Write(buff, 0, buff.Length)
                buff = BitConverter.GetBytes(Me._listNippu.Count)
                mem.Write(buff, 0, buff.Length)
                For Each item In Me._listNippu
                    item.SaveMem(mem)
                Next
                saveBlock(memWrite, mem)
            End Using
            Using mem As New MemoryStream()
                Dim buff As Byte() = BitConverter.GetBytes(Me._listCustom.Count)
                mem.Write(buff, 0, buff.Length)
                For Each item In Me._listCustom
                    item.SaveMem(mem)
                Next
                saveBlock(memWrite, mem)
            End Using
            Using fs As New FileStream(strDataFile, FileMode.Create)
                memWrite.WriteTo(fs)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes srcMem.Length as an 8-byte Long, then the whole buffer. WriteTo copies everything
    ''' regardless of Position. An empty custom block is 4 count bytes, so it becomes a prefix of 4
    ''' followed by those 4 bytes.
    ''' </summary>
    Private Sub saveBlock(ByRef destMem As MemoryStream, srcMem As MemoryStream)
        Dim buff As Byte() = BitConverter.GetBytes(srcMem.Length)
        destMem.Write(buff, 0, buff.Length)
        srcMem.WriteTo(destMem)
    End Sub

End Class
