' Shared helpers. It provides per-user file paths in a folder named after the assembly under
' LocalApplicationData, created on first use, and centers child forms. It reads the machine
' identifier through WMI and turns it into a hex license string, composes date-stamp bitmaps,
' extracts embedded resources to files, and copies bitmaps with their DPI. The two MakeNippuBmp
' overloads share one layout and build each text band with MakeTextBmp. WinResolution supplies the
' display pixels-per-inch value that other classes divide by when converting positions.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Management
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text

Public Class SystemUtil

    ''' <summary>
    ''' オペレーティング情報格納ファイルの格納場所
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function OperatingEnvFile() As String
        ' GetOutputFolder ends with a backslash, so the file name can be appended directly.
        Return GetOutputFolder() & "operatingenvironment.xml"
    End Function

    ''' <summary>
    ''' アノテーションデータの格納場所
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function AnnotationDataFile() As String
        ' The file is named after the lower-cased assembly name, so two builds with different
        ' assembly names keep separate data.
        Return GetOutputFolder() & My.Application.Info.AssemblyName.ToLower() & ".dat"
    End Function

    ''' <summary>
    ''' 一時TIFF生成名を返す
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetTempTiffName() As String
        ' GetTempFileName also creates an empty file at the returned path, so the caller owns and
        ' must remove it.
        Return System.IO.Path.GetTempFileName()
    End Function

    ''' <summary>
    ''' Called by every path helper. The directory is created if it is missing, and the returned
    ''' path always ends with a backslash.
    ''' </summary>
    Private Shared Function GetOutputFolder() As String
        Dim productName As String = ""
        'Local Application Dataへのパスを取得する
        Dim local As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        'プロダクト名
        productName = My.Application.Info.AssemblyName
        local &= "\" & productName & "\"

        'もしなければ作成する
        If Not System.IO.Directory.Exists(local) Then
            Directory.CreateDirectory(local)
        End If

        '戻す
        Return local
    End Function

    ''' <summary>
    ''' 親フォームの中央位置に表示
    ''' </summary>
    ''' <param name="parent"></param>
    ''' <param name="child"></param>
    Public Shared Sub SetParentCenter(parent As Form, child As Form)
        ' Manual start position is needed, otherwise Windows would ignore the Left and Top values
        ' set below.
        child.StartPosition = FormStartPosition.Manual
        ' Integer division centers the child. For example, a parent at Left 100 with width 800 and
        ' a child of width 400 gives 100 + 200 = 300. A child wider than its parent gets a
        ' negative offset.
        child.Left = parent.Left + (parent.Width - child.Width) \ 2
        child.Top = parent.Top + (parent.Height - child.Height) \ 2
        ' Setting the owner keeps the child above the parent and minimizes it along with the
        ' parent.
        child.Owner = parent
    End Sub

    ''' <summary>
    ''' 識別文字列を返す
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetIdentifyingNumber() As String
        Dim strRet As String = ""
        ' Only the first Win32_ComputerSystemProduct instance is read. Any WMI failure is
        ' swallowed, and strRet keeps its empty starting value.
        Try
            Dim ms As ManagementScope = New ManagementScope("\\.\root\cimv2")
            Dim oq As ObjectQuery = New ObjectQuery("SELECT * FROM Win32_ComputerSystemProduct")
            Dim os As ManagementObjectSearcher = New ManagementObjectSearcher(ms, oq)
            Dim moc As ManagementObjectCollection = os.Get()
            For Each mobj As ManagementObject In moc
                strRet = CStr(mobj.Item("IdentifyingNumber"))
                Exit For
            Next mobj
        Catch ex As Exception
        End Try

        Return strRet
    End Function

    ''' <summary>
    ''' 識別文字列を変換してライセンス文字列を戻す
    ''' </summary>
    ''' <param name="identifyingNumber"></param>
    ''' <returns></returns>
    Public Shared Function MakeLicenseString(identifyingNumber As String) As String
        ' The identifier is wrapped in fixed text before it is encoded, so the same machine always
        ' yields the same license string.
        Dim strRet As String = "Zennetro9633" & identifyingNumber & "KBLic"
        ' Each UTF-8 byte becomes two hex digits joined by hyphens. For example, "AB" gives
        ' "41-42".
        Return BitConverter.ToString(System.Text.Encoding.UTF8.GetBytes(strRet))
    End Function

    ''' <summary>
    ''' ライセンスファイルの格納場所
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function LicenseFile() As String
        ' The license file sits beside the annotation data and has the same base name with a .lic
        ' extension.
        Return GetOutputFolder() & My.Application.Info.AssemblyName.ToLower() & ".lic"
    End Function


