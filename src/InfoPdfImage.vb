' Shows a multi-page TIFF one frame at a time. LoadTiff opens the file, counts the frames along
' its first frame dimension and selects frame 0; the page methods then move the zero-based
' _dispIdx and reselect the frame. Each frame change recomputes _szLifeSize, the frame's pixel
' size rescaled from its own DPI to SystemUtil.WinResolution, because frames can differ in size or
' resolution. Clear releases the image and then deletes the file it came from.
Imports System.Drawing
Imports System.Drawing.Imaging

Public Class InfoPdfImage
    Private _tiffName As String = ""
    Private _img As Image = Nothing
    Private _fd As FrameDimension = Nothing
    Private _fdcnt As Integer = 0
    Private _dispIdx As Integer = 0
    Private _szLifeSize As Size = New Size(0, 0)

    Public Shared PDF_RESOLUTION As Single = 300.0!
    Public Shared PT_RESOLUTION As Single = 72.0!

    Public ReadOnly Property Img() As Image
        Get
            Return Me._img
        End Get
    End Property
    Public ReadOnly Property TotalPage() As Integer
        Get
            Return Me._fdcnt
        End Get
    End Property
    Public ReadOnly Property NowPage() As Integer
        Get
            Return Me._dispIdx + 1
        End Get
    End Property
    Public ReadOnly Property SzLifeSize() As Size
        Get
            Return Me._szLifeSize
        End Get
    End Property
    Public ReadOnly Property EnablePrev() As Boolean
        Get
            Dim ret As Boolean = False
            If Me._dispIdx > 0 Then
                ret = True
            End If
            Return ret
        End Get
    End Property
    Public ReadOnly Property EnableNext() As Boolean
        Get
            Dim ret As Boolean = False
            If Me._dispIdx < Me._fdcnt - 1 Then
                ret = True
            End If
            Return ret
        End Get
    End Property

    Public Sub LoadTiff(tiffName As String)
        Me._tiffName = tiffName
        Me._img = Image.FromFile(tiffName)
        Me._fd = New FrameDimension(Me._img.FrameDimensionsList(0))
        Me._fdcnt = Me._img.GetFrameCount(Me._fd)
        Me._dispIdx = 0
        Me._img.SelectActiveFrame(Me._fd, Me._dispIdx)
        ' For example, a 2480-pixel-wide frame at 300 DPI with WinResolution 96 gives 2480 * 0.32
        ' = 793.6, rounded to 794.
        Me._szLifeSize = New Size(CInt(Me._img.Width * (SystemUtil.WinResolution / Me._img.HorizontalResolution)), CInt(Me._img.Height * (SystemUtil.WinResolution / Me._img.VerticalResolution)))
    End Sub
    ''' <summary>
    ''' Scales the life size by dblRate, so 0.5 halves it. It reads the active frame, so it must be
    ''' called after LoadTiff.
    ''' </summary>
    Public Function ToDispSize(dblRate As Double) As Size
        Dim dblXRate As Double = (SystemUtil.WinResolution / Me._img.HorizontalResolution) * dblRate
        Dim dblYRate As Double = (SystemUtil.WinResolution / Me._img.VerticalResolution) * dblRate

        Return New Size(CInt(Me._img.Width * dblXRate), CInt(Me._img.Height * dblYRate))
    End Function
    Public Sub Clear()
        If Me._img IsNot Nothing Then
            ' The image is disposed before the delete because Image.FromFile keeps the file locked
            ' while the image is alive.
            Me._img.Dispose()
            Me._img = Nothing
        End If

        If String.IsNullOrEmpty(Me._tiffName) = False Then
            ' A failed delete is ignored, and the name is cleared either way, so a later Clear
            ' does not retry it.
            Try
                IO.File.Delete(Me._tiffName)
            Catch ex As Exception

            End Try
            Me._tiffName = ""
        End If
    End Sub
    ''' <summary>
    ''' At the last frame, or with no frames loaded, the index stays where it is and nothing
    ''' changes.
    ''' </summary>
    Public Sub NextPage()
        Dim idxTmp As Integer = Me._dispIdx + 1
        If idxTmp <= Me._fdcnt - 1 Then
            Me._dispIdx = idxTmp
            Me._img.SelectActiveFrame(Me._fd, Me._dispIdx)
            Me._szLifeSize = New Size(CInt(Me._img.Width * (SystemUtil.WinResolution / Me._img.HorizontalResolution)), CInt(Me._img.Height * (SystemUtil.WinResolution / Me._img.VerticalResolution)))
        End If
    End Sub

    Public Sub PrevPage()
        Dim idxTmp As Integer = Me._dispIdx - 1
        If idxTmp >= 0 Then
            Me._dispIdx = idxTmp
            Me._img.SelectActiveFrame(Me._fd, Me._dispIdx)
            Me._szLifeSize = New Size(CInt(Me._img.Width * (SystemUtil.WinResolution / Me._img.HorizontalResolution)), CInt(Me._img.Height * (SystemUtil.WinResolution / Me._img.VerticalResolution)))
        End If
    End Sub
    Public Sub TopPage()
        If Me._dispIdx <> 0 Then
            Me._dispIdx = 0
            Me._img.SelectActiveFrame(Me._fd, Me._dispIdx)
            Me._szLifeSize = New Size(CInt(Me._img.Width * (SystemUtil.WinResolution / Me._img.HorizontalResolution)), CInt(Me._img.Height * (SystemUtil.WinResolution / Me._img.VerticalResolution)))
        End If
    End Sub
    ''' <summary>
    ''' Takes a zero-based index, unlike the one-based NowPage; values outside 0 to TotalPage-1 are
    ''' ignored.
    ''' </summary>
    Public Sub SetPage(newIdx As Integer)
        If newIdx >= 0 AndAlso _
           newIdx < Me._fdcnt Then
            Me._dispIdx = newIdx
            Me._img.SelectActiveFrame(Me._fd, Me._dispIdx)
            Me._szLifeSize = New Size(CInt(Me._img.Width * (SystemUtil.WinResolution / Me._img.HorizontalResolution)), CInt(Me._img.Height * (SystemUtil.WinResolution / Me._img.VerticalResolution)))
        End If
    End Sub
End Class