#Region "日付印画像生成関連"

    ''' <summary>
    ''' 日付印画像を作成する
    ''' </summary>
    ''' <param name="info"></param>
    ''' <returns></returns>
    Public Shared Function MakeNippuBmp(info As InfoNippuStamp) As System.Drawing.Bitmap
        Const TEXT_FONT_NAME As String = "游明朝"
        ' The text is drawn on a copy, so info.Bmp stays unchanged for later stamps, and
        ' BitmapCopyNew keeps its DPI.
        Dim bmpRet As System.Drawing.Bitmap = BitmapCopyNew(info.Bmp)

        Dim gBmp As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmpRet)
        Dim TextFont As System.Drawing.Font = New System.Drawing.Font(TEXT_FONT_NAME, 20)
        Dim TextFont2 As System.Drawing.Font = New System.Drawing.Font(TEXT_FONT_NAME, 22)
        Dim RedColor As System.Drawing.Color = System.Drawing.Color.FromArgb(CInt(&HE6), CInt(&H0), CInt(&H12))

        ' The stamp has three bands 161 pixels wide starting at x = 5: upper text at y 23–63, date
        ' at 63–107, and lower text at 107–147.
        Dim TopRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(5, 23, 161, 40)
        Dim SourceRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(0, 0, 161, 40)
        Dim bmp7 As System.Drawing.Bitmap = MakeTextBmp(info.UpperText, TextFont, RedColor, SourceRect)
        ' The source and destination rectangles have the same size, so each text bitmap is copied
        ' pixel for pixel without scaling.
        gBmp.DrawImage(bmp7, TopRect, SourceRect, System.Drawing.GraphicsUnit.Pixel)
        bmp7.Dispose()

        Dim LowerRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(5, 107, 161, 40)
        Dim bmp8 As System.Drawing.Bitmap = MakeTextBmp(info.LowerText, TextFont, RedColor, SourceRect)
        gBmp.DrawImage(bmp8, LowerRect, SourceRect, System.Drawing.GraphicsUnit.Pixel)
        bmp8.Dispose()

        Dim DayRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(5, 63, 161, 44)
        SourceRect = New System.Drawing.Rectangle(0, 0, 161, 44)
        Dim workDate As DateTime = DateTime.MinValue
        ' Any value other than System is treated as a fixed date. If FixedDate fails to parse,
        ' TryParse sets workDate to DateTime.MinValue.
        If info.DateType = EnumDateType.System Then
            workDate = DateTime.Now
        Else
            DateTime.TryParse(info.FixedDate, workDate)
        End If

        ' The date is printed as an apostrophe followed by a two-digit year, month and day
        ' separated by dots, in the larger TextFont2.
        Dim bmp9 As System.Drawing.Bitmap = MakeTextBmp("'" & workDate.ToString("yy.MM.dd"), TextFont2, RedColor, SourceRect)
        gBmp.DrawImage(bmp9, DayRect, SourceRect, GraphicsUnit.Pixel)
        bmp9.Dispose()
        TextFont.Dispose()
        TextFont2.Dispose()

        gBmp.Dispose()
        Return bmpRet
    End Function

    ''' <summary>
    ''' Uses the same layout as the InfoNippuStamp overload but reads BaseBmp and DateKind, so any
    ''' change to the layout must be made in both overloads.
    ''' </summary>
    Public Shared Function MakeNippuBmp(item As NippuItemData) As System.Drawing.Bitmap
        Const TEXT_FONT_NAME As String = "游明朝"
        Dim bmpRet As System.Drawing.Bitmap = BitmapCopyNew(item.BaseBmp)

        Dim gBmp As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmpRet)
        Dim TextFont As System.Drawing.Font = New System.Drawing.Font(TEXT_FONT_NAME, 20)
        Dim TextFont2 As System.Drawing.Font = New System.Drawing.Font(TEXT_FONT_NAME, 22)
        Dim RedColor As System.Drawing.Color = System.Drawing.Color.FromArgb(CInt(&HE6), CInt(&H0), CInt(&H12))

        Dim TopRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(5, 23, 161, 40)
        Dim SourceRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(0, 0, 161, 40)
        Dim bmp7 As System.Drawing.Bitmap = MakeTextBmp(item.UpperText, TextFont, RedColor, SourceRect)
        gBmp.DrawImage(bmp7, TopRect, SourceRect, System.Drawing.GraphicsUnit.Pixel)
        bmp7.Dispose()

        Dim LowerRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(5, 107, 161, 40)
        Dim bmp8 As System.Drawing.Bitmap = MakeTextBmp(item.LowerText, TextFont, RedColor, SourceRect)
        gBmp.DrawImage(bmp8, LowerRect, SourceRect, System.Drawing.GraphicsUnit.Pixel)
        bmp8.Dispose()

        Dim DayRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(5, 63, 161, 44)
        SourceRect = New System.Drawing.Rectangle(0, 0, 161, 44)
        Dim workDate As DateTime = DateTime.MinValue
        If item.DateKind = EnumDateType.System Then
            workDate = DateTime.Now
        Else
            DateTime.TryParse(item.FixedDate, workDate)
        End If

        Dim bmp9 As System.Drawing.Bitmap = MakeTextBmp("'" & workDate.ToString("yy.MM.dd"), TextFont2, RedColor, SourceRect)
        gBmp.DrawImage(bmp9, DayRect, SourceRect, GraphicsUnit.Pixel)
        bmp9.Dispose()
        TextFont.Dispose()
        TextFont2.Dispose()

        gBmp.Dispose()
        Return bmpRet
    End Function

    ''' <summary>
    ''' rect is expected to start at (0,0) because it is used both for the bitmap size and for
    ''' drawing inside it. The text is centered both ways on white, and the white is then made
    ''' transparent.
    ''' </summary>
    Private Shared Function MakeTextBmp(text As String, f As Font, col As Color, rect As Rectangle) As System.Drawing.Bitmap
        Dim bmpRet As System.Drawing.Bitmap = New System.Drawing.Bitmap(rect.Width, rect.Height)
        Dim gText As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmpRet)
        gText.FillRectangle(Brushes.White, rect)
        TextRenderer.DrawText(gText, text, f, rect, col, Color.White, System.Windows.Forms.TextFormatFlags.HorizontalCenter Or System.Windows.Forms.TextFormatFlags.VerticalCenter)
        gText.Dispose()
        bmpRet.MakeTransparent(Color.White)
        Return bmpRet
    End Function

#End Region

    ''' <summary>
    ''' リソースファイルをファイルに吐き出してからフルパスの文字列を返す
    ''' </summary>
    ''' <param name="resName"></param>
    ''' <returns></returns>
    Public Shared Function FontResourceToFile(resName As String) As String
        Dim namePath As String = GetOutputFolder() & resName
        ' A file that was extracted once is returned as it is, so the resource is not written out
        ' again on later calls.
        If File.Exists(namePath) Then
            Return namePath
        End If

        Dim asm As Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        Dim bin() As Byte = Nothing

        ' GetManifestResourceStream returns Nothing for an unknown name, so s.Length would then
        ' throw. The buffer is sized to the whole stream.
        Using s As Stream = asm.GetManifestResourceStream(resName)
            ReDim bin(CInt(s.Length - 1))
            s.Read(bin, 0, bin.Length)
        End Using
        ' FileMode.Create overwrites any partial file at the same path.
        Using cFile As FileStream = New FileStream(namePath, FileMode.Create)
            cFile.Write(bin, 0, bin.Length)
        End Using
        Return namePath
    End Function

    ''' <summary>
    ''' DPI情報を補強しつつBitmapを複製する
    ''' </summary>
    ''' <param name="bmp"></param>
    ''' <returns></returns>
    Public Shared Function BitmapCopyNew(bmp As Image) As Bitmap
        Dim bmpRet As Bitmap = New Bitmap(bmp)
        ' The Bitmap constructor does not keep the source DPI. It is restored so that
        ' resolution-based scaling of the copy still works. Mono reads a .bmp (or a TIFF without a
        ' resolution tag) at 0 dpi, which is taken as the 96 dpi Windows reads it at.
        bmpRet.SetResolution(If(bmp.HorizontalResolution > 0, bmp.HorizontalResolution, 96), If(bmp.VerticalResolution > 0, bmp.VerticalResolution, 96))
        Return bmpRet
    End Function

    ''' <summary>
    ''' Other code treats this as display pixels per inch and compares it with image DPI and with
    ''' 96.
    ''' </summary>
    Public Shared Function WinResolution() As Single
        Return InsOperatingEnv.GetInstance().Resolution
    End Function

End Class
